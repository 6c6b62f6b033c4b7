' A Windows form that manages a named batch of entity rows in the grid dgvDetails. For each row
' marked Select it either exports a template workbook or imports a spreadsheet from the folder in
' txtImportLocation. Typing a batch name fires cboBatch_Validated, which loads the batch through
' pclsTrxRJESpecifyBalBatch. The toolbar buttons validate, save, delete, copy or process through
' that same helper. The handlers share mblnDirty (unsaved edits), sBatchName (the batch last
' accepted) and blnCopy (copy mode). Processing runs row by row on the UI thread, with
' Application.DoEvents keeping the grid repainting while BackgroundProcessBar runs on a separate
' background thread.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports System.Threading
Imports System.Windows.Forms.ToolTip
Imports DrateTix
Imports System.IO


Public Class Trx_RJE_SpecifyBal_Batch

    Inherits bsForm
    ''' <summary>
    ''' Helper that performs every lookup, validation, save, delete, import and export for this
    ''' form; its pgTransactionYearType also decides which period lookup columns are shown.
    ''' </summary>
    Private pclsTrxRJESpecifyBalBatch As New clsTrxRJESpecifyBalBatch
 
    ''' <summary>
    ''' Folder picker kept for the form's lifetime so its SelectedPath is remembered between Browse
    ''' clicks; clearForm and each accepted batch change blank it again.
    ''' </summary>
    Private form As New FolderBrowserDialog
    Private OpenDialog As New OpenFileDialog
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Modified.Yes while there are unsaved edits; grid edits outside Progress and Status, location
    ''' text changes and Show All set it, while a successful load, save or delete resets it.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' True after a confirmed Copy, so the next batch name typed is treated as the name for the
    ''' copied rows rather than as a batch to load.
    ''' </summary>
    Private blnCopy As Boolean

    ''' <summary>
    ''' Name of the batch currently shown; cboBatch_Validated compares against it to skip unchanged
    ''' names and restores it when the user cancels a switch.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Per-form default folder, read at Load and in clearForm and replaced by Set Default Dir;
    ''' Browse falls back to it.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Used together with Me.Name as the key under which the default folder is read and stored.
    ''' </summary>
    Private currentAssemblyFullName As String = ""
 
    ''' <summary>
    ''' Setting the location text and check boxes here raises handlers that mark the form dirty, so
    ''' mblnDirty is reset to No only as the last step.
    ''' </summary>
    Private Sub Trx_RJE_SpecifyBal_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsTrxRJESpecifyBalBatch.gf_IntializeForm(cboEntity, cboPeriod, cboBatch, lblPeriod)

        dgvDetails.Visible = True
        pclsTrxRJESpecifyBalBatch.gf_dgvInitialize(dgvDetails, 2)

        ChkAll.Checked = True

        chkDoNotValidateSpecifyBal.Checked = False
        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly.GetName.Name
        gf_LoadLocalSaveFormDefaultDir(Me.Name, Me.sConsoleDefaultDir, currentAssemblyFullName)
        Me.txtImportLocation.Text = sConsoleDefaultDir
        blnCopy = False
        rbtnImport.Checked = True

        mblnDirty = Modified.No
 
    End Sub

    ''' <summary>
    ''' The permission check runs once the form is visible; without view rights for "RJETranx" the
    ''' form closes straight away.
    ''' </summary>
    Private Sub Trx_RJE_SpecifyBal_Batch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        cboBatch.Focus()

        Dim gblnOk As Boolean
        gblnOk = gf_ValidateAllowViewForm("RJETranx", UserGroupId, False)
        If gblnOk = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' gf_CloseForm receives the dirty state; a Yes answer goes through Save and Close, which
    ''' closes only if security, validation and save all succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then Call tlbBsForm_SaveNClose_Click()
    End Sub

    ''' <summary>
    ''' Delete works by unticking Select on every row and saving the batch with the same
    ''' gf_SaveRecord call used by Save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngResponce As Integer

        ' Nothing can be deleted without a batch name.
        If cboBatch.Text = "" Then Exit Sub

        ' A response equal to Modified.No stops here, before any progress thread or wait cursor is
        ' started.
        lngResponce = pclsTrxRJESpecifyBalBatch.gf_RetrieveDeleteRecord(cboBatch.Text)

        If lngResponce = Modified.No Then
            Exit Sub
        End If

        ' The progress thread is a background thread, so it cannot keep the process alive; the
        ' Finally block turns off SplashFrom.LoadingCircle1 whether or not the delete succeeds.
        Dim t As System.Threading.Thread = Nothing
        t = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        t.Priority = ThreadPriority.Highest
        t.IsBackground = True
        t.Start()

        Try
            With pclsTrxRJESpecifyBalBatch
                If .gf_ValidateUserSecurities(False) = True Then
                    If gf_DeleteTrans(lngResponce) = DialogResult.Yes Then
                        For intCntr = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(intCntr).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then

                            ' The form and grid are reset only after a successful save; a failed
                            ' save leaves the unticked rows on screen.
                            clearForm()
                            pclsTrxRJESpecifyBalBatch.gf_dgvInitialize(dgvDetails, 2)
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
            End With
   
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    ''' <summary>
    ''' Process first checks batch-process rights, then validates in "Process" mode and handles each
    ''' selected row in grid order, exporting or importing depending on the radio buttons.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If pclsTrxRJESpecifyBalBatch.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub
        ' The form stays disabled for the whole loop so the grid cannot be edited mid-run; both
        ' the Catch and the Finally re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim t As System.Threading.Thread = Nothing
        t = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        t.Priority = ThreadPriority.Highest
        t.IsBackground = True
        t.Start()
        Try
            ' A visible row's Select cell is made the selected cell, then every row's file error
            ' text, Status, Progress and colour are cleared so only this run's results show.
            With dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For intCntr As Integer = 0 To .RowCount - 1
                            If .Rows(intCntr).Visible = True Then
                                .Rows(intCntr).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    For intcntr = 0 To .Rows.Count - 1
                        .Rows(intcntr).Cells("FileName").ErrorText = ""
                        .Rows(intcntr).Cells("Status").Value = ""
                        .Rows(intcntr).Cells("Progress").Value = 0
                        .Rows(intcntr).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With

            ' The handler is called directly because setting ChkAll to False raises no event if it
            ' was already False; this hides unselected rows so only rows to be processed remain.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            ' A failed validation skips the loop, but the Finally block still restores the form.
            If pclsTrxRJESpecifyBalBatch.gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, "Process") = True Then


                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intcntr = 0 To .Rows.Count - 1
                            ' The Select cell value is used directly as a Boolean, so only ticked
                            ' rows are processed.
                            If .Rows(intcntr).Cells("Select").Value Then

                                ' Scrolls the current row into view, and DoEvents repaints it,
                                ' because this loop blocks the UI thread.
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intcntr)
                                Application.DoEvents()

                                ' Points cboEntity at this row's entity code so the export or
                                ' import that follows works on that entity.
                                cboEntity.ReturnID(.Rows(intcntr).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

                                ' Export progress runs 0, then 50 before the call, then +50 to 100
                                ' on success with a green cell; a failure resets it to 0 with a
                                ' light yellow cell.
                                If rbtnExport.Checked = True Then

                                    dgvDetails.Rows(intcntr).Cells("Progress").Value = 0
                                    Dim msg As String = ""
                                    dgvDetails.Rows(intcntr).Cells("Status").Value = "Export RJE Specified Balance template"
                                    dgvDetails.Rows(intcntr).Cells("Progress").Value = 50
                                    Application.DoEvents()
                                    If pclsTrxRJESpecifyBalBatch.gf_LoadReport(dgvDetails, cboEntity, cboPeriod, txtImportLocation.Text, intcntr, msg, Me.Name) = True Then
                                        .Rows(intcntr).Cells("Status").Value = "Export completed"
                                        .Rows(intcntr).Cells("Progress").Value += 50
                                        .Rows(intcntr).Cells("Status").Style.BackColor = Color.LimeGreen
                                        Application.DoEvents()
                                    Else
                                        .Rows(intcntr).Cells("Progress").Value = 0
                                        ' When gf_LoadReport leaves msg empty, the open-file
                                        ' message is shown as the failure reason.
                                        If msg = "" Then
                                            msg = "Export template excel file failed - File is opened. Please close it."
                                        End If
                                        .Rows(intcntr).Cells("Status").Value = msg
                                        .Rows(intcntr).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                    End If

                                End If
                                ' Import and Export are tested as separate Ifs; the import call
                                ' gets the row index and the extra rate controls, and any value it
                                ' returns is not read here.
                                If rbtnImport.Checked = True Then
                                    Me.BringToFront()
                                    Application.DoEvents()
                                    Me.Refresh()
                                    Application.DoEvents()
                                    pclsTrxRJESpecifyBalBatch.gf_ImportRJESpecifyBal(dgvDetails, cboPeriod, cboEntity, txtImportLocation.Text, intcntr, numAddAvrRate, _
                                                                                    numAddAvrCode, numAddAvrDesc, Me.Name, numAddCloRate, _
                                                                                    numAddCloCode, numAddCloDesc, chkDoNotValidateSpecifyBal)

                                End If
                            End If
                        Next

                    End If
                End With

            End If
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Finally always restores scroll, cursor and enabled state, so on a normal run these
            ' steps happen twice.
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
    ''' Closes only when user security, "Save" validation and the save all succeed; any exception
    ''' goes to gf_ErrorHandler and leaves the form open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxRJESpecifyBalBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, "Save") = True Then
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

    ''' <summary>
    ''' Same checks as Save and Close, but on success the form is cleared and the grid
    ''' re-initialized for a new batch.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxRJESpecifyBalBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then
                            clearForm()
                            pclsTrxRJESpecifyBalBatch.gf_dgvInitialize(dgvDetails, 2)
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
            End With
            Exit Sub
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Copy keeps the loaded rows but blanks the batch name and sBatchName, so the next name typed
    ''' counts as a change and, with blnCopy set, is saved as a new batch; exceptions here are
    ''' silently ignored.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            Dim lngResponse As System.Windows.Forms.DialogResult

            With pclsTrxRJESpecifyBalBatch
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_ValidateCopy(dgvDetails) = True Then
                        lngResponse = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If lngResponse = (vbYes) Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = Modified.No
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
    ''' Hides the code columns in the entity lookup and relabels Description for display.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub


    ''' <summary>
    ''' Columns depend on pgTransactionYearType: "Year" and "Quarter" each have their own layout,
    ''' and any other value is treated as a period lookup.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxRJESpecifyBalBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxRJESpecifyBalBatch.pgTransactionYearType = "Quarter" Then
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
    ''' Decides whether a newly typed batch name loads a batch, asks to save the current one first,
    ''' or just starts a new unsaved name.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim lngResponse As DialogResult
        Dim strRef As String = ""
        Dim blnBatchChange As Boolean
        Dim blnExistAttachment As Boolean
        Dim blnRetrieveNewBatch As Boolean

        ' Blank or unchanged names need no work.
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub
        Try
            With pclsTrxRJESpecifyBalBatch
                ' With no unsaved edits the typed batch is loaded directly; with edits on a loaded
                ' batch the user is asked to save first unless copying; with edits but no batch
                ' loaded, the typed name is looked up first.
                If mblnDirty = Modified.No Then
                    blnBatchChange = True
                ElseIf sBatchName <> "" Then
                    If blnCopy = False Then
                        blnRetrieveNewBatch = True
                        blnBatchChange = False
                    Else
                        blnRetrieveNewBatch = False
                        blnBatchChange = True
                    End If
                Else
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, chkDoNotValidateSpecifyBal, blnExistAttachment, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            blnRetrieveNewBatch = True
                        Else
                            blnBatchChange = True
                        End If
                    Else
                        ' Unknown name with unsaved edits and no batch loaded: nothing is loaded,
                        ' and the name is simply marked dirty below.
                        blnRetrieveNewBatch = False
                    End If
                End If

                If blnRetrieveNewBatch = True Then
                    ' The old name is put back so gf_SaveRecord saves the old batch; for example,
                    ' with A dirty and B typed, Yes saves A and then loads B, No discards A and
                    ' loads B, and Cancel keeps A.
                    strRef = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = gf_NavigateRecord(mblnDirty)
                    If lngMessage = (vbYes) Then
                        If .gf_ValidateUserSecurities(True) = True Then
                            ' If validation or save fails, blnBatchChange stays False and the box
                            ' keeps the old name.
                            If .gf_Validate(objError, dgvDetails, cboBatch, txtImportLocation, cboPeriod, rbtnImport, "Save") = True Then

                                If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name) = True Then
                                    cboBatch.Text = strRef
                                    blnBatchChange = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnBatchChange = False
                        End If
                    ElseIf lngMessage = (vbNo) Then
                        cboBatch.Text = strRef
                        blnBatchChange = True
                    ElseIf lngMessage = (vbCancel) Then
                        cboBatch.Text = sBatchName
                        blnBatchChange = False
                    End If
                End If

                If blnBatchChange = True Then

                    ' The call with True is used as the test; only when it succeeds outside copy
                    ' mode is it repeated with False while the grid is hidden and its layout
                    ' suspended.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, chkDoNotValidateSpecifyBal, blnExistAttachment, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, chkDoNotValidateSpecifyBal, blnExistAttachment, chkShowAll, False)
                            ' The loaded batch counts as clean only when blnExistAttachment comes
                            ' back True; otherwise it is marked dirty straight away.
                            If blnExistAttachment = True Then
                                mblnDirty = Modified.No
                            Else
                                mblnDirty = Modified.Yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' In copy mode an existing name is refused and cleared, so copied rows
                            ' never go to a batch that already exists.
                            lngResponse = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that is not found starts a new unsaved batch.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.Yes
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.Yes
                    End If
                End If
                ' sBatchName takes whatever the box now holds, including a restored old name or a
                ' blank after a refused copy.
                form.SelectedPath = ""
                sBatchName = cboBatch.Text
            End With
        Finally
            ' There is no Catch, so exceptions from the helper reach the caller; only the cursor
            ' is restored here.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' In Import mode, entering a FileName cell opens the file picker at the import folder; with no
    ''' folder set, nothing opens.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        Dim objOpenFileDialog As OpenFileDialog = New OpenFileDialog()
        If rbtnImport.Checked = True Then
            If dgvDetails.Columns(e.ColumnIndex).Name = "FileName" Then
                If txtImportLocation.Text = "" Then
                    Exit Sub
                End If
                With OpenDialog
                    .InitialDirectory = txtImportLocation.Text

                    .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|" & _
                            "Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    .DefaultExt = "xls"
                    .FilterIndex = 1
                    .RestoreDirectory = False
                End With
                With dgvDetails
                    ' A non-empty current value pre-fills the picker so it opens on the file
                    ' already chosen.
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenDialog.FileName = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If


                    If OpenDialog.ShowDialog(Me) = DialogResult.OK Then
                        .Select()
                        ' Only the file name is stored, not its folder. Cancelling the picker
                        ' keeps the cell as it was.
                        .CurrentCell.Value = (Path.GetFileName(OpenDialog.FileName))
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Progress and Status are skipped because Process writes them, so a run does not itself mark
    ''' the batch dirty; changes with no selected cell are ignored, and any error is swallowed.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles dgvDetails.CellValueChanged
        Try

            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = Modified.Yes
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The picker starts at the last folder chosen, else the typed location if that folder exists,
    ''' else the default folder; Cancel leaves the text unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        form.RootFolder = Environment.SpecialFolder.Desktop
        If form.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) = True Then
                    form.SelectedPath = txtImportLocation.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = sConsoleDefaultDir
            End If

        Else
            ' A folder picked earlier is kept, so a later Browse reopens there.
            form.SelectedPath = form.SelectedPath
        End If

        If form.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        txtImportLocation.Text = form.SelectedPath
    End Sub

    ''' <summary>
    ''' Ticks or unticks every row and mirrors the state onto ChkAll; the row values are set first
    ''' so the ChkAll filter sees them.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For intcntr As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intcntr).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.Yes
        Catch eX As Exception
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim lblnResult As Boolean

            ' An empty grid has nothing to show or hide.
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For intcntr = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intcntr).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds the current cell.
                dgvDetails.CurrentCell = Nothing

                For intcntr = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intcntr).Cells("Select").Value = True Then
                        lblnResult = True
                        Exit For
                    End If
                Next

                ' If no row is ticked, the grid is left fully visible rather than hiding every
                ' row.
                If lblnResult = True Then
                    For intcntr = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intcntr).Cells("Select").Value = False Then
                            dgvDetails.Rows(intcntr).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Resets the batch fields and flags but not the grid rows; callers re-initialize the grid and
    ''' then reset mblnDirty, because reloading the default folder marks the form dirty.
    ''' </summary>
    Private Sub clearForm()
        form.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        gf_LoadLocalSaveFormDefaultDir(Me.Name, Me.sConsoleDefaultDir, currentAssemblyFullName)
        Me.txtImportLocation.Text = sConsoleDefaultDir
        chkDoNotValidateSpecifyBal.Checked = False


    End Sub
    ''' <summary>
    ''' Any change to the import location clears error marks and counts as an unsaved edit.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        objError.Clear()
        mblnDirty = Modified.Yes
    End Sub

    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrxRJESpecifyBalBatch.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub

    ''' <summary>
    ''' AI Select is available only in Import mode.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged
        If rbtnExport.Checked = False Then
            btnAISelect.Visible = True
        Else
            btnAISelect.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only a location that passes validation is stored as this form's default and reused by
    ''' clearForm and Browse.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim blnOk As Boolean

        'Validates the control before proceeding action
        With pclsTrxRJESpecifyBalBatch
            blnOk = .gf_Validate(objError, txtImportLocation)

        End With
        If blnOk = True Then
            gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            Me.sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
End Class
