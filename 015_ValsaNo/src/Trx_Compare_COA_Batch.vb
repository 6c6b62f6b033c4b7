' Runs a batch screen that loads a named batch into dgvDetails, then imports or exports one Excel
' file per ticked row, depending on which of rdnImport or rdnExport is checked. Toolbar handlers
' first pass a permission check in pclsTrxCompareBatchCommon, then validate and save through
' pclsTrxCompareCOABatch, handing over the form's controls. mblnDirty tracks unsaved edits, and
' sBatchName holds the last accepted batch name, so cboBatch_Validated can spot a switch and offer
' to save. Long runs start BackgroundProcessBar on a background thread, and their Finally blocks
' switch SplashFrom.LoadingCircle1 off again.
Imports FMergeBusiness

Public Class Trx_Compare_COA_Batch
    Inherits bsForm
    ''' <summary>
    ''' Receives the form's controls on every call to validate, retrieve, save, delete, import or
    ''' export a batch.
    ''' </summary>
    Dim pclsTrxCompareCOABatch As New clsTrxCompareCOABatch
    ''' <summary>
    ''' Shared helper for the permission checks, grid setup, copy validation and auto-select used by
    ''' this form.
    ''' </summary>
    Dim pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon

    ''' <summary>
    ''' Passed into gf_Validate, and cleared whenever the batch, version or import location text
    ''' changes.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change state read by gf_CloseForm and gf_NavigateRecord. It becomes changed on grid,
    ''' location, version and show-all edits, and goes back to unchanged after a save, delete, copy
    ''' or clean load.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' False while the form loads and true afterwards, so dgvDetails_CellEnter does not open a file
    ''' picker while the grid is being set up.
    ''' </summary>
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Set by Copy and cleared by clearForm. While it is set, a batch name that gf_RetrieveRecord
    ''' recognises is refused instead of loaded.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated. An empty value means no batch has been
    ''' accepted yet.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Result of the save-before-switch prompt in cboBatch_Validated.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

#Region "ToolBar"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' On Yes the save-and-close handler runs, so the form closes only if validation and save
        ' succeed there.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngMessage As Integer
        Dim pThread As System.Threading.Thread
        If cboBatch.Text = "" Then Exit Sub
        ' A zero result ends the handler. Any other value becomes the confirmation message passed
        ' to gf_DeleteTrans.
        lngMessage = pclsTrxCompareCOABatch.gf_RetrieveDeleteRecord(cboBatch.Text)


        If lngMessage = 0 Then Exit Sub
        pThread = Nothing

        ' The progress thread starts before the permission check and prompt, so the Finally block
        ' turns the loading circle off on every exit, cancel included.
        pThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        pThread.Priority = System.Threading.ThreadPriority.Highest
        pThread.IsBackground = True
        pThread.Start()

        Try
            With pclsTrxCompareCOABatch

                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(False, "CompareModuleTranx") Then
                    '----- Confirm with user on deleting
                    If clsData.gf_DeleteTrans(lngMessage) = Windows.Forms.DialogResult.Yes Then
                        Dim lngCount As Integer

                        ' Every row's Select flag is cleared before gf_SaveRecord, and that save
                        ' is the only call this handler makes to delete.
                        For lngCount = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(lngCount).Cells("Select").Value = False
                        Next

                        'delete record 
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            ' After a successful delete the form is reset and the grid
                            ' reinitialised. Dirty is set back last, because clearForm's control
                            ' changes mark the form changed.
                            Call clearForm()
                            Call pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            mblnDirty = clsData.Modified.unchanged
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

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click


        Dim pThread As System.Threading.Thread
        Dim lngCount As Integer
        Dim intCount As Integer
        Dim strRemark As String
        Dim blnUpdate As Boolean
        Dim intCounter As Integer

        ' A failed permission check exits before the form is disabled. Otherwise the form stays
        ' disabled until the Finally block re-enables it.
        If pclsTrxCompareBatchCommon.gf_ValidateBatchProcessUserSecurities = False Then
            Exit Sub
        Else
            Enabled = False
            Me.BringToFront()
            Refresh()
        End If


        pThread = Nothing

        pThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        pThread.Priority = System.Threading.ThreadPriority.Highest
        pThread.IsBackground = True
        pThread.Start()
        Try
            With dgvDetails

                If .Rows.Count > 0 Then
                    ' Selects the Select cell of the first visible row, skipping rows hidden by
                    ' the ChkAll filter. If no row is visible, nothing is selected.
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim intRowCount As Integer
                        For intRowCount = 0 To .RowCount - 1
                            If .Rows(intRowCount).Visible = True Then
                                .Rows(intRowCount).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    '---To set the progress bar and status to default value
                    For intCount = 0 To .RowCount - 1
                        ' Every row, hidden or not, has its column 1 error text, status, progress
                        ' and colour reset, so only this run's results show.
                        .Rows(intCount).Cells(1).ErrorText = ""
                        .Rows(intCount).Cells("Status").Value = ""
                        .Rows(intCount).Cells("Progress").Value = 0
                        .Rows(intCount).Cells("Status").Style.BackColor = Color.White
                    Next

                End If
            End With

            ChkAll.Checked = False

            ' The handler is called directly so the filter also runs when the box was already
            ' unchecked, because then setting Checked raises no event. With 5 rows and 2 ticked,
            ' only those 2 stay visible. With none ticked, visibility stays as it was.
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position.
            ' SetBack_UserChoose_first_VerticalScrollRowIndex_Display restores it after the loops
            ' and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsTrxCompareCOABatch
                '-------------------------------------------
                '      Importing funtion start 
                '-------------------------------------------
                If rdnImport.Checked = True Then
                    ' Import needs validation in "Import" mode. Each ticked row is scrolled into
                    ' view and handed to gf_ImportCompareCOA by index. The repeated DoEvents calls
                    ' let the grid repaint between rows, since the work runs on the UI thread.
                    If .gf_Validate(objError, dgvDetails, cboBatch, rdnImport, cboVersion, txtImportLocation, "Import") = True Then
                        System.Windows.Forms.Application.DoEvents()
                        For lngCount = 0 To dgvDetails.Rows.Count - 1

                            '----- Chk if selected for processing ---------
                            If CBool(dgvDetails.Rows(lngCount).Cells("Select").Value) = True Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(lngCount)
                                System.Windows.Forms.Application.DoEvents()
                                Me.BringToFront()
                                System.Windows.Forms.Application.DoEvents()
                                Refresh()

                                System.Windows.Forms.Application.DoEvents()
                                .gf_ImportCompareCOA(dgvDetails, txtImportLocation.Text, lngCount, chkAllowReimport, Me.Name, cboVersion)
                            End If
                        Next
                        System.Threading.Thread.Sleep(1000)
                    End If
                End If

                '-------------------------------------------
                '       EXPORT FUNCTION
                '-------------------------------------------
                If rdnExport.Checked = True Then
                    ' Export validation uses "Export" mode. Rows are handled one at a time in grid
                    ' order, and only ticked ones are used.
                    If .gf_Validate(objError, dgvDetails, cboBatch, rdnImport, cboVersion, txtImportLocation, "Export") = True Then
                        '----------------------------------------
                        '          Export start
                        '----------------------------------------

                        For intCounter = 0 To dgvDetails.Rows.Count - 1
                            '----- Chk if selected for processing ---------
                            If CBool(dgvDetails.Rows(intCounter).Cells("Select").Value) = True Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intCounter)
                                System.Windows.Forms.Application.DoEvents()

                                ' Progress goes to 50 before the export call and to 100 on success
                                ' with a green status. A failure leaves 50 and a yellow status
                                ' showing the remark.
                                dgvDetails.Rows(intCounter).Cells("Progress").Value = 0
                                dgvDetails.Rows(intCounter).Cells("Status").Value = "Export Comparison COA template"
                                dgvDetails.Rows(intCounter).Cells("Progress").Value = 50

                                ' Cleared for each row so a remark from an earlier row cannot
                                ' carry over. If a failed call leaves it empty, the file-open
                                ' message below is shown.
                                strRemark = ""

                                blnUpdate = .gf_ExportTemplate(dgvDetails, txtImportLocation.Text, intCounter, chkAllowReimport, cboVersion, Me.Name, strRemark)
                                If blnUpdate = True Then
                                    dgvDetails.Rows(intCounter).Cells("FileName").ErrorText = ""
                                    '------ no error ------
                                    dgvDetails.Rows(intCounter).Cells("Status").Value = "Export completed"
                                    dgvDetails.Rows(intCounter).Cells("Progress").Value = dgvDetails.Rows(intCounter).Cells("Progress").Value + 50
                                    dgvDetails.Rows(intCounter).Cells("Status").Style.BackColor = Color.LimeGreen
                                Else
                                    If strRemark = "" Then
                                        strRemark = "Export template excel file failed - File is opened. Please close it."
                                    End If
                                    dgvDetails.Rows(intCounter).Cells("Status").Value = strRemark
                                    dgvDetails.Rows(intCounter).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                End If
                            End If
                        Next
                        '------  Export end
                    End If
                End If

            End With
            ' On a normal finish the Finally block repeats these restore steps, so they run twice.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Refresh()

        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the abort from being rethrown at the end of this Catch, so the
            ' handler finishes through Finally. Other exceptions are not caught here and propagate
            ' after Finally runs.
            Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            '--- To close the waiting window

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Refresh()

        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Refresh()
        End Try

    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxCompareCOABatch

                ' Save-and-close checks permission with True, validates in "Save" mode, then saves
                ' under the current combo text.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            ' The form closes only after validation and save both succeed. An
                            ' exception is caught, shown, and leaves the form open.
                            Call Me.Close()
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
            With pclsTrxCompareCOABatch

                ' Same checks and save as save-and-close, but on success the form is reset for a
                ' new batch instead of closed.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then

                    If .gf_Validate(objError, dgvDetails, cboBatch, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion) = True Then
                            Call clearForm()
                            Call pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            mblnDirty = clsData.Modified.unchanged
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
            With pclsTrxCompareBatchCommon
                ' Copy needs batch-process permission, a passing gf_ValidateCompareCommonCopy on
                ' the grid and a Yes answer. The grid rows stay, while the batch name and
                ' sBatchName are blanked so the next name typed is checked as a new copy target.
                ' Exceptions here are ignored without a message.
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_ValidateCompareCommonCopy(dgvDetails) Then

                        If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.unchanged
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

#Region "Form Control "

    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp

            ' Hides the code column in the version lookup grid each time it finishes binding.
            .Columns("Fin_CompareVer_Code").Visible = False

        End With

    End Sub

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim strTmp As String
        Dim blnRetail As Boolean
        Dim blnContinue As Boolean
        Dim blnAllowSwitch As Boolean


        ' An empty name or an unchanged name exits without retrieving, and sBatchName keeps its
        ' value.
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            strTmp = ""

            With pclsTrxCompareCOABatch

                ' With no unsaved edits the new name is retrieved directly. With unsaved edits the
                ' branches below decide whether to prompt.
                If mblnDirty = clsData.Modified.unchanged Then

                    blnContinue = True
                Else
                    ' With a previous batch and no copy in progress, the user is asked to save.
                    ' During a copy, the switch goes ahead without a prompt.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnAllowSwitch = True
                            blnContinue = False
                        Else
                            blnAllowSwitch = False
                            blnContinue = True
                        End If
                    Else
                        ' With no previous batch, gf_RetrieveRecord is called with True as its
                        ' last argument as a check. True prompts when not copying. False sets
                        ' neither flag, so only the dirty update near the end of the handler runs.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnRetail, chkShowAll, True) = True Then
                            If blnCopy = False Then
                                blnAllowSwitch = True
                            Else
                                blnContinue = True
                            End If
                        Else
                            blnAllowSwitch = False
                        End If
                    End If

                    If blnAllowSwitch = True Then
                        ' The old name goes back into the combo during the prompt so that
                        ' validation and save act on the previous batch. strTmp holds the newly
                        ' typed name.
                        strTmp = cboBatch.Text

                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        ' On Yes, the previous batch is saved under sBatchName and the new name is
                        ' restored. A failed validation or save leaves the old name showing and
                        ' blnContinue false, so nothing loads.
                        If lngMessage = MsgBoxResult.Yes Then

                            If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleTranx") = True Then

                                If .gf_Validate(objError, dgvDetails, cboBatch, rdnImport, cboVersion, txtImportLocation, "Save") = True Then
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, cboVersion) = True Then
                                        cboBatch.Text = strTmp
                                        blnContinue = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnContinue = False

                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            ' No discards the edits and switches to the new name. Cancel keeps the
                            ' old name and loads nothing.
                            cboBatch.Text = strTmp

                            blnContinue = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName

                            blnContinue = False

                        End If
                    End If
                End If

                If blnContinue = True Then
                    ' The True check decides the path. When not copying, a second call with False
                    ' fills the grid while it is hidden and its layout suspended. blnRetail then
                    ' decides whether the loaded batch counts as unchanged. When copying, a
                    ' passing check shows ExistBatchName and blanks the name.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnRetail, chkShowAll, True) = True Then

                        If blnCopy = False Then

                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, blnRetail, chkShowAll, False)


                            If blnRetail = True Then
                                mblnDirty = clsData.Modified.unchanged
                            Else
                                mblnDirty = clsData.Modified.changed

                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else

                            Dim dlgResult As DialogResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""

                        End If
                    Else

                        ' The check failed, so a name that differs from the previous one marks the
                        ' form changed, and a later close or switch will prompt.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.changed
                        End If
                    End If


                Else

                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.changed
                    End If
                End If
                ' Runs on every path that reaches here. After Cancel this stores the old name, and
                ' after an ExistBatchName refusal it stores an empty string.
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

        ' Value changes made while no cell is selected leave the dirty state alone.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = clsData.Modified.changed
        End If
    End Sub

    Private Sub dgvDetails_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter

        ' In import mode, entering a FileName cell opens a picker for .xls or .xlsx files rooted
        ' at txtImportLocation. It is skipped while the form loads or when no folder is set, and
        ' the cell's current value is preselected.
        If rdnImport.Checked = True Then

            With dgvDetails
                If .Columns(e.ColumnIndex).Name = "FileName" Then
                    If blnDirty = False Then Exit Sub
                    If txtImportLocation.Text = "" Then Exit Sub
                    OpenFileDialog.InitialDirectory = txtImportLocation.Text
                    OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    OpenFileDialog.DefaultExt = "xls"
                    OpenFileDialog.FilterIndex = 1
                    OpenFileDialog.RestoreDirectory = False
                    If dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenFileDialog.FileName = dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                    If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        dgvDetails.Select()
                        ' Only the file name is stored, and the folder comes from
                        ' txtImportLocation. Cancel keeps the cell.
                        dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                    End If

                End If
            End With
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog starts from the desktop and preselects the current location only when that
        ' folder exists.
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If IO.Directory.Exists(txtImportLocation.Text) = True Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If

        ' On cancel, SelectedPath keeps any earlier value, so only a confirmed choice is written back.
        If FolderBrowserDialog.ShowDialog(Me) = DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Only a non-empty location marks the form changed here. control_TextChanged also handles
        ' this event and marks it changed even when the text is empty.
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.changed
        End If

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim lngCount As Integer
            ' Ticks or unticks every row, then sets ChkAll to match. ChkAll's handler then shows
            ' all rows, or hides the unticked ones. Errors are ignored.
            For lngCount = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(lngCount).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.changed

        Catch ex As Exception

        End Try

    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged

        Try
            Dim intCount As Integer
            Dim blnFound As Boolean
            Dim intCount2 As Integer
            '---if no rows...exit
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            ' Checked shows every row. Unchecked hides unticked rows, but only if at least one row
            ' is ticked, so the grid is never emptied by the filter.
            If ChkAll.Checked = True Then

                For intCount = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intCount).Visible = True
                Next
                Exit Sub
            Else
                '----- Current cell and row cannot be invisible (system design)

                dgvDetails.CurrentCell = Nothing


                For intCount = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intCount).Cells("Select").Value = True Then
                        blnFound = True
                        Exit For
                    End If
                Next
                If blnFound = True Then
                    For intCount2 = 0 To dgvDetails.RowCount - 1

                        If dgvDetails.Rows(intCount2).Cells("Select").Value = False Then
                            dgvDetails.Rows(intCount2).Visible = False
                        End If

                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub clearForm()
        ' Setting these controls fires their change handlers, which mark the form changed and
        ' alter row ticks, so callers set mblnDirty back to unchanged afterwards.
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        cboVersion.Text = ""
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Shared by the version and location boxes. Any text change, even to empty, clears the error
    ''' icons and marks the form changed.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged, txtImportLocation.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.changed
    End Sub

