' A Windows Forms screen that keeps a named batch of rows in dgvDetails and lets the user save,
' copy, delete and process that batch. Each row holds an investing company, an entity, an account
' and a shareholding percentage. Processing walks every selected row and loads its values into the
' form's lookup controls. It then reverses a previous journal, generates journal lines into
' dgResult, totals them, saves the result, writes an audit entry and passes the lines to a
' journal-entry form created at run time through reflection. Form fields hold the state shared
' between handlers: mblnDirty tracks unsaved edits, sBatchName remembers the batch last loaded,
' and blnCopy marks a pending copy. The Status and Progress columns report each row's outcome
' while BackgroundProcessBar runs on its own thread.
Imports System.Reflection
Imports FMergeBusiness
Imports DrateTix

Public Class W_BatchMIForeignExchangeReserve

#Region "Used Class object declaration"
    ''' <summary>
    ''' Business object used for form setup, security checks, validation, batch retrieval and
    ''' saving, journal reversal and journal generation.
    ''' </summary>
    Dim pclsW_BatchMIForeignExchangeReserve As New clsW_BatchMIForeignExchangeReserve

    ''' <summary>
    ''' Helpers from other wizards that the Process handler calls for each selected row in a fixed
    ''' order: initialise the result grid, load percentages, retrieve the share of profit, then
    ''' save.
    ''' </summary>
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Dim pclsWMinorityInterestShareofProfit As New clsWMinorityInterestShareofProfit
    Dim pclsPeriod As New clsPeriod
    Dim pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill

#End Region

#Region "Private variables declaration"
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set only after the user confirms a copy. It is cleared by clearForm. While it is set,
    ''' cboBatch_Validated rejects a name that already exists instead of loading that batch.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' These five values are passed to gf_Generate_Journal and then to gf_SaveGoodwill for the same
    ''' row. Because they live at form level, whatever the first call leaves in them reaches the
    ''' second, and they keep their values from one row to the next.
    ''' </summary>
    Private numPercentage As Double
    Private intMICOACode As Integer
    Private numMIAmt As Double
    Private numMIRate As Double
    Private numMIForexAmt As Double

    ''' <summary>
    ''' Passed to gf_Validate and the year-lock check to flag controls. It is cleared whenever the
    ''' batch name or the aggregate text changes.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Name of the batch last loaded, named or saved. cboBatch_Validated compares it to skip
    ''' reloading the same name and restores it when the user cancels a switch. It is empty before
    ''' any batch is named and after a copy or clearForm.
    ''' </summary>
    Private sBatchName As String = ""
#End Region

#Region "Public variables"
    ''' <summary>
    ''' Set to Modified by cell edits, the restrict box and the aggregate text. It is reset after a
    ''' successful load or save, and read by gf_CloseForm and gf_NavigateRecord to decide whether to
    ''' prompt.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' Answer from the save-before-switching prompt in cboBatch_Validated: Yes, No or Cancel.
    ''' </summary>
    Private lngMessage As MsgBoxResult
#End Region

#Region "Events"
    Private Sub W_BatchMIForeignExchangeReserve_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so it never appears on this form.
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        Call pclsW_BatchMIForeignExchangeReserve.gf_IntializeForm(Me.cboGroup, cboEntity, Me.cboPeriod, Me.lblPeriod, cboMI_BS)
        Me.dgvDetails.Visible = True
        Call pclsW_BatchMIForeignExchangeReserve.gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)
        Me.ChkAll.Checked = True
        blnCopy = False
        Me.txtAggregate.Text = "NCI - Share of exchange reserve"
        ' Setting the default aggregate text on the line above fires txtAggregate_TextChanged,
        ' which marks the form Modified, so the flag must be reset after it.
        mblnDirty = clsData.Modified.NoModified

        'Check security for current form 
        If clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

