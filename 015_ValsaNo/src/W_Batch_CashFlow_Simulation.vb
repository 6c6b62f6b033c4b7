' Windows Forms screen for keeping a named batch of entity rows and running cash flow simulation
' processing over the ticked rows. Every data call goes through pclsBatchCashFlowSimulation: the
' form sets up the lookups and grid on load, loads or saves a batch when the batch name is
' validated, and saves or clears on the toolbar buttons. Process works through each ticked grid
' row in turn. For each one it checks for a template, processes the data, validates the result,
' writes the report and adds an audit trail entry, showing progress and status in that row. The
' shared state is mblnDirty (unsaved changes), sBatchName (the batch on screen) and blnCopy (copy
' mode). Together these decide whether to prompt, load or reject when the batch name changes.
Option Explicit On
Imports FMergeBusiness.clsData

Public Class W_Batch_CashFlow_Simulation
    ''' <summary>
    ''' Business object behind every lookup, grid set-up, retrieve, save, validate, process and
    ''' report call on this form.
    ''' </summary>
    Dim pclsBatchCashFlowSimulation As New clsBatchCashFlowSimulation
    ''' <summary>
    ''' Used only at load to fill the level lookup.
    ''' </summary>
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Folder picker kept as a field so its SelectedPath carries over between Browse clicks. Batch
    ''' validation and clearForm set the path back to empty, so the next Browse starts from the text
    ''' box or the default folder instead.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Shared error provider that the validation calls mark. It is cleared whenever the batch name
    ''' or any option changes.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-changes flag. Option, grid and show-all edits set it to Modified, and a load or
    ''' successful save sets it back to NotModified. gf_CloseForm and gf_NavigateRecord receive it
    ''' to decide whether to ask about saving.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' True once Copy is confirmed. While it is set, cboBatch_Validated rejects a name that
    ''' gf_RetrieveRecord finds instead of loading it, so the copied rows go under a new name.
    ''' clearForm resets it.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Name of the batch on screen. cboBatch_Validated compares the typed name with it to skip
    ''' reloading, and restores it to the combo when navigation is cancelled or refused.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Yes/No/Cancel answer from gf_NavigateRecord, read straight after the call.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Default folder, keyed by form name and assembly name. Browse and clearForm fall back to it,
    ''' and Set Default Dir updates it.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Assembly name used with the form name as the key for saving the default folder. It is set at
    ''' load and reused by btnSetDefaultDir_Click.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

#Region "Form Load"
    ''' <summary>
    ''' When the form closes, the grid is left with at least one row. Any error here is ignored.
    ''' </summary>
    Private Sub W_Batch_CashFlow_Simulation_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            With Me.dgvDetails
                If .Rows.Count = 0 Then
                    .Rows.Add()

                End If
            End With

        Catch ex As Exception


        End Try
    End Sub
