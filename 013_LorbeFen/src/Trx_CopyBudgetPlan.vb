'Class Name        : Trx_CopyBudgetPlan
'Description       : Form for copying plan data.
Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' Copies a budget trial balance from a source entity, plan and period, captured from the caller's
''' lookups at construction, into the entity, plan and period chosen on this form. The Process
''' button validates the target and warns if budget rows already exist for it in the current fiscal
''' year. It then opens a transaction, loads the source rows and fetches closing and average rates.
''' Next it runs a fixed chain of pclsWBudgetProcessTB steps in either multi-period or single-period
''' mode, rolling back and stopping at the first failure and committing only at the end. The source
''' codes held in the Prev fields are handed to pclsWBudgetProcessTB before the chain runs, and the
''' multi-period checkbox swaps the period lookup for a label.
''' </summary>
Public Class Trx_CopyBudgetPlan
    Inherits DrateTix.bsFormSingle

    '-----------------------------------------------------------------------------
    'PURPOSE: Initialize form
    'PARAMS:  objcboEntity, objcboPlan
    'RETURNS: Nothing
    '-----------------------------------------------------------------------------
    Dim pclsWBudgetProcessTB As New clsWBudgetProcessTB
    ''' <summary>
    ''' Holds the source rows loaded in the Process handler and passed to gf_ImportTrialBalance in
    ''' either mode.
    ''' </summary>
    Dim lExcelDataset As DataSet
    ''' <summary>
    ''' Source entity, plan and period codes, read once in the constructor from the caller's
    ''' lookups, so later changes to those lookups do not affect the copy.
    ''' </summary>
    Dim PrevEntityCode As String
    Dim PrevPlanCode As String
    Dim PrevPeriodCode As String
    ''' <summary>
    ''' Filled by gf_retrieveBudgetCurrency with the "Closing" rate, code and description; the rate
    ''' goes to gf_CalculateForex and gf_InsertTrialBalance.
    ''' </summary>
    Dim txtCurCode As New FMerge_TextBox

    Dim txtCurDesc As New FMerge_TextBox
    ''' <summary>
    ''' The "Average" counterparts of the closing boxes; txtPLCurRate is the only rate
    ''' gf_CalculateEX2Forex receives.
    ''' </summary>
    Dim txtPLCurCode As New FMerge_TextBox
    Dim txtPLCurDesc As New FMerge_TextBox
    Dim txtCurRate As New FMerge_NumberBox
    Dim txtPLCurRate As New FMerge_NumberBox
    ''' <summary>
    ''' Not placed on the form; only passed to gf_IntializeForm.
    ''' </summary>
    Dim cboGroup As New FMerge_LookUp
    Dim pclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' Starts as a new lookup but the constructor replaces it with the caller's period lookup,
    ''' which is later assigned to pclsWBudgetProcessTB.tcboPeriod.
    ''' </summary>
    Dim ocboPeriod As New FMerge_LookUp
    ''' <summary>
    ''' Used only for gf_ValidateCopy.
    ''' </summary>
    Dim pclsCOAImportTB As New clsCOAImportTBBudget
    ''' <summary>
    ''' Shared by gf_ValidateCopy and gf_ValidateYearLock to mark invalid inputs.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider

    Public Sub New(ByRef objcboEntity As DrateTix.FMerge_LookUp, ByRef objcboPlan As DrateTix.FMerge_LookUp, _
                    ByRef objcboPeriod As DrateTix.FMerge_LookUp)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The codes are read right after InitializeComponent and before gf_IntializeForm fills
        ' this form's own lookups.
        PrevEntityCode = objcboEntity.Text("Fin_Entity_Main_Code")
        PrevPlanCode = objcboPlan.Text("Fin_BudgetPlan_Code")
        PrevPeriodCode = objcboPeriod.Text("Fin_Period_Code")
        ocboPeriod = objcboPeriod
        ' Add any initialization after the InitializeComponent() call.
        pclsWBudgetProcessTB.gf_IntializeForm(cboGroup, cboEntity, cboPlan, cboPeriod, lblPeriod, Nothing)
    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function lf_QuoteSql(ByVal strValue As String) As String
        Return Replace(strValue, "'", "''")
    End Function

    ''' <summary>
    ''' Target values come from this form's lookups, source values from the Prev fields. Each step
    ''' after gf_BeginTrans rolls back before leaving on failure, and the Finally block restores the
    ''' cursor on every exit.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click


        ' The target entity, plan and period are passed for both argument sets.
        If Not pclsCOAImportTB.gf_ValidateCopy(ErrorProvider, cboEntity, cboPlan, cboPeriod, cboEntity, cboPlan, cboPeriod) Then
            Exit Sub
        End If


        ' Stops if the target period's year is locked; no transaction has started yet.
        If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then Exit Sub

        Try

            ' intPeriodCode is declared here as 0 and passed to gf_CheckMultiPeriod, then to every
            ' later step, so those steps see whatever value it holds after that call.
            Dim txtUnusedLocation As New FMerge_TextBox
            Dim intPeriodCode As Integer
            Dim threadProcessBar As System.Threading.Thread = Nothing
            threadProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
            ' A separate period lookup is loaded with an empty filter and positioned on the code
            ' of the selected target period. Most of the steps below receive this lookup rather
            ' than cboPeriod.
            Dim cboCPeriod As New FMerge_LookUp
            clsExtended.gf_retrieveLookUpPeriod(cboCPeriod, "")
            cboCPeriod.ReturnID(cboPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")
            ' The source codes and the caller's period lookup must be set on the process object
            ' before the steps below run.
            pclsWBudgetProcessTB.PrevEntityCode = PrevEntityCode
            pclsWBudgetProcessTB.tcboPeriod = ocboPeriod
            pclsWBudgetProcessTB.PrevPlanCode = PrevPlanCode

            ' Looks for existing target rows in any period of the CurrentYear fiscal year for the
            ' target plan and entity. Only the row count is used here, and its dataset is later
            ' passed to gf_CheckMultiPeriod.
            Dim strQuery As String = "SELECT AccSource,NULL AS DES,Debit,Credit FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND Fin_BudgetPlan_Code='" & lf_QuoteSql(cboPlan.Text("Fin_BudgetPlan_Code")) & "' AND " & _
                       "      EntityCode='" & lf_QuoteSql(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                       "      Fin_Period_Code IN (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                       "                           WHERE GroupCode = '" & GroupId & "' AND " & _
                       "                                 Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                       "                                                  WHERE GroupCode = '" & GroupId & "' AND " & _
                       "                                                        FiscalYear = '" & lf_QuoteSql(CurrentYear) & "'))"
            Dim dsBudgetCheck As DataSet = clsConnection.gf_ExecuteDataset(strQuery)
            Dim dtBudgetCheck As DataTable = dsBudgetCheck.Tables(0)

            ' Any existing row raises a warning; Cancel leaves before the transaction begins, so
            ' there is nothing to roll back.
            If dtBudgetCheck.Rows.Count > 0 Then
                Dim result As DialogResult = pclsError.gf_ErrorHandler("BudgetExist", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, False)
                If result = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            dtBudgetCheck = Nothing

            ' From here every failure path calls gf_RollbackTrans, and so does the Catch block.
            clsConnection.gf_BeginTrans()

            ProgressBarCOA.Value = 0

            ' The source is one period, PrevPeriodCode. The column list matches the check query:
            ' AccSource, a null DES, Debit and Credit.
            strQuery = "SELECT AccSource,NULL AS DES,Debit,Credit FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND Fin_BudgetPlan_Code='" & lf_QuoteSql(PrevPlanCode) & "' AND " & _
                      "      EntityCode='" & lf_QuoteSql(PrevEntityCode) & "'  AND " & _
                      " Fin_Period_Code='" & lf_QuoteSql(PrevPeriodCode) & "' "
            lExcelDataset = clsConnection.gf_ExecuteDataset(strQuery)

            ' Closing rates go to the txtCur boxes and average rates to the txtPL boxes, both for
            ' the target entity and period.
            clsExtended.gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
            clsExtended.gf_retrieveBudgetCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")


            'start thread
            Me.Cursor = Cursors.WaitCursor
            ' IsBackground lets the process exit without waiting for the progress thread.
            threadProcessBar.Priority = Threading.ThreadPriority.Highest
            threadProcessBar.IsBackground = True
            threadProcessBar.Start()

            ' A False result rolls back and reports TBImportFailed.
            If pclsWBudgetProcessTB.gf_CheckMultiPeriod(txtUnusedLocation, intPeriodCode, dsBudgetCheck, "CopyType") = False Then
                clsConnection.gf_RollbackTrans()
                pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Exit Sub
            End If

            ' Both branches run the same order: forex with the flag True, EX2 forex with True,
            ' import, insert, unclassified insert, forex with False, then EX2 forex with False
            ' only when the weighted PL setting is on. This branch passes "ImportMultiple" and
            ' intPeriodCode throughout.
            If chkMultiPeriod.Checked Then
                ' Only the multi-period path advances the bar here, by 5.
                ProgressBarCOA.Increment(5)

                ' With the True flag, a failure here is reported as TBImportClearTBDataFailed,
                ' unlike the False-flag pass after the insert.
                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", True, "ImportMultiple", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, "TB", True, "ImportMultiple", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                ' In this mode "CopyType" is passed twice along with intPeriodCode; the
                ' single-period call passes "" and 0 instead.
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, Nothing, cboEntity, cboPlan, cboCPeriod, "", False, "CopyType", "CopyType", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                ' Receives both the average and the closing rate.
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboEntity, cboPlan, cboCPeriod, txtPLCurRate, txtCurRate, Nothing, Nothing, Nothing, Nothing, "ImportMultiple", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                ' A failure here is reported under its own unclassifiedTB message.
                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboEntity, cboCPeriod, cboPlan, "ImportMultiple", intPeriodCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("unclassifiedTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", False, "ImportMultiple", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                With pclsWBudgetProcessTB
                    ' The final EX2 forex pass runs only when the entity's weighted PL setting
                    ' returns True; otherwise the branch ends after the forex recalculation.
                    If .gf_RetrieveWeightedPLSetting(cboEntity) Then
                        If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, "TB", False, "ImportMultiple", intPeriodCode, True) = False Then
                            clsConnection.gf_RollbackTrans()
                            pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            ProgressBarCOA.Value = 0
                            Exit Sub
                        End If
                    End If
                End With
            Else


                ' Same order as the multi-period branch, with "" in place of "ImportMultiple".
                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", True, "", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, "TB", True, "", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, Nothing, cboEntity, cboPlan, cboCPeriod, "", False, "CopyType", "", 0, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Nothing is passed here where the multi-period call passes "ImportMultiple".
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboEntity, cboPlan, cboCPeriod, txtPLCurRate, txtCurRate, Nothing, Nothing, Nothing, Nothing, Nothing, intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboEntity, cboCPeriod, cboPlan, "", intPeriodCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("unclassifiedTB", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", False, "", intPeriodCode, True) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                With pclsWBudgetProcessTB
                    If .gf_RetrieveWeightedPLSetting(cboEntity) Then
                        If .gf_CalculateEX2Forex(cboEntity, cboCPeriod, cboPlan, txtPLCurRate, "TB", False, "", intPeriodCode, True) = False Then
                            clsConnection.gf_RollbackTrans()
                            pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            ProgressBarCOA.Value = 0
                            Exit Sub
                        End If
                    End If
                End With
            End If

            ' Extra validation runs only when copying to a different entity; a False result rolls
            ' back without a message from this method.
            If cboEntity.Text("Fin_Entity_Main_Code") <> PrevEntityCode Then
                If pclsWBudgetProcessTB.gf_Validation(cboEntity, cboPlan, cboCPeriod) = False Then
                    clsConnection.gf_RollbackTrans()
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
            End If

            Me.Cursor = Cursors.Default

            ' Commit happens only after every step has succeeded, and the form closes after the
            ' success message.
            clsConnection.gf_CommitTrans()
            MsgBox("Data Copy successfully", MsgBoxStyle.OkOnly, "ObreRix")
            Me.Close()

        Catch ex As Exception
            ' Any exception rolls back the transaction and turns off the splash loading circle if
            ' a splash form exists.
            clsConnection.gf_RollbackTrans()
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            pclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Which columns are hidden and relabelled depends on pgTransactionYearType: "Year", "Quarter",
    ''' or anything else treated as period level.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWBudgetProcessTB.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWBudgetProcessTB.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides the code and row number columns so only the relabelled description shows.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Company Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    ''' <summary>
    ''' Hides the key and row number, leaving Code and Description visible.
    ''' </summary>
    Private Sub cboPlan_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        With Me.cboPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70

            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub

''' <summary>
''' Checking sets the period lookup text to "1", then disables and hides it and shows lblPeriod.
''' Unchecking shows and enables it again but leaves its text unchanged.
''' </summary>
Private Sub chkMultiPeriod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiPeriod.CheckedChanged
        If Me.chkMultiPeriod.Checked Then
            Me.cboPeriod.Enabled = False
            Me.cboPeriod.Text = "1"
            lblPeriod.Visible = True
            Me.cboPeriod.Hide()
        Else
            lblPeriod.Visible = False
            Me.cboPeriod.Enabled = True
            Me.cboPeriod.Show()
        End If
    End Sub
End Class
