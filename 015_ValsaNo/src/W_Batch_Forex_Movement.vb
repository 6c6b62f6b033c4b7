' Runs a Windows Forms screen that defines, saves and runs batches of exchange reserve movement
' processing, with one grid row per entity or group. When the batch name is validated, it is
' compared with the last accepted name, unsaved changes are offered for saving, and the batch's
' rows are loaded into dgvDetails through clsBatchForexMovement. The toolbar handlers save,
' delete, copy and process. Processing walks the selected rows and, for each one, validates,
' processes the data, builds the report and writes an audit entry, showing progress in the
' Progress and Status cells. Save, delete and copy first pass a security check, and the handlers
' share the state held in mblnDirty, sBatchName and blnCopy.
#Region "W_Batch_Forex_Movement"

#Region "Namespace"
Imports FMerge_Report.FastReport
Imports FMerge_Report.FastReportWrapper
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports System.Windows.Forms.Application
#End Region

Public Class W_Batch_Forex_Movement
#Region "Declaration"
    ''' <summary>
    ''' Holds the batch logic used throughout the form: initialisation, retrieval, validation,
    ''' saving, deletion and the per-row processing steps.
    ''' </summary>
    Private pclsBatchForexMovement As New clsBatchForexMovement
    ''' <summary>
    ''' Used only to open the lookup for grid column 5 when that cell starts editing.
    ''' </summary>
    Private pclsW_BatchMIForeignExchangeReserve As New clsW_BatchMIForeignExchangeReserve

    ''' <summary>
    ''' One folder dialog kept for the form's lifetime, so btnBrowse_Click sets its start folder
    ''' before each use.
    ''' </summary>
    Private form As New FolderBrowserDialog
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Modified flag. It is set to Yes by grid edits, location text changes and the Show All box,
    ''' and reset to No after a load, a save, a clear or a copy. gf_CloseForm and gf_NavigateRecord
    ''' use it to decide whether to prompt for saving.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' True after the user confirms a copy. It changes how cboBatch_Validated treats the next name:
    ''' an existing batch name is rejected instead of loaded, so the copied rows can be saved under
    ''' a new name.
    ''' </summary>
    Private blnCopy As Boolean

    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated. It lets repeated validation of the same text
    ''' return early, and it is the name restored when navigation is cancelled.
    ''' </summary>
    Private sBatchName As String = "" 'Combo Sumber check changed
    Private lngMessage As MsgBoxResult
#End Region

#Region "Method"
    Private Sub W_Batch_Forex_Movement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is taken out of the tab control at load time and never added back.
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsBatchForexMovement.gf_IntializeForm(cboEntity, cboPeriod, cboBatch, lblPeriod)

        'Delegate dgv
        pclsBatchForexMovement.gf_dgvInitialize(dgvDetails)

        ' Starts with every row visible. chkAll_CheckedChanged shows all rows when the box is
        ' checked and returns at once while the grid is empty.
        ChkAll.Checked = True

        blnCopy = False
        ' Reset last so that any handler fired while the controls were being filled does not leave
        ' the form marked as modified.
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub W_Batch_Forex_Movement_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        cboBatch.Focus()

        ' Closes the form as soon as it is shown if the user's group may not view it. Return stops
        ' any further work in the handler.
        If clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId, False) = False Then
            Me.Close()
            Return
        End If

    End Sub