#Region "ToolBar Button Click"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm receives the dirty flag. A Yes answer routes to the Save and Close handler,
        ' which validates, saves and then closes. Any other answer ends this handler without
        ' saving.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intMessage As Integer
        Dim t1 As Threading.Thread
        ' Without a batch name there is no stored batch to delete.
        If cboBatch.Text = "" Then
            Exit Sub

        End If

        ' The returned integer is handed to gf_DeleteTrans as its message argument. Zero stops
        ' here, before the busy thread is started.
        intMessage = pclsW_BatchMIForeignExchangeReserve.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)
        If intMessage = 0 Then
            Exit Sub
        End If

        t1 = Nothing
        ' BackgroundProcessBar runs on its own background thread so it cannot keep the process
        ' alive. The Finally block stops the loading circle on every exit path.
        t1 = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf BackgroundProcessBar))
        Me.Cursor = Cursors.WaitCursor
        t1.Priority = Threading.ThreadPriority.Highest
        t1.IsBackground = True


        t1.Start()

        Try
            With pclsW_BatchMIForeignExchangeReserve
                If .gf_ValidateUserSecurities("ImportTBSubGrp", False) Then
                    If clsData.gf_DeleteTrans(intMessage) = Windows.Forms.DialogResult.Yes Then
                        'Deselect All
                        For intRowIndex As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(intRowIndex).Cells("Select").Value = False
                        Next

                        'Delete transaction and update into table
                        If .gf_SaveRecord(dgvDetails, cboPeriod, cboBatch.Text, chkrestrict, txtAggregate, Me.Name) = True Then
                            ' clearForm blanks txtAggregate, so the default description is written
                            ' back afterwards. The dirty flag is reset last because that text
                            ' change marks the form Modified again.
                            Call .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)
                            Call clearForm()
                            txtAggregate.Text = "NCI - Share of exchange reserve"
                            mblnDirty = clsData.Modified.NoModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            ' Runs on success, on a refused confirmation and on exceptions alike, so the cursor
            ' and loading circle are always restored.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False


        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim Total_AMtToProcess As Double
        Dim Total_ProcessAmt As Double

        ' Failing this check returns before the form is disabled, so no cleanup is needed.
        If pclsW_BatchMIForeignExchangeReserve.gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = False Then Exit Sub
        ' The form stays disabled for the whole run. The Finally block re-enables it on every
        ' exit, including the early Exit Sub statements inside the Try.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim t1 As Threading.Thread
        t1 = Nothing
        t1 = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf BackgroundProcessBar))

        Me.Cursor = Cursors.WaitCursor


        t1.Priority = Threading.ThreadPriority.Highest
        t1.IsBackground = True
        t1.Start()

        Try
            With dgvDetails
                'Reset value and status for all selected RECORD
                For intRowIndex As Integer = 0 To .Rows.Count - 1
                    .Rows(intRowIndex).Cells("Status").Value = ""
                    .Rows(intRowIndex).Cells("Progress").Value = 0
                    .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.White

                Next
            End With

            ' The CheckedChanged event fires only when the value changes, so the handler is also
            ' called directly. If any row is selected, unselected rows are hidden; if none is
            ' selected, all rows stay visible.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Remembers the first displayed row so the scroll position can be restored after the
            ' loop and again in Finally.
            Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            If pclsW_BatchMIForeignExchangeReserve.gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Process") = True Then

                'Check Year lock for end date 
                If clsData.gf_ValidateYearLock(Me.objError, Me.cboPeriod) = False Then
                    Exit Sub
                End If

                With Me.dgvDetails
                    For intRowIndex As Integer = 0 To .Rows.Count - 1

                        If .Rows(intRowIndex).Cells("Select").Value = True Then
                            Me.BringToFront()


                            ' Scrolls the grid so the row being processed is on screen.
                            Call .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRowIndex)
                            Call pclsWProcessOBTB.gf_WizardAcqInitialize(Me.dgResult, Me.cboEntity, Nothing, Nothing, 0, "", "")
                            ' Each lookup combo is set from the id held in the row cell's Tag,
                            ' matched against the named key column. The entity must be set before
                            ' the percentage list is built on the lines below.
                            Me.cboMI_BS.Text = Me.cboMI_BS.ReturnID(.Rows(intRowIndex).Cells("MI").Tag, "Fin_COA_Code")
                            Me.cboEntity.Text = Me.cboEntity.ReturnID(.Rows(intRowIndex).Cells("Entity").Tag, "Fin_Entity_Main_Code")
                            Me.cboGroup.Text = Me.cboGroup.ReturnID(.Rows(intRowIndex).Cells("InvestingCompany").Tag, "Fin_Entity_Main_Code")

                            ' The percentage list is rebuilt for this row's entity before the
                            ' row's percentage is chosen from it. Reversing these two steps would
                            ' search the previous entity's list.
                            Call pclsWComputationMinorityInterest.gf_IntializeForm(Me.cboPercentageShareholding, Me.cboEntity.Text("Fin_Entity_Main_Code"), False)
                            Me.cboPercentageShareholding.Text = Me.cboPercentageShareholding.ReturnID(.Rows(intRowIndex).Cells("Percentage").Value, "PercentageShare")
                            Me.chkIsGroup.Checked = .Rows(intRowIndex).Cells("IsGroup").Value
                            ' The remark is read now and passed later to the journal form through
                            ' gf_LoadWizardResult.
                            Dim strRemarkValue As String = clsExtended.IsDBStrNull(.Rows(intRowIndex).Cells("Remark").Value)

                            ' The date picker is created only to carry the period end date. The
                            ' reversal, retrieval, save and journal-form calls all receive this
                            ' one instance.
                            Dim pdtpTo As New FMergeControl.FMerge_DatePicker
                            pdtpTo.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")


                            Dim strWizardID As String = ""
                            Dim strScheduleCode As String = ""

                            ' strWizardID and strScheduleCode start empty. The same variables are
                            ' later passed to gf_LoadWizardResult, so whatever this reversal call
                            ' leaves in them reaches the journal form.
                            Call pclsW_BatchMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(Me.cboGroup, Me.cboEntity, pdtpTo, Me.txtAggregate.Text, Me.cboPeriod, Me.chkIsGroup, "W_MIForeignExchangeReserve", strWizardID, True, strScheduleCode)


                            Me.BringToFront()
                            .Rows(intRowIndex).Cells("Status").Value = "Processing..."
                            ' Progress rises by 25 after each of three steps (25, 50, 75). Only a
                            ' completed row is set to 100; a row with no data drops back to 0.
                            .Rows(intRowIndex).Cells("Progress").Value += 25

                            Application.DoEvents()
                            Me.BringToFront()


                            ' Builds the journal lines in dgResult and fills the five form-level
                            ' values used by gf_SaveGoodwill further down.
                            Call pclsW_BatchMIForeignExchangeReserve.gf_Generate_Journal(dgResult, Me.cboMI_BS, Me.cboEntity, Me.cboPeriod, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboPercentageShareholding, numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, Me.chkIsGroup)

                            Me.BringToFront()
                            .Rows(intRowIndex).Cells("Progress").Value += 25
                            Application.DoEvents()
                            Me.BringToFront()

                            ' The "Batch" mode, row index and detail grid are passed so this
                            ' retrieval works against the current batch row.
                            pclsWMinorityInterestShareofProfit.gf_RetrieveRecord(Me.cboPeriod, Me.cboEntity, Me.dgResult, Me.cboMI_BS, Me.txtMIBalance, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboGroup, Me.chkIsGroup, Me.cboPercentageShareholding, Me.Text, pdtpTo, Me.txtAggregate.Text, "Batch", intRowIndex, Me.chkrestrict, Me.dgvDetails)

                            Me.BringToFront()
                            .Rows(intRowIndex).Cells("Progress").Value += 25
                            Application.DoEvents()
                            Me.BringToFront()

                            'Handle for No Data to Process
                            Total_ProcessAmt = 0 : Total_AMtToProcess = 0
                            Call TotalBalance(Total_ProcessAmt, Total_AMtToProcess)
                            ' A row is skipped only when both sums are zero; an empty dgResult
                            ' always lands here. For example, Debit 150 and Credit 150 gives
                            ' totals of 150 and 150, so the row is processed.
                            If Total_ProcessAmt = 0 And Total_AMtToProcess = 0 Then
                                .Rows(intRowIndex).Cells("Progress").Value = 0
                                .Rows(intRowIndex).Cells("Status").Value = "No data to process"
                                .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                Application.DoEvents()
                                Me.BringToFront()
                            Else
                                'Insert Record
                                'Insert Expression and its elements into DB
                                Dim long_GOCount As Integer = 0

                                With pclsWPiecemealAcquisitionGoodwill
                                    ' Saves this row's result with the percentage, account code
                                    ' and amounts filled by gf_Generate_Journal, using the
                                    ' investing company's key and the aggregate description.
                                    .gf_SaveGoodwill(Me.dgResult, "Result", Me.cboPeriod, Me.cboEntity, "W_MIForeignExchangeReserve", Nothing, numPercentage, 0, long_GOCount, pdtpTo, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, 0, 0, 0, 0, 0, 0, Me.cboGroup.Text("Fin_Entity_Main_Code"), Me.txtAggregate.Text, Me.chkIsGroup.Checked, "", 0)
                                End With

                                ' The audit entry and the journal form are reached only when
                                ' dgResult has lines to post.
                                If Me.dgResult.RowCount > 0 Then
                                    Dim strFinancialYear As String = ""
                                    Dim strFinancialPeriod As String = ""
                                    clsExtended.gs_RetrieveFinancialYearNPeriod(Me.cboPeriod.Text("Fin_Period_Code"), strFinancialYear, strFinancialPeriod)

                                    ' A failed audit insert leaves the whole Process handler, so
                                    ' the remaining selected rows are not processed. The Finally
                                    ' block still restores the form.
                                    If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", Me.txtAggregate.Text, "", "", Me.cboGroup.Text, Me.cboEntity.Text, "", "", strFinancialYear, strFinancialPeriod, "", "Process Data", False, "") = False Then
                                        Exit Sub
                                    End If

                                    '   Load Wizard from reslut from MI SoP

                                    Dim strProjectName As String = "ObreRix"
                                    Dim strFormName As String = "Trx_JournalEntry"
                                    Dim AssProj As New AssemblyName
                                    Dim AssGUI As Assembly
                                    Dim myForm As Form
                                    Dim thisType As Type

                                    ' The journal form is loaded from ObreRix.exe in the
                                    ' application's startup folder.
                                    AssProj.CodeBase = Application.StartupPath & "\" & strProjectName & ".exe"

                                    AssGUI = System.Reflection.Assembly.Load(AssProj)
                                    Me.BringToFront()


                                    myForm = Nothing
                                    ' Passing True for throwOnError makes a missing type raise an
                                    ' exception rather than return Nothing; the name match ignores
                                    ' case. Only ThreadAbortException is caught below, so such an
                                    ' exception leaves the handler after the Finally block runs.
                                    thisType = AssGUI.GetType(strProjectName & "." & strFormName, True, True)
                                    Me.BringToFront()

                                    If Not (thisType Is Nothing) Then
                                        ' The form is created with its parameterless constructor
                                        ' and never shown. Its methods are invoked late-bound
                                        ' through CallByName, so signature mismatches surface only
                                        ' at run time.
                                        myForm = CType(Activator.CreateInstance(thisType), Form)

                                        Me.BringToFront()
                                        myForm.StartPosition = FormStartPosition.CenterScreen
                                        Me.BringToFront()
                                        ' Hands the journal lines, entity, group, end date,
                                        ' aggregate text, remark, wizard id and schedule code to
                                        ' the journal form.
                                        CallByName(myForm, "gf_LoadWizardResult", CallType.Method, Me.dgResult, Me.cboEntity, Me.cboGroup, pdtpTo, Me.txtAggregate.Text, Me.chkIsGroup.Checked, False, False, False, strRemarkValue, strWizardID, False, strScheduleCode)
                                        Me.BringToFront()

                                        ' gf_LoadWizardResultBatch returns a string. Any non-empty
                                        ' value is treated as this row's failure message and shown
                                        ' in the Status cell.
                                        Dim strErrMessage As String = CStr(CallByName(myForm, "gf_LoadWizardResultBatch", CallType.Method))

                                        If strErrMessage <> "" Then
                                            .Rows(intRowIndex).Cells("Progress").Value = 0
                                            .Rows(intRowIndex).Cells("Status").Value = strErrMessage
                                            .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()
                                        End If


                                        Me.BringToFront()
                                        ' A new journal form instance is created and disposed for
                                        ' every processed row.
                                        myForm.Dispose()

                                    End If
                                End If
                                Me.Activate()
                                ' The status is still "Processing..." only if no error message
                                ' replaced it. In that case the row is marked Completed in green
                                ' at 100; otherwise it keeps the message and turns yellow.
                                If .Rows(intRowIndex).Cells("Status").Value = "Processing..." Then
                                    .Rows(intRowIndex).Cells("Status").Value = "Completed"
                                    .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                                    .Rows(intRowIndex).Cells("Progress").Value = 100
                                Else
                                    .Rows(intRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                                Application.DoEvents()

                                Me.BringToFront()
                                Me.Activate()
                            End If

                        End If

                    Next
                    ' Scrolls back to the row that was first displayed before the run.
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End With

            End If

            ' Pauses the UI thread for one second before re-enabling the form.
            Threading.Thread.Sleep(1000)

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException

            ' ResetAbort cancels the automatic rethrow of ThreadAbortException so the handler can
            ' finish restoring the form. All other exception types are not caught here.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Repeats the restoration for every exit path, including the year-lock and audit
            ' exits.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Security, validation and save must each succeed before the form closes; any failure leaves
    ''' the form open with its edits intact. The Close button also routes here when the user answers
    ''' Yes.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsW_BatchMIForeignExchangeReserve

                'Check security for saving
                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then

                    'Validate before saving
                    If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") = True Then

                        'Save to database
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, cboBatch.Text, Me.chkrestrict, Me.txtAggregate, Me.Name) = True Then

                            'Close after saving
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsW_BatchMIForeignExchangeReserve

                'Check security for saving
                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then

                    'Validate before saving
                    If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") = True Then

                        'Save to database
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, cboBatch.Text, Me.chkrestrict, Me.txtAggregate, Me.Name) = True Then
                            ' clearForm resets the header controls, and gf_dgvInitialize is called
                            ' separately to reset the grid. The default aggregate text and clean
                            ' flag are applied last because clearForm's text changes mark the form
                            ' Modified.
                            Call clearForm()
                            Call .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)
                            txtAggregate.Text = "NCI - Share of exchange reserve"
                            mblnDirty = clsData.Modified.NoModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' After the user confirms, the grid keeps its rows while the batch name and sBatchName are
    ''' blanked. The next name typed is handled by the copy branches of cboBatch_Validated: an
    ''' existing name is rejected and cleared, and a new name marks the form Modified.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim isYes As DialogResult

        Try
            With pclsW_BatchMIForeignExchangeReserve

                'Check security for save copy
                If .gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") Then
                    'Check condition for batch process 
                    If .gf_ValidateCopy(Me.dgvDetails) Then
                        ' gf_ErrorHandler is used here as a Yes/No prompt keyed by "Copy", not for
                        ' error reporting.
                        isYes = GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If isYes = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NoModified
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub


