' A Windows Forms screen that keeps a named batch of grid rows, each naming a file, and runs an
' import or an export over the rows the user has ticked. Data access, validation and file work all
' go through the pclsAutomationIntercoOffset helper; the form itself decides when to call it and
' keeps the screen state in step. Changing the batch name in cboBatch_Validated loads a batch, and
' it first asks to save if mblnDirty shows unsaved edits. sBatchName holds the last accepted name
' and blnCopy marks a copy in progress. Long actions start BackgroundProcessBar on a background
' thread while the work itself runs on the UI thread, and the loading indicator is switched off in
' Finally.
Imports FMergeBusiness
Imports RalviRel
Public Class Trx_Automation_Interco_Offset
#Region "Form Declaration"
    ''' <summary>
    ''' Helper that every load, save, validate, import and export call goes through.
    ''' </summary>
    Private pclsAutomationIntercoOffset As New clsAutomationIntercoOffset
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-edit flag. Edit handlers set it to IsChanged, and load, save or a successful
    ''' retrieve reset it to NoChanged; gf_CloseForm and gf_NavigateRecord read it to decide whether
    ''' to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Read only in dgvDetails_CellEnter. It is False while Load initializes the grid, so entering
    ''' a FileName cell during setup does not open the file dialog.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set by Copy. While True, cboBatch_Validated rejects a batch name that already exists instead
    ''' of loading it; clearForm resets it.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated. It lets an unchanged name skip revalidation,
    ''' and the combo is set back to it when the user cancels.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As Microsoft.VisualBasic.MsgBoxResult
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds GetName().Name, the simple assembly name without version, used together with Me.Name
    ''' when loading and saving the default folder.
    ''' </summary>
    Private currentAssemblyFullName As String = ""
#End Region