#Region "Form Level"
    ''' <summary>
    ''' Load order matters: the combos and grid columns are set up before the check boxes are given
    ''' their defaults. ChkAll's handler returns at once while the grid has no rows.
    ''' </summary>
    Private Sub W_Batch_CashFlow_Simulation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is taken out of the tab control, and nothing on this form adds it back.
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        pclsBatchCashFlowSimulation.gf_IntializeForm(Me.cboEntity, Me.cboPeriod, Me.cboBatch, Me.lblPeriod, Me.cboMethod)
        pclsProfitLoss.gf_IntializeForm(Me.cboLevel)
        Me.dgvDetails.Visible = True

        pclsBatchCashFlowSimulation.gf_dgvInitialize(Me.dgvDetails)

        'access defined default directory
        Me.ChkAll.Checked = True

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' Reads the saved default folder for this form and assembly into sConsoleDefaultDir, which
        ' the location text box then shows.
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        Me.txtImportLocation.Text = sConsoleDefaultDir

        ' The report options get their defaults here. mblnDirty is reset last because these
        ' assignments, and the location text above, fire obj_TextChanged, which marks the form as
        ' modified.
        Me.chkHideVariance.Checked = True
        Me.chkHideSubEntityNoData.Checked = True
        Me.chkExcludeErrorTrackingWS.Checked = False
        blnCopy = False
        mblnDirty = FMergeBusiness.clsData.Modified.NotModified
    End Sub

    ''' <summary>
    ''' The access check runs once the form is visible. A user group without view rights for
    ''' "CFSimulation" has the form closed at once.
    ''' </summary>
    Private Sub W_Batch_CashFlow_Simulation_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.cboBatch.Focus()
        If gf_ValidateAllowViewForm("CFSimulation", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region
#End Region

#Region "Toolbar Button"

    ''' <summary>
    ''' If gf_CloseForm returns Yes for the current dirty state, the save-and-close path runs. That
    ''' path closes the form only when security, validation and saving all succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm(Me, mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Delete works by unticking every row and saving the batch through gf_SaveRecord, then
    ''' clearing the form. An empty batch name, or a message code of 0 from gf_RetrieveDeleteRecord,
    ''' ends the handler before the busy indicator starts.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intMsgCode As Integer
        Dim objThread As Threading.Thread
        If cboBatch.Text = "" Then Exit Sub
        intMsgCode = pclsBatchCashFlowSimulation.gf_RetrieveDeleteRecord(Me.cboBatch.Text)

        If intMsgCode = 0 Then Exit Sub
        objThread = Nothing 'Initialise the thread as not running
        ' BackgroundProcessBar runs on its own background thread so the loading indicator keeps
        ' moving while the UI thread works. IsBackground means the thread does not keep the
        ' process alive. The Finally block stops the indicator by setting LoadingCircle1.Active to
        ' False.
        objThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objThread.Priority = Threading.ThreadPriority.Highest
        objThread.IsBackground = True
        objThread.Start()

        Try
            With pclsBatchCashFlowSimulation
                ' Nothing is changed unless the security check passes and gf_DeleteTrans returns
                ' Yes for the message code.
                If .gf_ValidateUserSecurities(False) = True Then
                    If gf_DeleteTrans(intMsgCode) = Windows.Forms.DialogResult.Yes Then
                        Dim index As Integer
                        ' Every row's Select cell is set to False before the save, so the saved
                        ' batch has no ticked rows.
                        For index = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(index).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                              Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                              Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkHideVariance, Me.Name, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS) = True Then


                            ' After a successful save the form goes back to its defaults and the
                            ' grid is rebuilt. The dirty flag is reset last because clearForm's
                            ' changes mark the form as modified.
                            Call clearForm()
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                        End If

                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception is passed to the shared error handler, and the Finally block still
            ' runs.
            gclsError.gf_ErrorHandler(ex)

        Finally
            ' Runs on every exit, including a failed security check or a declined confirmation, so
            ' the wait cursor and loading circle never stay on.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try


    End Sub

    ''' <summary>
    ''' Only users not limited to view-only can process. The whole run happens on the UI thread with
    ''' the form disabled, and Application.DoEvents lets the grid repaint between steps.
    ''' BringToFront keeps the form above the loading indicator shown by BackgroundProcessBar.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If gf_ValidateViewOnlyForm("CFSimulation", UserGroupId) = True Then
            'User is allow for process record 
            Me.Enabled = False
            Me.BringToFront()
            Me.Refresh()
            Dim objThread As Threading.Thread
            Dim lngCnt As Integer
            Dim strEntityCode As String
            Dim bytEntityType As Boolean
            Dim sError As String = ""

            Dim DS As DataSet
            Dim blnSuccess As Boolean
            Dim blnTemplate As Boolean

            Dim FiscalYear As String
            Dim FiscalPeriod As String

            objThread = Nothing 'Initialise the thread as not running
            objThread = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            objThread.Priority = Threading.ThreadPriority.Highest
            objThread.IsBackground = True
            objThread.Start()

            Try

                ' Clears the status text, progress and colour left by the previous run on every
                ' row.
                With dgvDetails
                    For lngCnt = 0 To .Rows.Count - 1
                        .Rows(lngCnt).Cells("Status").Value = ""
                        .Rows(lngCnt).Cells("Progress").Value = 0
                        .Rows(lngCnt).Cells("Status").Style.BackColor = Color.White
                    Next
                End With

                ' Unticking ChkAll hides the unticked rows whenever at least one row is ticked, so
                ' only the rows to be processed stay in view. The handler is also called directly
                ' because no CheckedChanged event fires if ChkAll was already unticked.
                ChkAll.Checked = False


                chkAll_CheckedChanged(Nothing, Nothing)
                ' Records the first row the user had on screen, so SetBack can restore the scroll
                ' position after the loop and again in Finally.
                dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

                ' Form-level validation in "Process" mode. If it fails, no row is processed, but
                ' Finally still re-enables the form.
                If pclsBatchCashFlowSimulation.gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboPeriod, Me.cboLevel, Me.cboMethod, "Process") = True Then

                    With dgvDetails
                        For lngCnt = 0 To .Rows.Count - 1
                            ' A row is processed only when its Select cell converts to True.
                            If CBool(.Rows(lngCnt).Cells("Select").Value) Then

                                Me.BringToFront()
                                ' Scrolls the grid so the row being processed is on screen.
                                .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(lngCnt)
                                'Get Revelant Information
                                strEntityCode = CStr(.Rows(lngCnt).Cells("Entity").Tag)
                                ' The entity code is kept in the Entity cell's Tag. It is selected
                                ' in cboEntity by Fin_Entity_Main_Code because gf_ProcessData is
                                ' passed the combo, not the row.
                                Me.cboEntity.ReturnID(strEntityCode, "Fin_Entity_Main_Code")
                                ' An Etype of "1" gives True; any other value, including empty,
                                ' gives False.
                                If .Rows(lngCnt).Cells("Etype").Value = "1" Then
                                    bytEntityType = True
                                Else
                                    bytEntityType = False
                                End If
                                ' A new DataSet, success flag and error text for each row, so one
                                ' row's result cannot carry over into the next.
                                DS = New DataSet
                                blnSuccess = True
                                sError = ""

                                Me.BringToFront()
                                .Rows(lngCnt).Cells("Status").Value = "Processing..."
                                ' Progress for a successful row: 25 here, 30 once a template is
                                ' found, 75 after data processing, then set to 100 when the row is
                                ' marked Completed.
                                .Rows(lngCnt).Cells("Progress").Value += 25
                                Application.DoEvents()
                                Me.BringToFront()

                                'Start process the record 
                                blnTemplate = False
                                ' When no template is found, the row goes to the last Else:
                                ' progress is set to 0 and the status shows "No cash flow template
                                ' detected".
                                blnTemplate = pclsBatchCashFlowSimulation.gf_IsGotCashFlowTemplate(strEntityCode, bytEntityType)
                                If blnTemplate Then 'tick data process
                                    Me.BringToFront()
                                    .Rows(lngCnt).Cells("Status").Value = "Processing..."
                                    .Rows(lngCnt).Cells("Progress").Value += 5
                                    Application.DoEvents()
                                    Me.BringToFront()

                                    ' The next steps depend on what DS, blnSuccess and sError hold
                                    ' after this call.
                                    pclsBatchCashFlowSimulation.gf_ProcessData(Me.cboEntity, bytEntityType, Me.cboPeriod, Me.chkIntercoCF1, Me.chkIntercoCF2, Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, DS, blnSuccess, sError, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS)

                                    Me.BringToFront()
                                    .Rows(lngCnt).Cells("Progress").Value += 45
                                    Application.DoEvents()
                                    Me.BringToFront()

                                    ' On failure the progress goes back to 0. The status shows the
                                    ' returned error text, or a general message if none came back,
                                    ' on a yellow background.
                                    If blnSuccess = False Then
                                        .Rows(lngCnt).Cells("Progress").Value = 0
                                        If sError = "" Then sError = "Error occur while process process cash flow simulation data"
                                        .Rows(lngCnt).Cells("Status").Value = sError
                                        .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        Me.BringToFront()

                                    Else
                                        'start validate data
                                        sError = ""
                                        ' A second gf_Validate overload checks the DataSet just
                                        ' produced, and its outcome is read from blnSuccess and
                                        ' sError.
                                        pclsBatchCashFlowSimulation.gf_Validate(DS, blnSuccess, sError)
                                        Me.BringToFront()
                                        Application.DoEvents()
                                        Me.BringToFront()
                                        If blnSuccess Then

                                            sError = ""
                                            ' The report is given the grid and the row index, plus
                                            ' the location text passed through IsDBStrNull, the
                                            ' period and the hide-variance and exclude options.
                                            pclsBatchCashFlowSimulation.gf_ProcessReport(Me.dgvDetails, DS, lngCnt, FMergeBusiness.clsExtended.IsDBStrNull(Me.txtImportLocation.Text), Me.cboPeriod, blnSuccess, sError, Me.chkHideVariance, Me.chkExcludeErrorTrackingWS)
                                            Me.BringToFront()
                                            Application.DoEvents()
                                            Me.BringToFront()
                                            If blnSuccess = False Then

                                                .Rows(lngCnt).Cells("Progress").Value = 0
                                                If sError = "" Then sError = "Error occur while process process cash flow simulation data"
                                                .Rows(lngCnt).Cells("Status").Value = sError
                                                .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                Application.DoEvents()
                                                Me.BringToFront()

                                            Else

                                                FiscalYear = ""
                                                FiscalPeriod = ""
                                                ' Splits the selected Fin_Period_Code into a fiscal
                                                ' year and a period for the audit trail entry.
                                                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(Me.cboPeriod.Text("Fin_Period_Code"), FiscalYear, FiscalPeriod)


                                                'Audit Trail
                                                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", Me.cboEntity.Text, "", "", FiscalYear, FiscalPeriod, "", "Process Report", False, "") = False Then
                                                    ' If the audit insert fails, the handler exits in
                                                    ' the middle of the loop and the remaining rows stay
                                                    ' unprocessed. Finally still restores the cursor,
                                                    ' scroll position and enabled state.
                                                    blnSuccess = False
                                                    Exit Sub
                                                End If

                                                'Success
                                                If blnSuccess Then
                                                    Me.Activate()

                                                    ' Only a row whose status still reads
                                                    ' "Processing..." is marked Completed at 100. If
                                                    ' gf_ProcessReport left other text in the Status
                                                    ' cell, that text is kept and only the background
                                                    ' turns yellow.
                                                    If .Rows(lngCnt).Cells("Status").Value = "Processing..." Then
                                                        .Rows(lngCnt).Cells("Status").Value = "Completed"
                                                        .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LimeGreen
                                                        .Rows(lngCnt).Cells("Progress").Value = 100
                                                    Else
                                                        .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                                    End If

                                                    Me.BringToFront()
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                    Me.Activate()
                                                Else
                                                    .Rows(lngCnt).Cells("Progress").Value = 0
                                                    If sError = "" Then sError = "Error occur while process process cash flow simulation data"
                                                    .Rows(lngCnt).Cells("Status").Value = sError
                                                    .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                    Application.DoEvents()
                                                    Me.BringToFront()

                                                End If
                                            End If
                                        Else
                                            ' When the DataSet fails validation, the fallback
                                            ' message is "Error occur while process data" instead
                                            ' of the processing message.
                                            .Rows(lngCnt).Cells("Progress").Value = 0
                                            If sError = "" Then sError = "Error occur while process data"


                                            .Rows(lngCnt).Cells("Status").Value = sError
                                            .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                            Application.DoEvents()
                                            Me.BringToFront()

                                        End If
                                    End If
                                Else
                                    .Rows(lngCnt).Cells("Progress").Value = 0
                                    If sError = "" Then sError = "No cash flow template detected"
                                    .Rows(lngCnt).Cells("Status").Value = sError
                                    .Rows(lngCnt).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    Me.BringToFront()

                                End If
                            End If
                        Next
                        ' Returns the grid to the scroll position recorded before the loop.
                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End With
                End If

                ' Pauses for one second after the last row before the form is re-enabled.
                Threading.Thread.Sleep(1000)

                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Catch ex As Threading.ThreadAbortException
                ' ResetAbort stops the abort from being raised again at the end of this Catch.
                ' Other exception types are not caught here and propagate after Finally runs.
                Threading.Thread.ResetAbort()
                Threading.Thread.Sleep(1000)
                SplashFrom.LoadingCircle1.Active = False

                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
            Finally
                'Tick All Back
                Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()

            End Try
        End If

    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsBatchCashFlowSimulation
                ' Save and close: security, then "Save"-mode validation, then the save. The form
                ' closes only when all three succeed, and exceptions go to the shared error
                ' handler.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboPeriod, Me.cboLevel, Me.cboMethod, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                                   Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                                   Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkHideVariance, Me.Name, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS) = True Then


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
            With pclsBatchCashFlowSimulation
                ' Same checks and save as Save and close. On success the form is cleared and the
                ' grid rebuilt, and the dirty flag is reset last.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboPeriod, Me.cboLevel, Me.cboMethod, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                                   Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                                   Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkHideVariance, Me.Name, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS) = True Then


                            Call clearForm()
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try
    End Sub

    'Only Copy Dataset Structure
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsBatchCashFlowSimulation
                ' Copy keeps the grid rows and options but blanks the batch name and sets blnCopy.
                ' The next name entered must then be a new one for the rows to be kept.
                If .gf_ValidateBatchProcessUserSecurities() Then
                    'copy record 
                    If .gf_ValidateCopy(dgvDetails) Then
                        ' Asks for confirmation using the "Copy" message key, and only a Yes
                        ' answer switches to copy mode.
                        If gclsError.gf_ErrorHandler("Copy", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            ' Blanking the name does not load anything, because cboBatch_Validated
                            ' exits on empty text. Clearing sBatchName makes the next name count
                            ' as a change from no batch.
                            cboBatch.Text = ""
                            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        Finally

        End Try
    End Sub
#End Region

#Region "Navigation Look Up button"
    ''' <summary>
    ''' Hides the code columns in the entity lookup grid and relabels the description as "Entity
    ''' Name".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The columns shown depend on pgTransactionCashFlowYearType. "Year" shows FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsBatchCashFlowSimulation.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105


            ElseIf pclsBatchCashFlowSimulation.pgTransactionCashFlowYearType = "Quarter" Then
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
    ''' Shared by the level and method lookups. The sender is cast to get its grid, and both get the
    ''' "Detail Level" header.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding, cboMethod.DataCompleteBinding
        Dim objLookup As DrateTix.FMerge_LookUpDGV
        objLookup = CType(sender, DrateTix.FMerge_LookUpDGV)
        With objLookup.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "Batch"
    ''' <summary>
    ''' Runs when the batch name loses focus with new text. It first decides two things: blnTranx,
    ''' whether to ask about unsaved changes, and blnExist, whether to try loading the typed name.
    ''' It then prompts and loads in that order. Empty text, or text equal to sBatchName, does
    ''' nothing.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then
            Exit Sub
        Else
            If cboBatch.Text = sBatchName Then Exit Sub
            Try
                Dim strOldValue As String = ""
                With pclsBatchCashFlowSimulation
                    Dim blnTranx As Boolean
                    Dim blnExist As Boolean
                    Dim blnSuccess As Boolean


                    ' With no unsaved changes, the typed name goes straight to the load step.
                    If mblnDirty = FMergeBusiness.clsData.Modified.NotModified Then
                        blnExist = True
                    Else
                        If sBatchName <> "" Then
                            ' If the form is modified and a batch is already on screen, normal
                            ' mode asks about saving first. Copy mode skips the question and goes
                            ' to the load step, where an existing name is rejected.
                            If blnCopy = False Then
                                blnTranx = True
                                blnExist = False
                            Else
                                blnTranx = False
                                blnExist = True
                            End If
                        Else
                            ' If the form is modified and no batch is on screen, gf_RetrieveRecord
                            ' is called first. A True result leads to the save question in normal
                            ' mode, or to the load step in copy mode. A False result means no
                            ' question and no load.
                            If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                               Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                               Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkExcludeAll, Me.ChkAll, Me.chkHideVariance, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS, blnSuccess, Me.chkShowAll, True) = True Then
                                If blnCopy = False Then
                                    blnTranx = True
                                Else
                                    blnExist = True
                                End If
                            Else
                                blnTranx = False
                            End If
                        End If
                    End If

                    If blnTranx = True Then
                        ' The combo is set back to the old name for the prompt, so a Yes saves the
                        ' pending changes under the batch they belong to.
                        strOldValue = Me.cboBatch.Text
                        Me.cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)

                        ' On Yes: security check, "Save" validation and save. Only after a
                        ' successful save is the typed name restored and loaded. A failure along
                        ' the way leaves the old name in the combo.
                        If lngMessage = MsgBoxResult.Yes Then

                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.cboPeriod, Me.cboLevel, Me.cboMethod, "Save") Then
                                    If .gf_SaveRecord(Me.dgvDetails, Me.cboBatch.Text, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                               Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                               Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkHideVariance, Me.Name, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS) = True Then

                                        cboBatch.Text = strOldValue
                                        blnExist = True
                                    End If
                                End If

                            Else
                                ' If the security check fails, the old name stays and nothing is
                                ' loaded.
                                Me.cboBatch.Text = sBatchName
                                blnExist = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            ' On No the pending changes are dropped and the typed name is loaded.
                            cboBatch.Text = strOldValue
                            blnExist = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            ' On Cancel the old name is restored and nothing is loaded.
                            Me.cboBatch.Text = sBatchName
                            blnExist = False
                        End If
                    End If

                    If blnExist = True Then
                        ' The first gf_RetrieveRecord call, with a last argument of True, decides
                        ' the branch by its return value.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                                  Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                                  Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkExcludeAll, Me.ChkAll, Me.chkHideVariance, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS, blnSuccess, Me.chkShowAll, True) = True Then

                            If blnCopy = False Then
                                ' The real load uses False as the last argument. The grid is
                                ' hidden with its layout suspended while it fills, and blnSuccess
                                ' then decides the dirty flag.
                                Me.dgvDetails.Visible = False
                                Me.dgvDetails.SuspendLayout()

                                .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.chkIntercoCF1, Me.chkIntercoCF2, _
                                  Me.chkIntercoCF3, Me.chkIntercoCF4, Me.chkIntercoCF5, Me.chkIntercoCF6, _
                                  Me.chkIntercoCF7, Me.chkIntercoCF8, Me.chkIntercoCF9, Me.chkExcludeAll, Me.ChkAll, Me.chkHideVariance, Me.chkHideSubEntityNoData, Me.cboMethod, Me.cboLevel, Me.chkExcludeErrorTrackingWS, blnSuccess, Me.chkShowAll, False)
                                If blnSuccess = False Then
                                    mblnDirty = FMergeBusiness.clsData.Modified.Modified
                                Else
                                    mblnDirty = FMergeBusiness.clsData.Modified.NotModified
                                End If
                                Me.dgvDetails.ResumeLayout()
                                Me.dgvDetails.Visible = True
                            Else
                                ' In copy mode a True result is reported with the ExistBatchName
                                ' message and the name is cleared, so the copied rows cannot be
                                ' saved under it.
                                Dim msg As DialogResult = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Me.cboBatch.Text = ""
                            End If
                        Else
                            ' A name gf_RetrieveRecord returns False for is treated as new, and
                            ' the form is marked as modified when the name differs from the
                            ' previous one.
                            If cboBatch.Text.Trim <> sBatchName Then
                                mblnDirty = FMergeBusiness.clsData.Modified.Modified
                            End If
                        End If
                    Else
                        If cboBatch.Text.Trim <> "" Then
                            mblnDirty = FMergeBusiness.clsData.Modified.Modified
                        End If
                    End If
                End With
                ' Whatever path was taken, the picker path is reset and the current text becomes
                ' the batch on screen for the next comparison.
                form.SelectedPath = ""
                Me.sBatchName = cboBatch.Text
            Finally
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()

            End Try
        End If
    End Sub
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Any edit to the batch name clears the validation marks.
        objError.Clear()


    End Sub
#End Region

#Region "DGV"
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' Edits in any column except Progress and Status mark the form as modified, so
                    ' the status updates written during Process never count as unsaved changes. At
                    ' least one selected cell is required.
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = FMergeBusiness.clsData.Modified.Modified
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Other Control"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        'folder dialog
        FMergeBusiness.clsExtended.CheckFolderExists(sConsoleDefaultDir)
        form.RootFolder = System.Environment.SpecialFolder.Desktop
        ' Starting folder: the previous selection if there is one. Otherwise the location text,
        ' when it names an existing directory. Otherwise the default folder.
        If form.SelectedPath = "" Then

            If FMergeBusiness.clsExtended.IsDBStrNull(Me.txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(Me.txtImportLocation.Text) Then
                    form.SelectedPath = Me.txtImportLocation.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = sConsoleDefaultDir
            End If

        Else
            form.SelectedPath = form.SelectedPath
        End If

        ' Only OK copies the chosen folder into the location text, which fires obj_TextChanged and
        ' marks the form as modified.
        If form.ShowDialog() = DialogResult.OK Then
            Me.txtImportLocation.Text = form.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Ticks or unticks every row to match chkShowAll, then sets ChkAll the same way. When all rows
    ''' are unticked and ChkAll is unchecked, no row is hidden because none is ticked. The form is
    ''' marked as modified, and errors are ignored.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim index As Integer
            With Me.dgvDetails
                For index = 0 To .Rows.Count - 1
                    .Rows(index).Cells("Select").Value = Me.chkShowAll.Checked
                Next
            End With
            If Me.chkShowAll.Checked Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If
            mblnDirty = FMergeBusiness.clsData.Modified.Modified

            Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked hides the unticked rows, but only when at least one row
    ''' is ticked, so the grid never becomes fully hidden. For example, with four rows and only row
    ''' 2 ticked, unchecking hides rows 0, 1 and 3.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub

            Dim index As Integer
            Dim blnAllCheck As Boolean

            If Me.ChkAll.Checked Then
                With Me.dgvDetails
                    For index = 0 To .Rows.Count - 1
                        .Rows(index).Visible = True
                    Next
                End With
            Else

                With Me.dgvDetails
                    ' Clears the current cell before any row is hidden, so no hidden row keeps the
                    ' current cell.
                    .CurrentCell = Nothing
                    For index = 0 To .RowCount - 1
                        If .Rows(index).Cells("Select").Value = True Then
                            blnAllCheck = True
                            Exit For
                        End If
                    Next
                    If blnAllCheck = True Then
                        For index = 0 To .RowCount - 1
                            If .Rows(index).Cells("Select").Value = False Then
                                .Rows(index).Visible = False

                            End If

                        Next
                    End If

                End With
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Puts every input back to the load-time defaults and leaves copy mode. It does not reset
    ''' mblnDirty; callers reset it afterwards because these assignments fire obj_TextChanged.
    ''' </summary>
    Private Sub clearForm()
        Me.form.SelectedPath = ""
        Me.cboBatch.Text = ""
        Me.cboBatch.Focus()
        cboLevel.ReturnID("4", "ParameterID")
        cboMethod.ReturnID("100", "ParameterID")
        Me.chkShowAll.Checked = False
        Me.chkExcludeAll.Checked = False
        ' Unticks all nine interco boxes and re-enables them, in case exclude-all had disabled
        ' them.
        Call gs_ClearIntercoChkBox()
        Me.ChkAll.Checked = True
        Me.sBatchName = ""
        blnCopy = False
        Dim strCurrentAssemblyFullName As String
        strCurrentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' Reloads the saved default folder, so a folder set earlier in this session through Set
        ' Default Dir is picked up.
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, strCurrentAssemblyFullName)
        Me.txtImportLocation.Text = sConsoleDefaultDir

        Me.chkHideVariance.Checked = True
        Me.chkHideSubEntityNoData.Checked = True
        Me.chkExcludeErrorTrackingWS.Checked = False


    End Sub


    ''' <summary>
    ''' Shared handler for the option boxes, the location text and the method and level combos. Any
    ''' change clears the validation marks and marks the form as modified.
    ''' </summary>
    Private Sub obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntercoCF6.CheckedChanged, chkIntercoCF5.CheckedChanged, chkIntercoCF4.CheckedChanged, chkIntercoCF3.CheckedChanged, chkIntercoCF2.CheckedChanged, chkIntercoCF1.CheckedChanged, chkIntercoCF8.CheckedChanged, chkIntercoCF7.CheckedChanged, chkIntercoCF9.CheckedChanged, txtImportLocation.TextChanged, chkHideVariance.CheckedChanged, chkHideSubEntityNoData.CheckedChanged, chkExcludeErrorTrackingWS.CheckedChanged, cboMethod.TextChanged, cboLevel.TextChanged
        Me.objError.Clear()
        mblnDirty = FMergeBusiness.clsData.Modified.Modified
    End Sub

    Private Sub chkExcludeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeAll.CheckedChanged
        Try
            ' Exclude-all ticks and disables all nine interco boxes. Unticking it clears and
            ' re-enables them all, so individual choices made before are not brought back.
            If Me.chkExcludeAll.Checked Then
                Me.chkIntercoCF1.Checked = True
                Me.chkIntercoCF2.Checked = True
                Me.chkIntercoCF3.Checked = True
                Me.chkIntercoCF4.Checked = True
                Me.chkIntercoCF5.Checked = True
                Me.chkIntercoCF6.Checked = True
                Me.chkIntercoCF7.Checked = True
                Me.chkIntercoCF8.Checked = True
                Me.chkIntercoCF9.Checked = True

                Me.chkIntercoCF1.Enabled = False
                Me.chkIntercoCF2.Enabled = False
                Me.chkIntercoCF3.Enabled = False
                Me.chkIntercoCF4.Enabled = False
                Me.chkIntercoCF5.Enabled = False
                Me.chkIntercoCF6.Enabled = False
                Me.chkIntercoCF7.Enabled = False
                Me.chkIntercoCF8.Enabled = False
                Me.chkIntercoCF9.Enabled = False
            Else
                Call gs_ClearIntercoChkBox()

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Used by clearForm and by the exclude-all handler to tick off and re-enable all nine boxes.
    ''' </summary>
    Private Sub gs_ClearIntercoChkBox()
        Me.chkIntercoCF1.Checked = False
        Me.chkIntercoCF2.Checked = False
        Me.chkIntercoCF3.Checked = False
        Me.chkIntercoCF4.Checked = False
        Me.chkIntercoCF5.Checked = False
        Me.chkIntercoCF6.Checked = False
        Me.chkIntercoCF7.Checked = False
        Me.chkIntercoCF8.Checked = False
        Me.chkIntercoCF9.Checked = False

        Me.chkIntercoCF1.Enabled = True
        Me.chkIntercoCF2.Enabled = True
        Me.chkIntercoCF3.Enabled = True
        Me.chkIntercoCF4.Enabled = True
        Me.chkIntercoCF5.Enabled = True
        Me.chkIntercoCF6.Enabled = True
        Me.chkIntercoCF7.Enabled = True
        Me.chkIntercoCF8.Enabled = True
        Me.chkIntercoCF9.Enabled = True
    End Sub
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The location is saved as this form's default only after it passes validation.
        ' sConsoleDefaultDir is updated too, so Browse uses the new folder at once.
        If pclsBatchCashFlowSimulation.gf_Validate(objError, txtImportLocation) Then
            gf_SetDefaultDir(Me.txtImportLocation.Text, Me.Name, currentAssemblyFullName)

            sConsoleDefaultDir = Me.txtImportLocation.Text
        End If
    End Sub
End Class