#End Region

#Region "Control Control Events"
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp

            ' pgTransactionYearType selects the lookup layout: "Year" shows the fiscal year,
            ' "Quarter" relabels the quarter column, and any other value shows the fiscal period.
            If pclsW_BatchMIForeignExchangeReserve.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsW_BatchMIForeignExchangeReserve.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboMI_BS_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI_BS.DataCompleteBinding
        With Me.cboMI_BS.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding.DataCompleteBinding
        With Me.cboPercentageShareholding.frmLookUpDGV.dgvLookUp

            .Columns("Type").Width = 150
            .Columns("PercentageShare").HeaderText = "% of Shareholding"
        End With
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Clears validation marks as soon as the name is edited.
        objError.Clear()
    End Sub
    ''' <summary>
    ''' Runs when focus leaves the batch box. Depending on the dirty flag, the copy flag and whether
    ''' the name exists, it loads a batch, prompts to save the current one, rejects a copy target or
    ''' simply accepts a new name.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnRetrieve As Boolean
        Dim blnResponse As Boolean
        Dim blnSearch As Boolean
        Dim strLookup As String

        'If cboBatch is empty => no record to generate
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Re-validating the name already loaded does nothing.
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If


        Try
            blnSearch = True
            strLookup = ""
            With pclsW_BatchMIForeignExchangeReserve
                'validate data in cboBatch if changed
                If mblnDirty = clsData.Modified.NoModified Then
                    blnResponse = True
                Else
                    ' Dirty with a batch loaded: a normal switch asks whether to save first, while
                    ' a pending copy skips the prompt and goes to retrieval.
                    If sBatchName <> "" Then
                        If Not blnCopy Then
                            blnRetrieve = True
                            blnResponse = False
                        Else
                            blnRetrieve = False
                            blnResponse = True
                        End If
                    Else
                        ' Dirty with no batch named yet: the call whose last argument is True is
                        ' used for its Boolean result. An existing name leads to the save prompt,
                        ' or to retrieval when copying. An unknown name leaves blnResponse False,
                        ' so the form keeps its rows under the new name and is marked Modified.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnSearch, Me.chkShowAll, True) = True Then
                            If blnCopy = False Then
                                blnRetrieve = True
                            Else
                                blnResponse = True
                            End If
                        Else
                            blnRetrieve = False
                        End If
                    End If

                    If blnRetrieve = True Then
                        strLookup = cboBatch.Text

                        ' The box is set back to the old name before prompting, so a save writes
                        ' under sBatchName, not under the newly typed name.
                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        ' Yes saves the old batch and then switches. If security fails, the box
                        ' stays on the old name. If validation or saving fails, blnResponse stays
                        ' False and the box keeps the old name. No discards the edits and
                        ' switches. Cancel keeps the old batch.
                        If lngMessage = MsgBoxResult.Yes Then


                            If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then
                                If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") = True Then
                                    If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, sBatchName, Me.chkrestrict, Me.txtAggregate, Me.Name) = True Then
                                        Me.cboBatch.Text = strLookup
                                        blnResponse = True
                                    End If
                                End If
                            Else
                                Me.cboBatch.Text = sBatchName
                                blnResponse = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            Me.cboBatch.Text = strLookup
                            blnResponse = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            Me.cboBatch.Text = sBatchName
                            blnResponse = False
                        End If


                    End If
                End If
                'retrieve data
                If blnResponse = True Then
                    'Check whether the user has copied the current data.

                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnSearch, Me.chkShowAll, True) = True Then

                        If blnCopy = False Then
                            'disable drid
                            Me.dgvDetails.Visible = False
                            Me.dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnSearch, Me.chkShowAll, False)
                            ' blnSearch starts True and is passed into gf_RetrieveRecord; only a
                            ' False value after the call leaves the loaded batch marked Modified.
                            If blnSearch = True Then
                                mblnDirty = clsData.Modified.NoModified
                            Else
                                mblnDirty = clsData.Modified.Modified
                            End If

                            Me.dgvDetails.ResumeLayout()
                            'enable grid
                            Me.dgvDetails.Visible = True

                        Else
                            ' During a copy, a name that already exists is refused and the box is
                            ' cleared, so the copied rows cannot be written over another batch.
                            Dim q3 As DialogResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                            Me.cboBatch.Text = ""
                        End If
                    Else
                        ' A name that does not exist yet just renames the current rows, which
                        ' counts as an unsaved change.
                        If Me.cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Modified

                        End If


                    End If
                Else
                    If Me.cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Modified

                    End If
                End If

                ' Records whatever the box now holds, whether a newly loaded, restored or cleared
                ' name. For example, after Cancel, sBatchName keeps the old name.
                sBatchName = cboBatch.Text
            End With
        Finally

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try

    End Sub