#Region "Tool Bar"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' If the close prompt returns Yes, the form is saved and closed through the same path as
        ' the Save and Close button. Any other answer is left to gf_CloseForm.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click() 'Save and Close
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' i indexes grid rows. mblnDirtyX here is an Integer and holds the value returned by
        ' gf_RetrieveDeleteRecord, unlike the Boolean of the same name in cboBatch_Validated.
        Dim i As Integer
        Dim mblnDirtyX As Integer

        If cboBatch.Text = "" Then  'If no item is selected from the list, do nothing.    
            Return
        End If

        ' Zero means there is nothing to delete for this batch, so the handler leaves before
        ' starting the busy indicator. Any other value is passed to the delete confirmation.
        mblnDirtyX = pclsBatchForexMovement.gf_RetrieveDeleteRecord(cboBatch.Text)

        If mblnDirtyX = 0 Then
            Exit Sub
        End If

        Dim thb As System.Threading.Thread = Nothing
        ' BackgroundProcessBar runs on a separate background thread while this thread does the
        ' work. The Finally block turns the splash loading circle off again, whichever way the
        ' handler ends.
        thb = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thb.Priority = Threading.ThreadPriority.Highest
        thb.IsBackground = True
        thb.Start()

        Try
            With (pclsBatchForexMovement)

                If .gf_ValidateUserSecurities(False) = True Then

                    If clsData.gf_DeleteTrans(mblnDirtyX) = Windows.Forms.DialogResult.Yes Then

                        ' Clears Select on every row before gf_SaveRecord is called with the grid.
                        ' The save therefore receives the batch with no rows chosen.
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False

                        Next

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then
                            clearForm()
                            ' clearForm unchecks chkShowAll, which raises its handler and sets
                            ' mblnDirty to Yes. The flag is therefore reset to No after the clear
                            ' and the grid re-initialisation.
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = clsData.Modified.No
                        End If

                    End If

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Processing needs only the view-only check, not the user security check that saving
        ' needs.
        If clsData.gf_ValidateViewOnlyForm("ImportTBSubGrp", clsData.UserGroupId) = False Then
            Exit Sub
        End If

        ' The form is disabled for the whole run. The many Application.DoEvents calls below pump
        ' messages, and disabling stops those messages from turning into clicks or edits mid-run.
        ' Finally enables the form again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim thb As System.Threading.Thread = Nothing
        thb = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thb.Priority = Threading.ThreadPriority.Highest
        thb.IsBackground = True
        thb.Start()

        Try
            With (pclsBatchForexMovement)
                Dim i As Integer
                ' Clears the status, progress and colour left on every row by a previous run
                ' before any row is processed.
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Cells("Status").Value = ""
                    dgvDetails.Rows(i).Cells("Progress").Value = 0
                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.White
                Next

                ChkAll.Checked = False
                ' Called directly because setting Checked to False raises CheckedChanged only when
                ' the value changes. This call hides the unselected rows even if the box was
                ' already unchecked.
                chkAll_CheckedChanged(Nothing, Nothing)
                dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
                ' Validates the whole batch (name, location, period and row selection) once. If
                ' this fails, no row is processed.
                If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, "Process") = True Then
                    With dgvDetails
                        For i = 0 To .Rows.Count - 1
                            If CBool(.Rows(i).Cells("Select").Value) = True Then
                                Me.BringToFront()
                                ' Scrolls the grid so the row being processed stays in view. The
                                ' scroll position saved at the start is restored after the loop
                                ' and again in Finally.
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                Dim entity As String = .Rows(i).Cells("Entity").Tag

                                Dim blnIsGroup As Boolean = CBool(.Rows(i).Cells("IsGroup").Value)
                                chkIsGroup.Checked = blnIsGroup
                                ' The per-row calls receive cboEntity and chkIsGroup rather than
                                ' the row's values, so both controls are first pointed at this
                                ' row's entity code and group flag.
                                cboEntity.ReturnID(entity, "Fin_Entity_Main_Code")

                                Dim objDs As New DataSet
                                Dim blnSuccess As Boolean = True
                                Dim strErrMsg As String = ""

                                Me.BringToFront()
                                .Rows(i).Cells("Status").Value = "Processing..."
                                ' Progress builds up in steps for a row that succeeds: 0 at reset,
                                ' 30 here, 75 after gf_ProcessData, and 100 once the audit entry
                                ' is written. Any failure sets it back to 0.
                                .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 30
                                Application.DoEvents()
                                Me.BringToFront()

                                ' First check for the row. gf_Validate is passed the entity, group
                                ' flag and period, and it reports the result through blnSuccess
                                ' and strErrMsg instead of a return value.
                                pclsBatchForexMovement.gf_Validate(cboEntity, blnIsGroup, cboPeriod, blnSuccess, strErrMsg)

                                Me.BringToFront()
                                Application.DoEvents()
                                Me.BringToFront()

                                If blnSuccess = True Then

                                    ' Fills objDs with the row's movement data and may write to
                                    ' the row's cells, since the grid and row index are passed in.
                                    ' The result comes back through the same blnSuccess and
                                    ' strErrMsg pair.
                                    pclsBatchForexMovement.gf_ProcessData(cboEntity, blnIsGroup, cboPeriod, dgvDetails, i, objDs, blnSuccess, strErrMsg)


                                    Me.BringToFront()
                                    .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 45
                                    Application.DoEvents()
                                    Me.BringToFront()

                                    If blnSuccess = False Then
                                        .Rows(i).Cells("Progress").Value = 0

                                        ' If a step fails without giving a message, a default text
                                        ' is shown so the Status cell is never left blank on
                                        ' failure.
                                        If strErrMsg = "" Then
                                            strErrMsg = "Error occur while process exchange reserve movement data"
                                        End If

                                        .Rows(i).Cells("Status").Value = strErrMsg
                                        .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                        Application.DoEvents()
                                        Me.BringToFront()
                                    Else

                                        strErrMsg = ""
                                        ' A second gf_Validate overload checks the DataSet built
                                        ' by gf_ProcessData before the report is produced.
                                        ' strErrMsg is cleared first so an earlier message is not
                                        ' shown again.
                                        pclsBatchForexMovement.gf_Validate(objDs, blnIsGroup, blnSuccess, strErrMsg)
                                        Me.BringToFront()
                                        Application.DoEvents()
                                        Me.BringToFront()

                                        If blnSuccess = True Then

                                            strErrMsg = ""
                                            ' Produces the row's report into the import location,
                                            ' with a blank location passed as an empty string. The
                                            ' report step also receives the grid and row index.
                                            pclsBatchForexMovement.gf_ProcessReport(dgvDetails, objDs, i, blnIsGroup, clsExtended.IsDBStrNull(txtImportLocation.Text), cboPeriod, blnSuccess, strErrMsg)

                                            Me.BringToFront()
                                            Application.DoEvents()
                                            Me.BringToFront()

                                            If blnSuccess = False Then

                                                .Rows(i).Cells("Progress").Value = 0

                                                If strErrMsg = "" Then
                                                    strErrMsg = "Error occur while process Exchange Reserve Movement data"
                                                End If

                                                .Rows(i).Cells("Status").Value = strErrMsg
                                                .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                                Application.DoEvents()
                                                Me.BringToFront()


                                            Else
                                                Dim strYear As String = ""
                                                Dim strPeriod As String = ""
                                                Dim strType As String = ""
                                                ' Splits the period code into year and period for
                                                ' the audit entry. strType records whether the
                                                ' processed row was an entity or a group.
                                                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strPeriod)

                                                If blnIsGroup = False Then
                                                    strType = "Entity"
                                                Else
                                                    strType = "Group"
                                                End If

                                                ' If the audit insert fails, Return ends the whole
                                                ' handler. The remaining selected rows are not
                                                ' processed, and the Finally block restores the
                                                ' cursor, the scroll position and the enabled state.
                                                If clsExtended.gf_AuditTrialInsert(Me.Name, strType, "", "", "", "", "", "", cboEntity.Text, "", "", strYear, strPeriod, "", "Process Report", False, "") = False Then
                                                    blnSuccess = False
                                                    Return
                                                End If

                                                If blnSuccess = True Then
                                                    Me.Activate()
                                                    ' Only a row whose Status still reads
                                                    ' "Processing..." is marked Completed, in green at
                                                    ' 100. If an earlier step replaced that text, the
                                                    ' message is kept and shown in yellow.
                                                    If .Rows(i).Cells("Status").Value = "Processing..." Then
                                                        .Rows(i).Cells("Status").Value = "Completed"
                                                        .Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                                        .Rows(i).Cells("Progress").Value = 100
                                                    Else
                                                        .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                    End If

                                                    Me.BringToFront()
                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                    Me.Activate()
                                                Else
                                                    .Rows(i).Cells("Progress").Value = 0

                                                    If strErrMsg = "" Then
                                                        strErrMsg = "Error occur while process Exchange Reserve Movement data"
                                                    End If

                                                    .Rows(i).Cells("Status").Value = strErrMsg
                                                    .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                                    Application.DoEvents()
                                                    Me.BringToFront()
                                                End If

                                            End If

                                        Else
                                            .Rows(i).Cells("Progress").Value = 0
                                            If strErrMsg = "" Then
                                                strErrMsg = "Error occur while process data"
                                            End If
                                            .Rows(i).Cells("Status").Value = strErrMsg
                                            .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                            Application.DoEvents()
                                            Me.BringToFront()
                                        End If
                                    End If
                                Else
                                    .Rows(i).Cells("Progress").Value = 0
                                    If strErrMsg = "" Then
                                        strErrMsg = "Error occur while process Exchange Reserve Movement data"
                                    End If
                                    .Rows(i).Cells("Status").Value = strErrMsg
                                    .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                    Application.DoEvents()
                                    Me.BringToFront()
                                End If

                            End If
                        Next

                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

                    End With
                End If
            End With
            ' Pauses for one second after a normal run before the form is re-enabled. The same
            ' pause follows a thread abort.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort stops the ThreadAbortException from being raised again when the Catch
            ' block ends, so the form is re-enabled instead of the thread terminating.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally

            ' Runs on every exit, including the early Return after a failed audit insert, so the
            ' scroll position, cursor, loading circle and enabled state are always restored.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try
    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsBatchForexMovement

                ' The save runs only after the security check and the "Save" validation both pass.
                ' The form closes only when gf_SaveRecord returns True, so a failed save leaves it
                ' open with its data.
                If .gf_ValidateUserSecurities(True) = True Then


                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, "Save") = True Then

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then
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
            With pclsBatchForexMovement

                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, "Save") = True Then

                        ' After a successful save, the form is cleared for a new batch. Because
                        ' clearForm can mark the form modified through chkShowAll, the flag is
                        ' reset after the clear.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails)
                            mblnDirty = clsData.Modified.No
                        End If

                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally

        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsBatchForexMovement
                If .gf_ValidateBatchProcessUserSecurities Then

                    ' gf_ValidateCopy decides whether the grid holds something that can be copied.
                    ' Only then is the user asked to confirm.
                    If .gf_ValidateCopy(dgvDetails) = True Then

                        Dim resultDialog As DialogResult
                        resultDialog = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If resultDialog = DialogResult.Yes Then
                            ' The rows stay in the grid and only the batch name is cleared.
                            ' sBatchName is emptied too, so the next name the user types is not
                            ' skipped by the early return in cboBatch_Validated.
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.No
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
#Region "cboLookup"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Hides the key and row-number columns from the entity lookup and shows only the
            ' entity name under a friendlier header.
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup's columns depend on pgTransactionYearType: "Year" shows the fiscal
            ' year, "Quarter" shows the quarter, and any other value shows the fiscal period.
            If pclsBatchForexMovement.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsBatchForexMovement.pgTransactionYearType = "Quarter" Then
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