#Region "Form Level Event"
    Private Sub Trx_Automation_Interco_Offset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is taken out at startup, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        With pclsAutomationIntercoOffset
            .gf_IntializeForm(cboPeriod, lblPeriod, False, cboExportOption, cboImportOption)
            .gf_IntializeForm(cboBatch, Me.Name)
            dgvDetails.Visible = True
            .gf_dgvInitialize(dgvDetails, 0)
            rdnImport.Checked = True
            ' Called directly after ticking rdnImport so the option label and the visible option
            ' combo match import mode from the start.
            rdnExport_CheckedChanged(Nothing, Nothing)
            ChkAll.Checked = True
        End With
        'Load default directory from settings
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        ' The text box below shows whatever sConsoleDefaultDir holds after this call.
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        txtImportLocation.Text = sConsoleDefaultDir

        'Setting control status
        blnCopy = False
        ' From here on, entering a FileName cell may open the file dialog. mblnDirty is reset
        ' because setting the text box and options above raises TextChanged handlers that mark the
        ' form as changed.
        blnDirty = True
        mblnDirty = clsData.Modified.NoChanged
        ' The form closes straight after loading when the view check for this screen fails.
        If clsData.gf_ValidateAllowViewForm("BacthImExIntercoTrnx", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' When gf_CloseForm answers Yes, the save-and-close path runs, so closing saves only if
        ' validation and the save both succeed.
        If clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    ''' <summary>
    ''' Delete needs a batch name. gf_RetrieveDeleteRecord returns a mode; 0 stops here, and any
    ''' other value is passed to gf_DeleteTrans for the confirmation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        'Check if record is locked from update by other user
        Dim intMode As Integer
        intMode = pclsAutomationIntercoOffset.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)
        If intMode = 0 Then
            Exit Sub
        End If

        Dim objForm_Thread As Threading.Thread
        Dim lngCount As Integer
        objForm_Thread = Nothing
        ' The progress thread is marked IsBackground so it cannot keep the process alive. The
        ' delete itself runs on the UI thread.
        objForm_Thread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objForm_Thread.Priority = Threading.ThreadPriority.Highest
        objForm_Thread.IsBackground = True
        objForm_Thread.Start()
        Try
            With pclsAutomationIntercoOffset
                If .gf_ValidateUserSecurities(False, "BacthImExIntercoTrnx") Then
                    If clsData.gf_DeleteTrans(intMode) = DialogResult.Yes Then
                        ' After confirmation, the Select cell of every row is set to False before
                        ' gf_SaveRecord is called for the batch. On success the form is reset as
                        ' for a new batch.
                        For lngCount = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(lngCount).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails, 0)
                            mblnDirty = clsData.Modified.NoChanged
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            ' Runs whether or not the delete went ahead: restores the cursor, lets pending
            ' messages run and stops the loading indicator.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If pclsAutomationIntercoOffset.gf_ValidateBatchProcessUserSecurities() = False Then
            Exit Sub
        End If
        ' The form stays disabled while rows are processed so the grid cannot be edited mid-run.
        ' Both the ThreadAbortException handler and Finally enable it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim i As Integer
        Dim objForm_Thread As Threading.Thread
        objForm_Thread = Nothing
        objForm_Thread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objForm_Thread.Priority = Threading.ThreadPriority.Highest
        objForm_Thread.IsBackground = True
        objForm_Thread.Start()
        Try
            With dgvDetails
                ' Gives the grid a current cell on the first visible row; rows can be hidden when
                ' ChkAll is unchecked, so row 0 is not always usable.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Clears the error text, status, progress and colour of every row so the grid
                    ' shows only the results of this run.
                    For i = 0 To .RowCount - 1
                        .Rows(i).Cells(1).ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With
            ' Hides unticked rows when at least one row is ticked, leaving only the rows about to
            ' be processed. The direct call covers the case where ChkAll was already False and no
            ' CheckedChanged event fires.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the user's scroll position.
            ' SetBack_UserChoose_first_VerticalScrollRowIndex_Display restores it after the loop
            ' and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            With pclsAutomationIntercoOffset
                If rdnImport.Checked = True Then
                    ' Import: after gf_Validate passes with "Import", each ticked row is scrolled
                    ' into view and the form is repainted before gf_ImportIntercoOffsetTrans gets
                    ' the row index i.
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Import") Then
                        Application.DoEvents()
                        For i = 0 To dgvDetails.Rows.Count - 1
                            If dgvDetails.Rows(i).Cells("Select").Value Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                Application.DoEvents()
                                Me.BringToFront()
                                Application.DoEvents()
                                Me.Refresh()
                                Application.DoEvents()
                                .gf_ImportIntercoOffsetTrans(dgvDetails, cboPeriod, txtImportLocation.Text, i, chkAllowReimport, Me.Name, cboImportOption)
                            End If
                        Next
                        ' One-second pause after the import loop, before the scroll position is
                        ' restored and the form is enabled.
                        System.Threading.Thread.Sleep(1000)
                    End If
                End If

                If rdnExport.Checked = True Then
                    ' rdnImport is also passed on the export path; the last argument, "Export",
                    ' selects the export checks.
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Export") Then
                        For i = 0 To dgvDetails.Rows.Count - 1
                            If dgvDetails.Rows(i).Cells("Select").Value Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                Application.DoEvents()
                                ' Progress for a row goes 0, then 50 before the call, then 50 + 50
                                ' = 100 on success. A failed row stays at 50 with a yellow status.
                                dgvDetails.Rows(i).Cells("Progress").Value = 0
                                dgvDetails.Rows(i).Cells("Status").Value = "Export Interco Balance/Transaction data template"
                                dgvDetails.Rows(i).Cells("Progress").Value = 50
                                Dim strErrMsg As String = ""
                                If .gf_ExportTemplate(dgvDetails, cboPeriod, txtImportLocation.Text, i, cboExportOption, Me.Name, chkAllowReimport, strErrMsg) Then
                                    dgvDetails.Rows(i).Cells("FileName").ErrorText = ""
                                    dgvDetails.Rows(i).Cells("Status").Value = "Export completed"
                                    dgvDetails.Rows(i).Cells("Progress").Value = dgvDetails.Rows(i).Cells("Progress").Value + 50
                                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                Else
                                    ' An empty message from gf_ExportTemplate falls back to the
                                    ' "file is opened" text.
                                    If strErrMsg = "" Then
                                        strErrMsg = "Export template excel file failed - File is opened. Please close it."
                                    End If
                                    dgvDetails.Rows(i).Cells("Status").Value = strErrMsg
                                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Repeats the restore steps so that a run that ends early still leaves the form
            ' usable.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsAutomationIntercoOffset
                ' Save and close: security check with True, screen validation with "Save", then
                ' gf_SaveRecord under the current batch name. The form closes only when the save
                ' returns True; otherwise it stays open.
                If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") = True Then
                    'Validate screen 
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) = True Then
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
            With pclsAutomationIntercoOffset
                ' Same checks and save as Save and Close, but on success the form is cleared, the
                ' grid is reinitialized and mblnDirty is reset for a new batch.
                If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") = True Then
                    'Validate screen 
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) = True Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails, 0)
                            mblnDirty = clsData.Modified.NoChanged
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
            With pclsAutomationIntercoOffset
                If .gf_ValidateBatchProcessUserSecurities() = False Then
                    Exit Sub
                End If
                ' After a Yes, the grid rows stay but the batch name and sBatchName are cleared.
                ' The next name typed is then treated as a new batch, and cboBatch_Validated
                ' rejects names that already exist.
                If .gf_ValidateCopy(dgvDetails) Then
                    Dim response As DialogResult
                    response = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If response = DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.NoChanged
                        sBatchName = ""
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
#End Region

#Region "Databinding Event"
    Private Sub cboOption_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImportOption.DataCompleteBinding, cboExportOption.DataCompleteBinding
        ' Hides ParameterID and RowNo in the lookup grid of both the import and export option
        ' combos.
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Which period columns the lookup shows depends on pgTransactionYearType: "Year",
            ' "Quarter", or any other value for periods.
            If pclsAutomationIntercoOffset.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsAutomationIntercoOffset.pgTransactionYearType = "Quarter" Then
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
#End Region

#Region "Control Declaration"
    Private Sub cboBatch_Validated(sender As Object, e As System.EventArgs) Handles cboBatch.Validated
        Dim blnRetrieve, blnRetrieveSuccess, blnSaveSuccess As Boolean
        Dim sTemp As String
        Dim dlgResult As DialogResult
        ' An empty name, or the name already loaded, needs no work.
        If cboBatch.Text = "" Then
            Exit Sub
        ElseIf cboBatch.Text = sBatchName Then
            Exit Sub
        End If
        Try
            sTemp = ""
            With pclsAutomationIntercoOffset

                ' With nothing unsaved, the code goes straight to retrieving the new name.
                If mblnDirty = clsData.Modified.NoChanged Then
                    blnSaveSuccess = True
                Else
                    ' There are unsaved edits on a batch that was already loaded. Outside a copy
                    ' the user is asked about saving; during a copy, no prompt is shown and the
                    ' new name is checked directly.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnRetrieve = True
                            blnSaveSuccess = False
                        Else
                            blnRetrieve = False
                            blnSaveSuccess = True
                        End If
                    Else
                        ' Unsaved edits but no previous batch name. The result of this call
                        ' decides the path: True leads to the save prompt, or during a copy
                        ' straight to the existence check below; False leaves blnSaveSuccess
                        ' False.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnRetrieveSuccess, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnRetrieve = True
                            Else
                                blnSaveSuccess = True
                            End If
                        Else
                            blnRetrieve = False
                        End If
                    End If

                    ' The combo is switched back to the old name so that validation and the save
                    ' act on the previous batch; sTemp keeps the new name. Yes saves sBatchName
                    ' and then moves to sTemp, No discards the edits and moves on, and Cancel
                    ' stays on the old name. If Yes fails to validate or save, the old name stays.
                    If blnRetrieve Then
                        sTemp = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") = True Then
                                'Validate screen 
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") Then
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) = True Then
                                        cboBatch.Text = sTemp
                                        blnSaveSuccess = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnSaveSuccess = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = sTemp
                            blnSaveSuccess = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnSaveSuccess = False
                        End If
                    End If
                End If

                ' Example: sBatchName "A" has unsaved edits, the user types "B" and answers No, so
                ' the combo shows "B" and B is retrieved here.
                If blnSaveSuccess Then
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnRetrieveSuccess, chkShowAll, True) Then
                        ' Outside a copy, the grid is hidden with layout suspended while it is
                        ' filled by the call with False. blnRetrieveSuccess then decides whether
                        ' the loaded batch counts as unchanged.
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnRetrieveSuccess, chkShowAll, False)

                            If blnRetrieveSuccess Then
                                mblnDirty = clsData.Modified.NoChanged
                            Else
                                mblnDirty = clsData.Modified.IsChanged
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' During a copy an existing name cannot be reused, so the combo is
                            ' cleared and the user must enter another name.
                            dlgResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' The name was not found, so it is a new batch and the form counts as
                        ' changed.
                        If cboBatch.Text.Trim() <> sBatchName Then
                            mblnDirty = clsData.Modified.IsChanged
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim() <> "" Then
                        mblnDirty = clsData.Modified.IsChanged
                    End If
                End If

                ' Records the accepted name. It becomes "" after a rejected copy name, and the
                ' next browse starts again from the text box folder.
                FolderBrowserDialog.SelectedPath = ""
                sBatchName = cboBatch.Text
            End With

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub
    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Value changes raised while no cell is selected do not mark the form as changed.
        If dgvDetails.SelectedCells.Count <= 0 Then
            Exit Sub
        End If
        mblnDirty = clsData.Modified.IsChanged
    End Sub

    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        ' Only in import mode: entering a FileName cell opens a file dialog in the import folder,
        ' prefilled with the cell's current value. Only the file name, without its folder, is
        ' written back to the current cell.
        If rdnImport.Checked = True Then
            With dgvDetails
                Select Case .Columns(e.ColumnIndex).Name
                    Case "FileName"
                        If blnDirty = False Then Exit Sub
                        If txtImportLocation.Text = "" Then Exit Sub
                        With OpenFileDialog
                            .InitialDirectory = txtImportLocation.Text
                            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                            .DefaultExt = "xls"
                            .FilterIndex = 1
                            .RestoreDirectory = False
                            ' A string comparison with "" that is True for any non-empty value.
                            If dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                                .FileName = dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                            End If
                            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                dgvDetails.Select()
                                dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(.FileName)
                            End If
                        End With
                End Select
            End With
        End If
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        With FolderBrowserDialog
            ' The starting folder is the previous selection if there is one. Otherwise it is the
            ' text box path when that folder exists, and the saved default folder in every other
            ' case.
            If .SelectedPath = "" Then
                If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                    If System.IO.Directory.Exists(txtImportLocation.Text) Then
                        .SelectedPath = txtImportLocation.Text
                    Else
                        .SelectedPath = sConsoleDefaultDir
                    End If
                Else
                    .SelectedPath = sConsoleDefaultDir
                End If
            Else
                ' Keeps the last chosen folder. clearForm and cboBatch_Validated set SelectedPath
                ' to "", which sends the next browse back to the text box path.
                .SelectedPath = .SelectedPath
            End If
        End With
        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' control_TextChanged also handles this event and marks the form as changed even when the
        ' text is empty.
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.IsChanged
        End If
    End Sub


    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            ' Ticks or unticks Select on every row and sets ChkAll to match. Through
            ' chkAll_CheckedChanged, checking shows all rows; unchecking leaves no row ticked, so
            ' nothing gets hidden. Any exception is ignored.
            For i = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.IsChanged
        Catch ex As Exception

        End Try
    End Sub


    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim i As Integer
        Dim blnFound As Boolean
        Try
            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            ' Checked shows every row. Unchecked hides unticked rows, but only when at least one
            ' row is ticked, so this handler never hides all rows.
            If ChkAll.Checked Then
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next

            Else
                ' The current cell is cleared first because DataGridView cannot hide the row that
                ' holds the current cell.
                dgvDetails.CurrentCell = Nothing
                For i = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnFound = True
                        Exit For
                    End If
                Next

                If blnFound Then
                    For i = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(i).Cells("Select").Value = False Then
                            dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Puts the form back into new-batch state: empty name, folder reloaded from settings, all rows
    ''' shown and both option combos set to ParameterID "1".
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()

        'Load default directory from settings
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        txtImportLocation.Text = sConsoleDefaultDir

        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        cboImportOption.ReturnID("1", "ParameterID")
        cboExportOption.ReturnID("1", "ParameterID")

    End Sub

    ''' <summary>
    ''' Any change to the folder or either option clears validation marks and counts as an unsaved
    ''' edit.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged, cboImportOption.TextChanged, cboExportOption.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.IsChanged
    End Sub

    Private Sub rdnExport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        ' Swaps the option label and which option combo is visible; btnAISelect is shown only in
        ' import mode.
        If rdnExport.Checked = False Then
            lblExportOption.Text = "Import Option"
            cboExportOption.Visible = False
            cboImportOption.Visible = True
            btnAISelect.Visible = True
        Else
            lblExportOption.Text = "Export Option"
            cboExportOption.Visible = True
            cboImportOption.Visible = False
            btnAISelect.Visible = False
        End If
    End Sub

    Private Sub btnAISelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsAutomationIntercoOffset.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub
#End Region


    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' This gf_Validate overload checks only the location box. After it passes, the folder is
        ' stored as the default and also becomes the in-memory fallback used by Browse.
        If pclsAutomationIntercoOffset.gf_Validate(objError, txtImportLocation) Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If

    End Sub
End Class