#End Region

#Region "DatagawGridView Events"

    ''' <summary>
    ''' Editing any column other than indexes 1 and 4 opens the lookup through
    ''' gf_DatagridLookupColumnMIExchangeReserve, and only while some cell is selected.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        'Check Not select any Cell
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            If e.ColumnIndex <> 4 Then
                If e.ColumnIndex <> 1 Then
                    Call pclsW_BatchMIForeignExchangeReserve.gf_DatagridLookupColumnMIExchangeReserve(Me.dgvDetails, e.ColumnIndex, e.RowIndex)
                End If
            End If
        End If

    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With Me.dgvDetails
            If .Rows.Count > 0 Then

                Select Case e.ColumnIndex
                    Case 5
                        ' Column 5 is passed through clsExtended.IsDBNumberNull and shown with 12
                        ' decimal places, so 0.6 becomes 0.600000000000.
                        .Rows(e.RowIndex).Cells(5).Value = FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(5).Value), 12)

                End Select

            End If
        End With
    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Leaving a cell applies the same column-5 formatting even when no edit took place.
        Call dgvDetails_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' Progress and Status are excluded so the updates made during processing do
                    ' not mark the batch as edited.
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Modified
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Checked shows every row. Unchecked hides unselected rows only when at least one row is
    ''' selected; otherwise every row stays visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim blnChooseValue As Boolean
            If Me.ChkAll.Checked = True Then
                'Show all rows
                For IntRowIndex As Integer = 0 To (dgvDetails.Rows.Count - 1)
                    dgvDetails.Rows(IntRowIndex).Visible = True
                Next

            Else
                'Show only the selected rows
                Me.dgvDetails.CurrentCell = Nothing

                'Check Row for User Choose
                For IntRowIndex As Integer = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(IntRowIndex).Cells("Select").Value = True Then
                        blnChooseValue = True
                        Exit For
                    End If
                Next

                If blnChooseValue = True Then
                    For IntRowIndex As Integer = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(IntRowIndex).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(IntRowIndex).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets every row's Select flag to this box's state and sets ChkAll to match. Checking selects
    ''' and shows all rows. Unchecking clears every selection, and with nothing selected ChkAll
    ''' leaves all rows visible.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For intRowIndex As Integer = 0 To dgvDetails.Rows.Count - 1
                With dgvDetails
                    .Rows(intRowIndex).Cells("Select").Value = chkShowAll.Checked
                End With
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkrestrict_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkrestrict.CheckedChanged
        Try
            ' Any toggle counts as an edit, including clearForm's reset, which is why callers of
            ' clearForm reset mblnDirty afterwards.
            Me.mblnDirty = clsData.Modified.Modified
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Functions & Sub"

    ''' <summary>
    ''' Adds each dgResult row's Debit and Credit onto the values passed in, so callers must zero
    ''' them first. For example, rows with Debit 120.5 / Credit empty and Debit empty / Credit 120.5
    ''' give 120.5 and 120.5. An empty grid sets both to zero.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        With Me.dgResult
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    TotalDebit += clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                    TotalCredit += clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0
                TotalCredit = 0
            End If
        End With
    End Sub

#End Region

#Region "ClearForm"
    ''' <summary>
    ''' Resets only the header controls and form state; callers reset the grid themselves with
    ''' gf_dgvInitialize. Blanking sBatchName makes the next name typed be treated as a fresh batch.
    ''' </summary>
    Private Sub clearForm()
        Me.cboBatch.Text = ""
        Me.txtAggregate.Text = ""
        Me.chkrestrict.Checked = False
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
    End Sub
#End Region

#Region "Aggregate Code 2"
    Private Sub txtAggregate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged
        Me.objError.Clear()
        ' Any change, including one made in code, marks the form Modified, so code that sets this
        ' text resets the flag afterwards.
        mblnDirty = clsData.Modified.Modified
    End Sub
#End Region
End Class
