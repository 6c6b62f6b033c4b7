' Drives a form that picks a batch for an NTFS status report, edits its detail rows in a grid, and
' saves, deletes, copies or processes it through the helper object held in
' pclsRptBatchNTFSRptStatus. Choosing a batch in cboBatch passes through cboBatch_Validated, which
' may first offer to save pending edits on the previous batch before loading the new one. The
' form-level flags mblnDirty, sBatchName, blnCopy, bIsLoadForm and bCellIsChange are shared by the
' event handlers and decide whether a prompt appears, whether a load happens and whether grid
' rules run. Processing validates the batch, builds a data set and writes the report, stepping a
' progress bar whose maximum is 5.
Imports DralaNorBusiness
Public Class Rpt_BatchNTFS_RptStatus
    ''' <summary>
    ''' Helper that every load, validate, save, delete and report step goes through; the form only
    ''' passes controls and values to it.
    ''' </summary>
    Dim pclsRptBatchNTFSRptStatus As New clsRptBatchNTFSRptStatus
    ''' <summary>
    ''' Receives validation messages from gf_Validate and is cleared whenever the file-name options
    ''' change.
    ''' </summary>
    Dim objError As New ErrorProvider
    Dim blnDirty As Boolean, blnCopy As Boolean
    ''' <summary>
    ''' One folder dialog reused by every Browse click, so it starts from the folder last chosen
    ''' unless the text box names an existing folder.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Name of the batch last loaded or validated; cboBatch_Validated compares the combo text
    ''' against it to skip repeat validation and to know which batch unsaved edits belong to.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Modified state read by the close and navigation prompts; most edit handlers set it to Dirty,
    ''' and successful saves, loads and resets set it back to NoModified.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' True while the grid is being initialised, so CellValueChanged does not arm the All/Pack
    ''' rules for values set by code.
    ''' </summary>
    Dim bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged for columns 8 to 10 and consumed by CellEndEdit, so those rules run
    ''' once per real change.
    ''' </summary>
    Dim bCellIsChange As Boolean = False
    ''' <summary>
    ''' Starts the BackgroundProcessBar thread before the slow initialisation, then fills the combos
    ''' and grid through the helper. The checkbox assignments fire CheckedChanged handlers that mark
    ''' the form Dirty, so mblnDirty is reset only after them.
    ''' </summary>
    Private Sub Rpt_BatchNTFS_RptStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim thrdRFVisitor As System.Threading.Thread
        thrdRFVisitor = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrdRFVisitor.Priority = Threading.ThreadPriority.Highest
        thrdRFVisitor.IsBackground = True
        thrdRFVisitor.Start()
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        Me.dgvDetails.Visible = True

        With pclsRptBatchNTFSRptStatus
            .gf_IntializeForm(Me.cboEntity, Me.cboGroup, Me.cboPeriod, Me.cboBatch, Me.lblPeriod)
            .gf_dgvInitialize(Me.dgvDetails, 2)
        End With
        Me.ProgressBarRpt.Maximum = 5
        Me.chkAllowReimport.Checked = True
        Me.ChkAll.Checked = True
        Me.chkDefaultName.Checked = True
        bIsLoadForm = False
        blnDirty = True
        blnCopy = False
        mblnDirty = False
        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs after the form is visible, so a user without view rights sees the form briefly before
    ''' it closes.
    ''' </summary>
    Private Sub Rpt_BatchNTFS_RptStatus_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        cboBatch.Focus()
        If clsData.gf_ValidateAllowViewForm("NTFSRpt", clsData.UserGroupId) = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' Shapes the period lookup grid for whichever period level cboPeriod returns, hiding code
    ''' columns and relabelling the visible one.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            Select Case cboPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Only promotes a modified state to Dirty; when the form is NoModified, choosing a period
    ''' leaves it NoModified.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text <> "" Then
            If mblnDirty <> clsData.Modified.NoModified Then
                mblnDirty = clsData.Modified.Dirty
            Else
                mblnDirty = clsData.Modified.NoModified
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to the batch now typed in cboBatch. With no pending edits it goes straight to
    ''' Retrieve. Otherwise it asks through gf_NavigateRecord whether to save the previous batch.
    ''' Example: B1 loaded and edited, user types B2 outside copy mode; the text is set back to B1
    ''' for the prompt, No puts B2 back and loads it, and sBatchName becomes B2.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnEnabled As Boolean, blnRetrieve As Boolean, blnVisibleChk As Boolean
        Dim sBatchDesc As String = ""

        ' Leaves without any action while the grid has exactly 8 columns, and when the text is
        ' empty or still names the batch already handled.
        If Me.dgvDetails.Columns.Count = 8 Then Exit Sub
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            With pclsRptBatchNTFSRptStatus
                ' Nothing unsaved, so no prompt is needed and the new batch can be retrieved at
                ' once.
                If mblnDirty = clsData.Modified.NoModified Then
                    blnRetrieve = True
                    GoTo Retrieve
                End If
                ' A batch was already loaded: outside copy mode its edits may need saving, so the
                ' prompt is armed; in copy mode the new name is checked without a prompt.
                If sBatchName <> "" Then
                    If blnCopy = False Then
                        blnEnabled = True
                        blnRetrieve = False
                    Else
                        blnEnabled = False
                        blnRetrieve = True
                    End If
                Else
                    ' First batch of the session: the check call with True as last argument
                    ' decides whether to prompt; when it returns False neither the prompt nor the
                    ' retrieve runs.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                        Me.cboBatch, Me.ChkAll, Me.chkAllowReimport, blnVisibleChk, Me.chkShowAll, True) = True Then
                        If blnCopy = False Then blnEnabled = True Else blnRetrieve = True
                    Else
                        blnEnabled = False
                    End If
                End If

                ' The combo is set back to the previous batch while the prompt and save run, and
                ' sBatchDesc keeps the new name so it can be put back afterwards.
                If blnEnabled = True Then
                    sBatchDesc = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                    If lngMessage = MsgBoxResult.Yes Then

                        ' Yes saves the previous batch under sBatchName. If validation or the save
                        ' fails, the combo stays on the previous batch and blnRetrieve keeps its
                        ' earlier value.
                        If .gf_ValidateUserSecurities(True) Then
                            If .gf_Validate(Me.objError, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                                Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.btnBrowse, "Save") Then
                                If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.txtFileName, Me.chkDefaultName, _
                                                  sBatchName, Me.Name) Then
                                    Me.cboBatch.Text = sBatchDesc
                                    blnRetrieve = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnRetrieve = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = sBatchDesc
                        blnRetrieve = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        blnRetrieve = False
                    End If
                End If
Retrieve:
                ' The call with True acts as a check. Outside copy mode a True result leads to the
                ' full load with False as last argument. In copy mode a True result is treated as
                ' a name already in use, so it is rejected and the combo cleared.
                If blnRetrieve = True Then
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                        Me.cboBatch, Me.ChkAll, Me.chkAllowReimport, blnVisibleChk, Me.chkShowAll, True) = True Then
                        If blnCopy = False Then
                            ' Layout is suspended while the rows are filled so the grid redraws
                            ' once.
                            Me.dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                                               Me.cboBatch, Me.ChkAll, Me.chkAllowReimport, blnVisibleChk, Me.chkShowAll, False)
                            ' blnVisibleChk as left by the load decides whether the freshly loaded
                            ' batch counts as unmodified or already Dirty.
                            If blnVisibleChk Then
                                mblnDirty = clsData.Modified.NoModified
                            Else
                                mblnDirty = clsData.Modified.Dirty
                            End If
                            Me.dgvDetails.ResumeLayout()
                            Me.dgvDetails.Visible = True
                        Else
                            Dim lngMessage As DialogResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", _
                                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.cboBatch.Text = ""
                        End If
                    Else
                        ' The check failed for a name different from the previous one, which is
                        ' treated as a new batch that still needs saving.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Dirty
                        End If
                    End If
                Else
                    ' No retrieve took place; any non-empty name left in the combo counts as an
                    ' unsaved change.
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Dirty
                    End If
                End If
                ' Recorded in every path that reaches here, so validating the same text again
                ' exits at the top; after Cancel it is the previous name again.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            ' Pumps pending messages so the cursor change and any grid repaint show before control
            ' returns.
            Application.DoEvents()
        End Try
    End Sub
    ''' <summary>
    ''' Editing is refused when no cell is selected; otherwise the helper prepares the lookup for
    ''' the column being edited.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsRptBatchNTFSRptStatus.gf_DatagridLookupColumn(Me.dgvDetails, e.ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the All and Pack checkboxes of a row mutually exclusive. Checking All clears Pack and
    ''' locks Pack and NTFSPack in beige; checking Pack locks All and opens NTFSPack; unchecking
    ''' either unlocks the other, and unchecking Pack also clears and locks NTFSPack. Only columns 8
    ''' to 10 are considered, and only after CellValueChanged set bCellIsChange.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                ' Any earlier validation error on the selected cell is cleared once editing ends.
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 8 Or e.ColumnIndex = 9 Or e.ColumnIndex = 10 Then
                    If bCellIsChange = True Then
                        If e.ColumnIndex = .Columns.Item("All").Index Then
                            If .Rows(e.RowIndex).Cells("All").Value = True Then
                                .Rows(e.RowIndex).Cells("Pack").Value = False
                                .Rows(e.RowIndex).Cells("Pack").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Pack").Style.BackColor = Color.Beige
                                .Rows(e.RowIndex).Cells("NTFSPack").Value = ""
                                .Rows(e.RowIndex).Cells("NTFSPack").Tag = ""
                                .Rows(e.RowIndex).Cells("NTFSPack").ReadOnly = True
                                .Rows(e.RowIndex).Cells("NTFSPack").Style.BackColor = Color.Beige
                            Else
                                .Rows(e.RowIndex).Cells("Pack").ReadOnly = False
                                .Rows(e.RowIndex).Cells("Pack").Style.BackColor = Color.White
                            End If
                        End If

                        If e.ColumnIndex = Me.dgvDetails.Columns.Item("Pack").Index Then
                            If .Rows(e.RowIndex).Cells("Pack").Value = True Then
                                .Rows(e.RowIndex).Cells("All").ReadOnly = True
                                .Rows(e.RowIndex).Cells("All").Style.BackColor = Color.Beige

                                .Rows(e.RowIndex).Cells("NTFSPack").ReadOnly = False
                                .Rows(e.RowIndex).Cells("NTFSPack").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("All").ReadOnly = False
                                .Rows(e.RowIndex).Cells("All").Style.BackColor = Color.White
                                .Rows(e.RowIndex).Cells("NTFSPack").Value = ""
                                .Rows(e.RowIndex).Cells("NTFSPack").Tag = ""
                                .Rows(e.RowIndex).Cells("NTFSPack").ReadOnly = True
                                .Rows(e.RowIndex).Cells("NTFSPack").Style.BackColor = Color.Beige
                            End If
                        End If
                        ' Resetting the flag stops CellLeave, which calls this same handler, from
                        ' applying the rules a second time for one change.
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reuses the end-edit logic so a checkbox change is handled when the user leaves the cell even
    ''' without a separate end-edit event.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Any cell change marks the form Dirty, including changes made during initialisation, which is
    ''' why Load and the reset paths set mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = clsData.Modified.Dirty
        With Me.dgvDetails
            If bIsLoadForm = False Then
                Dim Selection As DataGridViewSelectedCellCollection = .SelectedCells
                If e.ColumnIndex = 8 Or e.ColumnIndex = 9 Or e.ColumnIndex = 10 Then bCellIsChange = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' gf_CloseForm receives the modified state; a Yes answer runs the full save-and-close path, so
    ''' a failed validation or save keeps the form open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then Call tlbBsForm_SaveNClose_Click()
    End Sub
    ''' <summary>
    ''' Saves the batch named in the combo after the security and "Save" validation checks, and
    ''' closes only if the save reports success; any exception is shown in a message box.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsRptBatchNTFSRptStatus
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.objError, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                        Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.btnBrowse, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.txtFileName, Me.chkDefaultName, _
                                          Me.cboBatch.Text, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same checks and save as Save and Close, then clears the form for a new batch instead of
    ''' closing.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsRptBatchNTFSRptStatus
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.objError, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                        Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.btnBrowse, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.txtFileName, Me.chkDefaultName, _
                                          Me.cboBatch.Text, Me.Name) Then
                            ' The grid is reinitialised with bIsLoadForm set so value changes made
                            ' by code do not arm the All/Pack rules.
                            bIsLoadForm = True
                            .gf_dgvInitialize(Me.dgvDetails, 2)
                            clearForm()
                            bIsLoadForm = False
                            ' Set last because clearForm fires checkbox handlers that mark the
                            ' form Dirty.
                            mblnDirty = clsData.Modified.NoModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the chosen batch: gf_RetrieveDeleteRecord yields its transaction id, and 0 ends the
    ''' action before the progress thread starts.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngTranID As Integer
        Dim thrdRFVisitor As System.Threading.Thread

        If cboBatch.Text = "" Then Exit Sub
        lngTranID = pclsRptBatchNTFSRptStatus.gf_RetrieveDeleteRecord(cboBatch.Text)
        If lngTranID = 0 Then Exit Sub

        thrdRFVisitor = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrdRFVisitor.Priority = Threading.ThreadPriority.Highest
        thrdRFVisitor.IsBackground = True
        thrdRFVisitor.Start()
        Try
            With pclsRptBatchNTFSRptStatus
                If .gf_ValidateUserSecurities(False) Then
                    ' Once deletion is confirmed, every row's Select is cleared and the grid is
                    ' saved under the batch name before the form is reset.
                    If clsData.gf_DeleteTrans(lngTranID) = Windows.Forms.DialogResult.Yes Then
                        For i = 0 To dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.txtFileName, Me.chkDefaultName, _
                                          Me.cboBatch.Text, Me.Name) Then
                            bIsLoadForm = True
                            .gf_dgvInitialize(Me.dgvDetails, 2)
                            clearForm()
                            bIsLoadForm = False
                            mblnDirty = clsData.Modified.NoModified
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            ' The loading indicator is switched off in the Finally block, so it also stops after
            ' an error.
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Processes the batch into a report while the form is disabled, then re-enables it in every
    ''' path. Progress reaches 1 after validation, 2 after preparation and 4 after gs_ProcessData;
    ''' gs_ProcessReport is handed the bar for the rest of the maximum of 5, and the bar returns to
    ''' 0 at the end.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thrdRFVisitor As System.Threading.Thread
        Dim sPeriod As String, blnRecExists As Boolean, blnMsgError As Boolean
        Dim dsDatasource As DataSet
        Dim i As Integer

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        thrdRFVisitor = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrdRFVisitor.Priority = Threading.ThreadPriority.Highest
        thrdRFVisitor.IsBackground = True
        thrdRFVisitor.Start()
        Try
            ' Selects the Select cell of the first visible row; row 0 is tried first, then the
            ' loop takes the first visible one, and an empty grid is left as it is.
            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End With
            With pclsRptBatchNTFSRptStatus
                If .gf_ValidateBatchProcessUserSecurities Then
                    Me.ProgressBarRpt.Value = 0
                    If .gf_Validate(Me.objError, Me.txtImportLocation, Me.txtFileName, Me.chkDefaultName, _
                                    Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.btnBrowse, "Process") Then
                        ' The scroll position is saved before processing and restored after it,
                        ' and again in Finally.
                        Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
                        Me.ProgressBarRpt.Increment(1)
                        Application.DoEvents()
                        Me.BringToFront()

                        ' blnRecExists starts True and sPeriod empty; the helper calls below fill
                        ' them along with the data set.
                        sPeriod = "" : dsDatasource = New DataSet : blnRecExists = True : blnMsgError = False
                        .gf_IntializeForm(Me.dgvDetails, sPeriod)

                        Me.ProgressBarRpt.Increment(1)
                        Application.DoEvents()
                        .gs_ProcessData(Me.cboPeriod, sPeriod, dsDatasource, blnRecExists)
                        ' No data for the period stops processing with the ErrProcessRpt message.
                        If blnRecExists = True Then
                            Me.ProgressBarRpt.Increment(2)
                            Application.DoEvents()

                            .gs_ProcessReport(dsDatasource, Me.txtImportLocation.Text, Me.cboPeriod, Me.txtFileName, Me.chkAllowReimport, _
                                              blnRecExists, Me.ProgressBarRpt, blnMsgError)
                            If blnRecExists = True Then
                                Me.ProgressBarRpt.Value = 0
                            Else
                                ' The generic ErrProcessRpt message is shown only when blnMsgError
                                ' is still False after the report step.
                                If blnMsgError = False Then gclsError.gf_ErrorHandler("ErrProcessRpt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                Me.ProgressBarRpt.Value = 0
                            End If
                        Else
                            gclsError.gf_ErrorHandler("ErrProcessRpt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            Me.ProgressBarRpt.Value = 0
                        End If

                        Me.BringToFront()
                        Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront() : Me.Activate()
            ' Pauses one second before the form is enabled again.
            System.Threading.Thread.Sleep(1000)

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' ResetAbort cancels a pending thread abort so the rest of this handler and the
            ' Finally block can finish.
            If TypeOf ex Is System.Threading.ThreadAbortException Then System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Starts copy mode after the helper accepts the grid and the user confirms. The combo and
    ''' sBatchName are emptied and the form marked NoModified, so the next name typed goes straight
    ''' to Retrieve; there an existing name is rejected and a new one is marked Dirty with the
    ''' current rows kept for saving. Errors are ignored here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsRptBatchNTFSRptStatus
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(Me.dgvDetails) Then
                        Dim msg As DialogResult
                        msg = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If msg = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            Me.cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NoModified
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the folder dialog on the folder already typed when that folder exists, and changes the
    ''' location only on OK with a non-empty path.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        form.RootFolder = Environment.SpecialFolder.Desktop
        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If IO.Directory.Exists(txtImportLocation.Text) Then form.SelectedPath = txtImportLocation.Text
        End If
        If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then txtImportLocation.Text = form.SelectedPath
    End Sub

    ''' <summary>
    ''' Clearing the location does not mark the form Dirty, so clearForm emptying it leaves the
    ''' state unchanged.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.Dirty
        End If
    End Sub

    ''' <summary>
    ''' Sets Select on every row to match this box, then sets ChkAll to the same value, which runs
    ''' chkAll_CheckedChanged. Example: unchecking clears every Select, ChkAll turns off, no row is
    ''' selected, and all rows stay visible.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then Me.ChkAll.Checked = True Else Me.ChkAll.Checked = False
            mblnDirty = clsData.Modified.Dirty
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked hides rows whose Select is False, but only when at least
    ''' one row is selected, so the grid is never emptied.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnTranRowVisible As Boolean
        Try
            If Me.ChkAll.Checked = True Then
                For i = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds the current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For i = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnTranRowVisible = True
                        Exit For
                    End If
                Next i
                If blnTranRowVisible = True Then
                    For i = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(i).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Puts the form back to its state after Load for a new batch. Emptying sBatchName and blnCopy
    ''' means the next batch typed is treated as the first of the session and not as a copy.
    ''' </summary>
    Private Sub clearForm()
        Me.cboBatch.Text = ""
        Me.txtImportLocation.Text = ""
        Me.cboBatch.Focus()
        Me.chkAllowReimport.Checked = True
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        Me.txtFileName.Text = ""
        chkDefaultName.Checked = True
        Me.ProgressBarRpt.Value = 0
    End Sub
    ''' <summary>
    ''' Default naming disables and empties the file name box; unchecking enables it for a custom
    ''' name.
    ''' </summary>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Discards the keys " : ? | \ / &gt; . ' &lt; and * as they are typed, so none of them can be
    ''' keyed into the file name.
    ''' </summary>
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            objError.Clear()
            mblnDirty = clsData.Modified.Dirty
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
               Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or _
               Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or _
               Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
