' Lets a user view and edit the monthly currency schedule for a chosen budget period. A shared
' helper object loads the period picker and grid, validates the rows and saves them. Reloading the
' grid happens while a suppression flag is set, so only user edits mark the form as changed.
' Saving checks save permission, an optional duplicate-trial-balance warning, the year lock and
' grid validation, in that order, before it writes and closes.
Imports FMergeBusiness

Public Class M_CurrencyMonthly_Budget
    ''' <summary>
    ''' Helper that every handler uses to load, validate and save the grid for the selected period.
    ''' </summary>
    Private pclsCurrencyMonthly As clsCurrencyMonthly_Bugdet = New clsCurrencyMonthly_Bugdet
    ''' <summary>
    ''' Set to the changed state only by user cell edits, and read by the close handler to decide
    ''' whether to offer saving.
    ''' </summary>
    Public mblnDirty As Object = clsData.Modified.blnNoChange
    ''' <summary>
    ''' True while the code reloads the grid itself, so the cell-change events that the reload
    ''' raises do not mark the form dirty.
    ''' </summary>
    Private blnIntialize As Boolean
    Private ErrorProvider As New ErrorProvider

    Private Sub M_CurrencyMonthly_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The period picker is filled first because the grid load that follows reads its selected
        ' period.
        pclsCurrencyMonthly.gf_IntializeForm(cboPeriod, lblPeriod)
        pclsCurrencyMonthly.gf_IntializeForm(dgvCurrency, cboPeriod, "default", "")
        chkAll.Checked = False

        ' Reset after the first load, since that load runs without the suppression flag and may
        ' already have set the dirty state.
        mblnDirty = clsData.Modified.blnNoChange
        If Not clsData.gf_ValidateAllowViewForm("Currency", clsData.UserGroupId, False) Then
            Me.Close()
        End If

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Column setup depends on the period type: any value other than "Year" or "Quarter" is
            ' treated as a period listing with its own columns.
            If pclsCurrencyMonthly.pgTransactionYearType = "Year" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Year_Code").Visible = False
                .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                .Columns.Item("FiscalYear").Width = 105
            ElseIf pclsCurrencyMonthly.pgTransactionYearType = "Quarter" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("RowNo").Visible = False
                .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                .Columns.Item("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Choosing a new period reloads the grid in default mode and turns Show All off, under the
        ' suppression flag.
        blnIntialize = True
        pclsCurrencyMonthly.gf_IntializeForm(dgvCurrency, cboPeriod, "default", "")
        chkAll.Checked = False
        blnIntialize = False
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCurrency.CellValueChanged
        With dgvCurrency
            ' A change counts as dirty only while a cell is selected and no programmatic reload is
            ' running.
            If .SelectedCells.Count > 0 Then
                Try
                    If Not blnIntialize Then
                        mblnDirty = clsData.Modified.blnYesChange
                    End If
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        blnIntialize = True
        ' A checked box loads every row ("all"), and an unchecked box loads the default subset.
        If chkAll.Checked = True Then
            pclsCurrencyMonthly.gf_IntializeForm(dgvCurrency, cboPeriod, "all", "")
        Else
            pclsCurrencyMonthly.gf_IntializeForm(dgvCurrency, cboPeriod, "default", "")
        End If

        If chkAll.Checked Then
            chkAll.Text = "Hide All"
        Else
            chkAll.Text = "Show All"
        End If
        blnIntialize = False
    End Sub

#Region "tlb Form Button Code"
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If Not clsData.gf_ValidateAllowSaveForm("Currency", clsData.UserGroupId) Then
            Exit Sub
        End If

        ' When the duplicate check is true, saving asks for confirmation, and Cancel stops the
        ' save without changes.
        If pclsCurrencyMonthly.gf_CheckDuplicateTB = True Then
            Select Case gclsError.gf_ErrorHandler("Do you want to make changes to the currency schedule?" & vbCrLf & _
                             "You have to reimport budget trial balance in order to refresh imported data.", _
                             MessageBoxButtons.OKCancel, _
                             MessageBoxIcon.Warning, _
                             True)

            Case Windows.Forms.DialogResult.Cancel
                Exit Sub
            End Select
        End If

        Dim clsSave As clsCurrencyMonthly_Bugdet

        ' The year-lock check runs before grid validation, so a locked period is rejected before
        ' any row is checked.
        If Not clsData.gf_ValidateYearLock(Me.ErrorProvider, Me.cboPeriod) Then
            Exit Sub
        End If
        ' The variable refers to the same helper object, not a copy.
        clsSave = pclsCurrencyMonthly
        With clsSave
            If .gf_Validate(ErrorProvider, dgvCurrency) = True Then
                pclsCurrencyMonthly.gf_SaveRecord(dgvCurrency, cboPeriod, Me.Name)
                Me.Close()
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        If clsData.gf_ValidateAllowViewForm("BudgetTrans", clsData.UserGroupId, False) Then
            Dim childForm As Form
            childForm = New Trx_CopyCurrentMonthly(cboPeriod)
            With childForm
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()
            End With
            ' Reloads after the copy dialog closes, so copied values appear; the dirty state is
            ' left untouched.
            pclsCurrencyMonthly.gf_IntializeForm(dgvCurrency, cboPeriod, "default", "")
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Only a Yes answer runs the full save path, including all its permission and validation
        ' checks.
        Select Case clsData.gf_CloseForm(Me, mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                tlbBsForm_ToolBarbtnSaveNClose_Click()
        End Select
    End Sub
#End Region


End Class