#Region " cboBatch"
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then
            Return
        End If

        ' If the name has not changed since it was last accepted, nothing is reloaded. This also
        ' stops the handler from reacting again when it sets cboBatch.Text itself.
        If cboBatch.Text = sBatchName Then
            Return
        End If

        Try

            Dim sScreenBatchName As String, mblnDirtyX As Boolean, blnNavigateSuccess As Boolean,
            blnSecurity As Boolean, blnShowAll As Boolean, resultDialog As DialogResult

            sScreenBatchName = "" 'Set Selection

            With pclsBatchForexMovement

                ' Chooses between loading at once and prompting. A clean form navigates directly.
                ' A dirty form with a previous name prompts unless a copy is pending. A dirty form
                ' with no previous name prompts only if gf_RetrieveRecord in check mode (last
                ' argument True) returns True and no copy is pending.
                If mblnDirty = clsData.Modified.No Then
                    blnNavigateSuccess = True

                ElseIf sBatchName <> "" Then
                    If blnCopy = False Then
                        mblnDirtyX = True
                        blnNavigateSuccess = False
                    Else
                        mblnDirtyX = False
                        blnNavigateSuccess = True
                    End If

                Else

                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnSecurity, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            mblnDirtyX = True
                        Else
                            blnNavigateSuccess = True
                        End If

                    Else
                        ' When the check returns False on a dirty form, neither flag is set, so
                        ' blnNavigateSuccess stays False and the else branch below keeps the form
                        ' marked as modified.
                        mblnDirtyX = False
                    End If


                End If

                If mblnDirtyX Then 'If record exist, change & click cancel from save prompt message to revert selection from list
                    ' The combo is switched back to the old name before the prompt, because
                    ' gf_Validate and gf_SaveRecord read the batch name from cboBatch. A Yes
                    ' answer therefore saves the pending changes under the old name before moving
                    ' to the new one.
                    sScreenBatchName = cboBatch.Text
                    cboBatch.Text = sBatchName

                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                    If lngMessage = MsgBoxResult.Yes Then
                        If .gf_ValidateUserSecurities(True) = True Then
                            ' If validation or saving fails after Yes, blnNavigateSuccess stays
                            ' False and the combo keeps the old name. The user's changes are not
                            ' lost.
                            If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, "Save") Then

                                If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) Then

                                    cboBatch.Text = sScreenBatchName  'Set Current item into the list
                                    blnNavigateSuccess = True

                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnNavigateSuccess = False
                        End If

                    ElseIf lngMessage = MsgBoxResult.No Then
                        ' No discards the pending changes and moves to the new name. Cancel
                        ' restores the old name and stays on the current data.
                        cboBatch.Text = sScreenBatchName
                        blnNavigateSuccess = True

                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        blnNavigateSuccess = False

                    End If
                End If

                If blnNavigateSuccess Then
                    ' A check-mode call (True) comes first. When it returns True and no copy is
                    ' pending, a second call with False loads the batch into the grid. The grid is
                    ' hidden and its layout suspended during the load, so it is not redrawn row by
                    ' row.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnSecurity, chkShowAll, True) = True Then

                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, blnSecurity, chkShowAll, False)

                            ' blnSecurity is filled by the load call. If it comes back False, the
                            ' loaded batch is marked modified straight away.
                            If blnSecurity = True Then
                                mblnDirty = clsData.Modified.No
                            Else
                                mblnDirty = clsData.Modified.Yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' During a copy, a name for which the check returns True is refused
                            ' with the ExistBatchName message and cleared. The copied rows then
                            ' wait for another name.
                            resultDialog = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "",
                              MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""

                        End If

                    Else
                        ' The check returned False, so nothing was loaded. A name that differs
                        ' from the last one marks the form modified, as happens when a copy is
                        ' given a new name.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Yes
                        End If
                    End If


                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If

                ' Recorded on every path, including reverts, so sBatchName always matches what the
                ' combo shows when the handler ends.
                sBatchName = cboBatch.Text  'Assign current batch name into variable 
            End With

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub
#End Region
#End Region
#Region "dgv"
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            ' Column 5 is addressed by index here and in CellEndEdit. Moving that column in the
            ' grid definition would change which cell gets the lookup and the number formatting.
            If e.ColumnIndex = 5 Then
                pclsW_BatchMIForeignExchangeReserve.gf_DatagridLookupColumnMIExchangeReserve(dgvDetails, e.ColumnIndex, e.RowIndex)

            End If
        End If
    End Sub
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .Rows.Count > 0 Then
                Select Case e.ColumnIndex
                    Case 5
                        ' Reformats the edited column 5 value as a number once editing ends. A
                        ' null value is first converted by IsDBNumberNull.
                        .Rows(e.RowIndex).Cells(5).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(5).Value))
                End Select
            End If
        End With
    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' Writes to Progress and Status by the process loop are not user edits, so
                    ' they do not mark the form modified. Other changes count only while cells are
                    ' selected.
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        form.RootFolder = System.Environment.SpecialFolder.Desktop
        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            Dim strPath As String = txtImportLocation.Text

            ' A stored location normally ends in the seven characters "\Export", which are
            ' appended after browsing. They are stripped so the dialog opens at the parent folder,
            ' for example "D:\Reports\Export" opens at "D:\Reports". The length test keeps a
            ' seven-character value from being cut to nothing.
            If strPath.Length > 7 Then
                Dim strCheckPath As String = strPath
                strCheckPath = strCheckPath.Substring(strCheckPath.Length - 7)

                If strCheckPath = "\Export" Then
                    strPath = strPath.Substring(0, txtImportLocation.Text.Length - 7)
                End If
            End If

            ' The stripped path is used as the starting folder only if it still exists. Otherwise
            ' the dialog opens at the desktop root or at the last path chosen.
            If System.IO.Directory.Exists(strPath) Then
                form.SelectedPath = strPath
            End If
        End If

        ' Cancel does not clear SelectedPath, so the field is rewritten only when the user
        ' confirms, and obj_TextChanged then marks the form dirty.
        If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
            txtImportLocation.Text = form.SelectedPath
            ' The chosen folder always gets "\Export" appended. For example, choosing "D:\Reports"
            ' stores "D:\Reports\Export", which the next browse strips off again.
            txtImportLocation.Text += "\Export"
        End If
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            For i = 0 To dgvDetails.Rows.Count - 1
                ' Ticks or unticks Select on every row to match the box. Setting ChkAll afterwards
                ' runs its handler, which shows every row when checked and otherwise filters by
                ' Select.
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            ' Set on both checking and unchecking, so even clearForm's reset of this box marks the
            ' form modified until the caller resets the flag.
            mblnDirty = clsData.Modified.Yes
        Catch ex As Exception

        End Try

    End Sub
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                Dim i As Integer
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else

                ' The current cell is cleared first because the DataGridView will not hide the row
                ' that holds the current cell.
                dgvDetails.CurrentCell = Nothing
                Dim iRowChoose As Boolean
                Dim i As Integer

                For i = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        iRowChoose = True
                        Exit For
                    End If
                Next

                ' Unselected rows are hidden only when at least one row is selected. With nothing
                ' selected, every row stays visible instead of the grid going blank.
                If iRowChoose = True Then
                    Dim j As Integer
                    For j = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(j).Cells("Select").Value = False Then
                            dgvDetails.Rows(j).Visible = False
                        End If
                    Next
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Custom"
    Private Sub clearForm()
        ' Clearing the combo text and sBatchName together means the next batch name entered goes
        ' through the full load path in cboBatch_Validated.
        cboBatch.Text = ""
        cboBatch.Focus()
        ' Setting chkShowAll to False unticks Select on all rows and marks the form modified
        ' through its handler. Callers reset mblnDirty after calling this method.
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        txtImportLocation.Text = ""

    End Sub
    Private Sub obj_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtImportLocation.TextChanged
        objError.Clear()
        ' Any change to the import location, including the path written by btnBrowse_Click, marks
        ' the form modified.
        mblnDirty = clsData.Modified.Yes

    End Sub
#End Region
End Class
#End Region
