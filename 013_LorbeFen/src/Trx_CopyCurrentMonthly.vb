' Copies currency rates into the monthly budget table, either for the period chosen in cboPeriod
' or for every period in turn when ChkAll is ticked. The constructor takes the caller's period
' lookup and opens on the same period. The Process button runs these steps in order: permission
' check, validation, confirmation, year lock check, then one of the two copy paths. Both paths
' hand a fresh grid entry to pclsCurrencyMonthly to fill and save, and ProgressBarCOA shows how
' far the run has got.
Imports DralaNorBusiness.clsData
Imports VB = Microsoft.VisualBasic

Public Class Trx_CopyCurrentMonthly
    Inherits DrateTix.bsFormSingle

    Private pclsCurrencyMonthly As New clsCurrencyMonthly_Bugdet
    Private PrevPeriodCode As String

    Public Sub New(ByRef objcboPeriod As DrateTix.FMerge_LookUp)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The caller's period code is read before cboPeriod is set up and reapplied through
        ' ReturnID afterwards, so the form opens on the caller's period.
        PrevPeriodCode = objcboPeriod.Text("Fin_Period_Code")
        Call pclsCurrencyMonthly.gf_IntializeForm(cboPeriod, lblPeriod)
        Me.cboPeriod.ReturnID(PrevPeriodCode, "Fin_Period_Code")

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Trx_CopyCurrentMonthly_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The view right is checked only once the form is shown, so a user without it sees the
        ' form briefly before it closes.
        If gf_ValidateAllowViewForm("BudgetTrans", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim DGV_LookUp As DataGridView
        DGV_LookUp = cboPeriod.frmLookUpDGV.dgvLookUp 'with cboPeriod
        ' Any year type other than "Year" or "Quarter" is laid out as a plain period list.
        If pclsCurrencyMonthly.pgTransactionYearType = "Year" Then
            DGV_LookUp.Columns("Fin_Period_Code").Visible = False
            DGV_LookUp.Columns("Fin_Year_Code").Visible = False
            DGV_LookUp.Columns("FiscalYear").HeaderText = "Financial Year"
            DGV_LookUp.Columns("FiscalYear").Width = 105
        ElseIf pclsCurrencyMonthly.pgTransactionYearType = "Quarter" Then
            DGV_LookUp.Columns("Fin_Period_Code").Visible = False
            DGV_LookUp.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            DGV_LookUp.Columns("Fin_Period_Code").Visible = False
            DGV_LookUp.Columns("RowNo").Visible = False
            DGV_LookUp.Columns("FiscalPeriod").HeaderText = "Financial Period"
            DGV_LookUp.Columns("FiscalPeriod").Width = 105
        End If
        ' This only drops the local reference; the grid itself stays owned by the lookup.
        DGV_LookUp = Nothing
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try

            ' The bar is reset at the start of every run so a previous run's value does not carry
            ' over.
            ProgressBarCOA.Value = 0
            ' Without process rights, GoTo jumps to the label past the success message, so the
            ' handler ends without any prompt.
            If gf_ValidateAllowProcessForm("BudgetTrans", UserGroupId) = False Then GoTo UserHasNoRights
            If pclsCurrencyMonthly.gf_ValidateCopy(ErrorProvider, cboPeriod, ChkAll) = True Then

                Dim lvResult As DialogResult = gclsError.gf_ErrorHandler("Do you want to copy the currency?", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, True)

                If lvResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

                ' The year lock is checked only after the user has confirmed the copy.
                If DralaNorBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then Exit Sub

                If ChkAll.Checked = False Then
                    ' The single-period path moves in steps of 5 out of 20: 5 here, 10 after the
                    ' budget check, 15 after the source check and 20 after saving.
                    ProgressBarCOA.Maximum = 20
                    ProgressBarCOA.Value = 5

                    Dim Ds As New DataSet
                    Dim Sql As String
                    ' Replace doubles single quotes so the code stays inside the SQL literal; a
                    ' code O'X is sent as O''X.
                    Sql = "SELECT * FROM M_CurrencyDetail_Budget WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                    Ds = DralaNorBusiness.clsConnection.gf_ExecuteDataset(Sql)
                    Dim dtBudgetRates As DataTable = Ds.Tables(0)
                    ' Budget rates that already exist for the period must be confirmed for
                    ' overwrite; cancelling resets the bar and stops before anything is saved.
                    If dtBudgetRates.Rows.Count > 0 Then
                        lvResult = gclsError.gf_ErrorHandler("Currency Exist,Do you want to overwrite it?", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, True)
                        If lvResult = Windows.Forms.DialogResult.Cancel Then
                            ProgressBarCOA.Value = 0
                            Exit Sub
                        End If
                    End If
                    dtBudgetRates = Nothing
                    ProgressBarCOA.Value = ProgressBarCOA.Value + 5

                    Sql = "SELECT * FROM M_CurrencyDetail WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                    Ds.Dispose()
                    Ds = DralaNorBusiness.clsConnection.gf_ExecuteDataset(Sql)
                    Dim dtCurrentRates As DataTable = Ds.Tables(0)
                    ' With no rows in M_CurrencyDetail for the period there is nothing to copy, so
                    ' the run stops here.
                    If dtCurrentRates.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("No currency to copy.", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                        ProgressBarCOA.Value = 0
                        Exit Sub
                    End If
                    dtCurrentRates = Nothing
                    ProgressBarCOA.Value = ProgressBarCOA.Value + 5

                    Dim gobjDGVEntry As New DrateTix.FMerge_DataGridViewEntry

                    Call pclsCurrencyMonthly.gf_IntializeForm(gobjDGVEntry, cboPeriod, "default", "Copy")
                    Call pclsCurrencyMonthly.gf_SaveRecord(gobjDGVEntry, Me.cboPeriod, "M_CurrencyMonthly_Budget")

                    ProgressBarCOA.Value = ProgressBarCOA.Value + 5
                Else
                    Dim MonthlyGridEntry As New DrateTix.FMerge_DataGridViewEntry
                    Dim CountPeriod As Integer
                    ' When the check succeeds, CountPeriod sets both the bar maximum and the loop
                    ' count, one step per period.
                    If pclsCurrencyMonthly.gf_CheckMultiPeriod(CountPeriod) = False Then
                        gclsError.gf_ErrorHandler("copy failure about transaction date.", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                        ProgressBarCOA.Value = 0
                        Exit Sub
                    Else
                        ProgressBarCOA.Maximum = CountPeriod
                        ' The loop selects each period in cboPeriod before saving; for example,
                        ' CountPeriod 4 in "Quarter" mode selects quarters 1 to 4. In "Year" mode
                        ' every pass selects CurrentYear. This path skips the overwrite and source
                        ' checks, reuses MonthlyGridEntry, and leaves cboPeriod on the last
                        ' period.
                        For periodNo As Integer = 1 To CountPeriod
                            ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                            If pclsCurrencyMonthly.pgTransactionYearType = "Year" Then
                                cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                            ElseIf pclsCurrencyMonthly.pgTransactionYearType = "Quarter" Then
                                cboPeriod.ReturnID(periodNo, "Fin_Quater_Code")
                            Else
                                cboPeriod.ReturnID(periodNo, "FiscalPeriod")
                            End If
                            Call pclsCurrencyMonthly.gf_IntializeForm(MonthlyGridEntry, Me.cboPeriod, "default", "Copy")
                            Call pclsCurrencyMonthly.gf_SaveRecord(MonthlyGridEntry, Me.cboPeriod, "M_CurrencyMonthly_Budget")
                        Next

                    End If
                End If
                ' This message is reached after either copy path completes.
                MsgBox("Data Copy successfully", , "ObreRix")

            End If

UserHasNoRights:
        Catch ex As Exception
            ' Any exception from the queries or saves resets the bar and goes to the shared error
            ' handler.
            ProgressBarCOA.Value = 0
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub ChkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        ' While ChkAll is ticked the loop chooses the periods itself, so manual selection is
        ' disabled.
        If ChkAll.Checked = True Then
            cboPeriod.Enabled = False
        Else
            cboPeriod.Enabled = True
        End If
    End Sub
End Class