#End Region

    Private Sub Trx_Compare_COA_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is removed before setup. blnDirty stays false during setup so CellEnter
        ' opens no picker.
        tabInfomation.TabPages.Remove(tabpSummary)

        blnDirty = False

        pclsTrxCompareCOABatch.gf_IntializeForm(cboVersion, cboBatch)
        dgvDetails.Visible = True
        With pclsTrxCompareBatchCommon
            .gf_dgvInitialize(dgvDetails, 0, Me.Name)
        End With

        rdnImport.Checked = True
        ChkAll.Checked = True
        blnCopy = False

        blnDirty = True
        ' Set back to unchanged after setup, because the checkbox and radio changes above fire
        ' handlers that mark the form changed. The view permission check comes last and closes the
        ' form if it fails.
        mblnDirty = clsData.Modified.unchanged

        If clsData.gf_ValidateAllowViewForm("CompareModuleTranx", CType(clsData.UserGroupId, String)) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        With pclsTrxCompareBatchCommon
            ' Passes the location, grid and ChkAll to the shared auto-select routine, with
            ' objError for reporting.
            .gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
        End With

    End Sub

    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        ' The auto-select button is shown only when export is not checked.
        If rdnExport.Checked = False Then
            btnAISelect.Visible = True
        Else
            btnAISelect.Visible = False
        End If
    End Sub

End Class
