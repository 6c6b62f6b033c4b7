' Copies budget trial-balance rows from a source entity, plan and period to a target entity, plan
' and period, with all writes in one database transaction. The constructor sets up both sets of
' lookups through the same business object, pclsWBudgetProcessTB. The Process handler reads the
' source rows into lExcelDataset and loads the target's closing and average rates. It then calls
' the business object in a fixed order: clear forex, import, insert, unclassified insert, forex
' recalculation and an audit trail. Any false return rolls back and exits; success commits. The
' other handlers format the lookup grids by period type and keep the target period and entity in
' step with the checkboxes.
Imports FMergeBusiness
Public Class Trx_BatchCopy_Budget
    ''' <summary>
    ''' Shared business object: it is set up by the constructor, given the source entity, plan and
    ''' period by the Process handler, and its pgTransactionYearType drives both the loop in Process
    ''' and the period-grid layout.
    ''' </summary>
    Private pclsWBudgetProcessTB As New clsWBudgetProcessTB
    ''' <summary>
    ''' Source rows read for the selected source period; filled in the Process handler before the
    ''' transaction's writes and passed to gf_ImportTrialBalance.
    ''' </summary>
    Private lExcelDataset As DataSet
    ''' <summary>
    ''' These code, description and rate boxes are created in code and never added to the form;
    ''' gf_retrieveBudgetCurrency fills them so their values can be passed to the forex and insert
    ''' calls.
    ''' </summary>
    Private txtCurCode As New DrateTix.FMerge_TextBox
    Private txtCurDesc As New DrateTix.FMerge_TextBox
    Private txtPLCurCode As New DrateTix.FMerge_TextBox
    Private txtPLCurDesc As New DrateTix.FMerge_TextBox
    Private txtCurRate As New DrateTix.FMerge_NumberBox
    Private txtPLCurRate As New DrateTix.FMerge_NumberBox
    ''' <summary>
    ''' Created here and passed only to gf_IntializeForm; this form reads no value from it.
    ''' </summary>
    Private cboGroup As New DrateTix.FMerge_LookUp
    ''' <summary>
    ''' Used only for the copy validation run before the transaction starts.
    ''' </summary>
    Private pclsCOAImportTB As New clsCOAImportTBBudget
    ''' <summary>
    ''' Created in code and handed to the validation helpers.
    ''' </summary>
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        pclsWBudgetProcessTB.chkEntity = Me.ChkEntity
        ' The checkbox is assigned before either initializer call, so the business object already
        ' holds it when the source and target lookups are set up.
        pclsWBudgetProcessTB.gf_IntializeForm(cboGroup, cboFromEntity, cboFromPlan, cboFromPeriod, lblPeriod, Nothing)
        ' Same initializer as the source lookups, so both sides share the same group lookup and
        ' period label.
        pclsWBudgetProcessTB.gf_IntializeForm(cboGroup, cboToEntity, cboToPlan, cboToPeriod, lblPeriod, Nothing)
    End Sub

#End Region

#Region "Form Load / Form Unload / Form Close"

    ''' <summary>
    ''' Runs after the form is first displayed, so a user without view rights may see it briefly
    ''' before it closes.
    ''' </summary>
    Private Sub Trx_BatchCopy_Budget_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnPass As Boolean
        blnPass = clsData.gf_ValidateAllowViewForm("BudgetTrans", clsData.UserGroupId)
        If blnPass = False Then Me.Close()
    End Sub

#End Region

#Region "Toolbar"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' All work runs on the UI thread inside one transaction opened partway through; each failure
    ''' path rolls back, resets the progress bar and leaves, and Finally restores the cursor.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim intPeriodCount As Integer
        Dim dtsTBRecord As DataSet
        Dim strSQLStmt As String
        Dim lFromCOAPeriod As DrateTix.FMerge_LookUp
        Dim lToCOAPeriod As DrateTix.FMerge_LookUp
        Dim strErrorMessage As String
        Dim selectTable As DataTable
        Dim clik As DialogResult
        Dim txtUnusedLocation As DrateTix.FMerge_TextBox
        Dim threadProcessBar As System.Threading.Thread
        Dim i As Integer
        Dim pstrFromFinancialYear As String
        Dim pstrFromFinancialPeriod As String
        Dim strToFinancialPeriod As String
        Dim strToFinancialYear As String

        ' The rights check and the two validations below run before Try, so failing them exits
        ' without any transaction.
        If clsData.gf_ValidateAllowProcessForm("BudgetTrans", clsData.UserGroupId) = False Then Exit Sub

        If pclsCOAImportTB.gf_ValidateCopy(Me.ErrorProvider, Me.cboFromEntity, Me.cboFromPlan, Me.cboFromPeriod, Me.cboToEntity, Me.cboToPlan, Me.cboToPeriod) = False Then Exit Sub
        If clsData.gf_ValidateYearLock(Me.ErrorProvider, Me.cboToPeriod) = False Then Exit Sub

        Try

            ' Scratch textbox passed to gf_CheckMultiPeriod; nothing on the form shows it.
            txtUnusedLocation = New DrateTix.FMerge_TextBox
            threadProcessBar = Nothing
            ' Created here but started only after the transaction begins and the source rows are
            ' loaded.
            threadProcessBar = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

            strErrorMessage = ""

            ' A fresh period lookup is positioned on the selected source period code, so its
            ' current row matches cboFromPeriod; it is then handed to the business object as
            ' tcboPeriod.
            lFromCOAPeriod = New DrateTix.FMerge_LookUp
            Call clsExtended.gf_retrieveLookUpPeriod(lFromCOAPeriod, "")
            lFromCOAPeriod.ReturnID(Me.cboFromPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")

            ' Target period lookup positioned the same way; in multi-period mode the loop below
            ' moves it, so after the loop it sits on the last period handled.
            lToCOAPeriod = New DrateTix.FMerge_LookUp
            Call clsExtended.gf_retrieveLookUpPeriod(lToCOAPeriod, "")
            lToCOAPeriod.ReturnID(Me.cboToPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")

            ' Gives the business object the source entity, period and plan before any import call.
            pclsWBudgetProcessTB.PrevEntityCode = cboFromEntity.Text("Fin_Entity_Main_Code")
            pclsWBudgetProcessTB.tcboPeriod = lFromCOAPeriod
            pclsWBudgetProcessTB.PrevPlanCode = cboFromPlan.Text("Fin_BudgetPlan_Code")

            ' Looks for existing rows for the target plan and entity in any period of the current
            ' fiscal year, not only the chosen target period. Entity and plan codes have
            ' apostrophes doubled, so a code of O'B becomes O''B in the literal.
            strSQLStmt = "SELECT AccSource,NULL AS DES,Debit,Credit FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & GroupId & "'" & _
                         " AND ISNULL(Fin_BudgetPlan_Code,0)='" & Replace(Me.cboToPlan.Text("Fin_BudgetPlan_Code"), "'", "''") & "'" & _
                         " AND       EntityCode='" & Replace(Me.cboToEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'" & _
                         " AND       Fin_Period_Code IN (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                         "                           WHERE GroupCode = '" & GroupId & "'" & _
                         " AND                                 Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                         "                                                  WHERE GroupCode = '" & GroupId & "'" & _
                         " AND                                                        FiscalYear = '" & CurrentYear & "'))"


            ' This result is also passed to gf_CheckMultiPeriod below.
            dtsTBRecord = gf_ExecuteDataset(strSQLStmt)
            selectTable = dtsTBRecord.Tables(0)
            ' Any matching row triggers a warning; Cancel leaves before the transaction is opened,
            ' and OK continues with the copy.
            If selectTable.Rows.Count > 0 Then
                clik = gclsError.gf_ErrorHandler("BudgetExist", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, False)
                If clik = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            selectTable = Nothing

            ' From here every exit path calls gf_RollbackTrans before leaving, and only the
            ' success path commits.
            Call gf_BeginTrans()
            ProgressBarCOA.Value = 0
            'Get Active Rows
            strSQLStmt = "SELECT AccSource,NULL AS DES,Debit,Credit FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & GroupId & "'" & _
                         " AND ISNULL(Fin_BudgetPlan_Code,0)='" & Replace(Me.cboFromPlan.Text("Fin_BudgetPlan_Code"), "'", "''") & "'" & _
                         " AND       EntityCode='" & Replace(Me.cboFromEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'" & _
                         "  AND        Fin_Period_Code='" & Replace(Me.cboFromPeriod.Text("Fin_Period_Code"), "'", "''") & "' "

            ' Source rows are read for exactly the selected source period, unlike the check above,
            ' which spans the whole year.
            lExcelDataset = gf_ExecuteDataset(strSQLStmt)

            ' Closing rate goes to txtCurRate and average rate to txtPLCurRate; the forex and
            ' insert calls below take both boxes.
            Call clsExtended.gf_retrieveBudgetCurrency(cboToEntity, txtCurRate, txtCurCode, txtCurDesc, cboToPeriod, "Closing")
            Call clsExtended.gf_retrieveBudgetCurrency(cboToEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboToPeriod, "Average")

            Me.Cursor = Cursors.WaitCursor
            threadProcessBar.Priority = Threading.ThreadPriority.Highest
            ' As a background thread, the progress animation does not keep the process alive once
            ' the foreground threads end.
            threadProcessBar.IsBackground = True
            threadProcessBar.Start()

            ' intPeriodCount is handed here before any other use, and its value after this call
            ' sets the loop bound below. A false result rolls back before any forex or import step
            ' runs.
            If pclsWBudgetProcessTB.gf_CheckMultiPeriod(txtUnusedLocation, intPeriodCount, dtsTBRecord, "CopyType") = False Then
                Call gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Exit Sub
            End If

            ' Both branches call the business object in the same order; they differ only in the
            ' mode flag, "ImportMultiple" here and an empty string below, and in the period values
            ' given to the import call.
            If chkMultiPeriod.Checked = True Then
                ' Progress is nudged by 5 only in this branch; the other steps leave the bar to
                ' the background thread.
                ProgressBarCOA.Increment(5)
                'Call header from 1
                If pclsWBudgetProcessTB.gf_CalculateForex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, txtCurRate, "TB", True, "ImportMultiple", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Second clearing pass; it takes only the average rate box.
                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, "TB", True, "ImportMultiple", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Imports the source rows into the target; unlike the single-period branch, it
                ' passes "CopyType" as both type arguments and intPeriodCount instead of 0.
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, Nothing, cboToEntity, cboToPlan, lToCOAPeriod, strErrorMessage, False, "CopyType", "CopyType", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Runs after the import because it writes the imported rows into the target trial
                ' balance with both rates.
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboToEntity, cboToPlan, lToCOAPeriod, txtPLCurRate, txtCurRate, Nothing, Nothing, Nothing, Nothing, "ImportMultiple", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Posts rows the import left unclassified or unallocated.
                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboToEntity, lToCOAPeriod, cboToPlan, "ImportMultiple", intPeriodCount) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("unclassifiedTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Same forex call as the first one, but with the True flag changed to False; it
                ' runs after the inserts so it works on the newly written rows.
                If pclsWBudgetProcessTB.gf_CalculateForex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, txtCurRate, "TB", False, "ImportMultiple", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                With pclsWBudgetProcessTB
                    ' The second forex pass runs only when the target entity's weighted P&L
                    ' setting is on; otherwise it is skipped without error.
                    If .gf_RetrieveWeightedPLSetting(cboToEntity) = True Then
                        If .gf_CalculateEX2Forex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, "TB", False, "ImportMultiple", intPeriodCount, True) = False Then
                            Call gf_RollbackTrans()
                            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            ProgressBarCOA.Value = 0
                            Exit Sub
                        End If
                    End If
                End With

                ' One audit row per target period, numbered from 1. Example: with a Quarter year
                ' type and intPeriodCount of 4, the lookup is moved to quarter codes "1" to "4"
                ' and four audit rows are written, leaving lToCOAPeriod on quarter 4 for
                ' gf_Validation.
                For i = 1 To intPeriodCount
                    ' In Year mode every pass selects the same current fiscal year, so each pass
                    ' writes the same year and period.
                    If pclsWBudgetProcessTB.pgTransactionYearType = "Year" Then
                        lToCOAPeriod.ReturnID(clsData.CurrentYear, "FiscalYear")
                    ElseIf pclsWBudgetProcessTB.pgTransactionYearType = "Quarter" Then
                        lToCOAPeriod.ReturnID(CStr(i), "Fin_Quater_Code")
                    Else
                        lToCOAPeriod.ReturnID(CStr(i), "FiscalPeriod")
                    End If

                    ' Cleared each pass so a lookup that fills nothing does not carry over the
                    ' previous period's values.
                    pstrFromFinancialPeriod = ""
                    pstrFromFinancialYear = ""
                    Call clsExtended.gs_RetrieveFinancialYearNPeriod(lToCOAPeriod.Text("Fin_Period_Code"), pstrFromFinancialPeriod, pstrFromFinancialYear)

                    ' The audit row is tagged as an Import against the target plan and entity; a
                    ' failure rolls back every period copied so far, because all of them share the
                    ' transaction.
                    If clsExtended.gf_AuditTrialInsert("W_BudgetProcessTB", cboToPlan.Text, "", "", "", "", "", "", cboToEntity.Text, "", "", pstrFromFinancialPeriod, pstrFromFinancialYear, "", "Import", True, "") = False Then
                        Call gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        ProgressBarCOA.Value = 0
                        Exit Sub
                    End If
                Next

            Else
                ' Single-period branch: empty mode flag and lToCOAPeriod left on the chosen target
                ' period.
                If pclsWBudgetProcessTB.gf_CalculateForex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, txtCurRate, "TB", True, "", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If


                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, "TB", True, "", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' A period count of 0 and an empty second type argument are passed here.
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, Nothing, cboToEntity, cboToPlan, lToCOAPeriod, strErrorMessage, False, "CopyType", "", 0, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                ' Nothing is passed as the mode argument where the multi-period branch passes
                ' "ImportMultiple".
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboToEntity, cboToPlan, lToCOAPeriod, txtPLCurRate, txtCurRate, Nothing, Nothing, Nothing, Nothing, Nothing, intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("NoBudgetTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboToEntity, lToCOAPeriod, cboToPlan, "", intPeriodCount) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("unclassifiedTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If


                ' The recalculation runs after the inserts, as in the multi-period branch.
                If pclsWBudgetProcessTB.gf_CalculateForex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, txtCurRate, "TB", False, "", intPeriodCount, True) = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If

                With pclsWBudgetProcessTB

                    If .gf_RetrieveWeightedPLSetting(cboToEntity) = True Then
                        If .gf_CalculateEX2Forex(cboToEntity, lToCOAPeriod, cboToPlan, txtPLCurRate, "TB", False, "", intPeriodCount, True) = False Then
                            Call gf_RollbackTrans()
                            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            ProgressBarCOA.Value = 0
                            Exit Sub
                        End If
                    End If
                End With

                'Audit Trail
                strToFinancialPeriod = ""
                ' Both out-values are cleared before the lookup so a failed lookup leaves them
                ' empty.
                strToFinancialYear = ""
                ' The values come from the combo's selected period code, not from lToCOAPeriod.
                Call clsExtended.gs_RetrieveFinancialYearNPeriod(Me.cboToPeriod.Text("Fin_Period_Code"), strToFinancialYear, strToFinancialPeriod)
                ' One audit row for the single target period; a failure rolls back the whole copy.
                If clsExtended.gf_AuditTrialInsert("W_BudgetProcessTB", cboToPlan.Text, "", "", "", "", "", "", cboToEntity.Text, "", "", strToFinancialYear, strToFinancialPeriod, "", "Import", True, "") = False Then
                    Call gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
            End If

            ' Cross-entity validation runs only when target and source entity codes differ;
            ' copying within one entity skips it.
            If Not Me.cboToEntity.Text("Fin_Entity_Main_Code") = Me.cboFromEntity.Text("Fin_Entity_Main_Code") Then
                ' A false result rolls back and exits with no message raised here, so any message
                ' must come from gf_Validation itself.
                If pclsWBudgetProcessTB.gf_Validation(cboToEntity, cboToPlan, lToCOAPeriod) = False Then
                    Call gf_RollbackTrans()
                    ProgressBarCOA.Value = 0
                    Exit Sub
                End If
            End If


            Me.Cursor = Cursors.Default

            ' Commit happens only after every step and any cross-entity validation have passed.
            Call gf_CommitTrans()
            MsgBox("Data Copy successfully", MsgBoxStyle.OkOnly, "ObreRix")
        Catch ex As Exception
            ' Any exception rolls back all writes made since gf_BeginTrans.
            Call gf_RollbackTrans()
            ' Stops the splash screen's loading animation if it is showing, so it does not keep
            ' spinning after the error.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Finally also runs on every Exit Sub inside Try, so the wait cursor is reset on each
            ' early return.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region " MouseToolTip To Nofify User "

    ''' <summary>
    ''' Columns are looked up by name, so each named column must exist in the bound lookup data for
    ''' the active period type. Key codes are hidden and only the readable year, quarter or period
    ''' column is labelled.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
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
    ''' Same layout as the source period grid, so both pickers show the same columns for a given
    ''' period type.
    ''' </summary>
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        With cboToPeriod.frmLookUpDGV.dgvLookUp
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
    ''' Hides the key and row-number columns so the picker shows only the company name.
    ''' </summary>
    Private Sub cboFromEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromEntity.DataCompleteBinding
        With cboFromEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Company Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the source entity grid.
    ''' </summary>
    Private Sub cboToEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToEntity.DataCompleteBinding
        With cboToEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Company Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Hides the key and row-number columns and sizes the code and description columns for display.
    ''' </summary>
    Private Sub cboFromPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPlan.DataCompleteBinding
        With cboFromPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70

            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the source plan grid.
    ''' </summary>
    Private Sub cboToPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPlan.DataCompleteBinding
        With cboToPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70

            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub

#End Region

#Region " Period"

    ''' <summary>
    ''' In multi-period mode the target period picker is disabled, set to "1" and hidden, with
    ''' Label1 shown in its place; the period count then comes from gf_CheckMultiPeriod instead.
    ''' </summary>
    Private Sub chkMultiPeriod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiPeriod.CheckedChanged
        If chkMultiPeriod.Checked = True Then
            Me.cboToPeriod.Enabled = False
            ' Setting the text gives the hidden picker a defined value while it is out of use.
            Me.cboToPeriod.Text = "1"
            Me.Label1.Visible = True
            Me.cboToPeriod.Hide()
        Else
            Me.Label1.Visible = False
            Me.cboToPeriod.Enabled = True
            Me.cboToPeriod.Show()
        End If
    End Sub

#End Region

#Region " Same As Above (Entity)"

    ''' <summary>
    ''' Ticking copies the current source entity into the target and locks the target; unticking
    ''' only unlocks it and keeps the copied value.
    ''' </summary>
    Private Sub ChkEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkEntity.CheckedChanged
        If ChkEntity.Checked = True Then
            Me.cboToEntity.Text = Me.cboFromEntity.Text
            Me.cboToEntity.Enabled = False
        Else
            Me.cboToEntity.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the locked target entity in step with later source changes; with the box unticked the
    ''' target is left alone.
    ''' </summary>
    Private Sub cboFromEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromEntity.TextChanged
        If ChkEntity.Checked = True Then
            Me.cboToEntity.Text = Me.cboFromEntity.Text
        End If
    End Sub

#End Region

End Class
