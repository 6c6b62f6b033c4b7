' Drives a batch form for the multi-version comparison variance report: it loads a named batch of
' detail rows and chosen versions into two grids, saves or deletes that batch, and exports the
' report one selected row at a time. Almost all data work is handed to pclsRptCompareRptBatch,
' while pclsTrxCompareBatchCommon supplies grid setup and permission checks. The change handlers
' set the shared mblnDirty flag, which is read when closing or switching batches. sBatchName
' remembers the last name accepted by cboBatch_Validated, so leaving the box with unchanged text
' does nothing. Saving always runs the permission check, then validation, then the business call.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Imports System.Threading

Public Class Rpt_Compare_Rpt_Batch
    Inherits bsForm

    'Report
    Private pclsRptCompareRptBatch As New clsRptCompareRptBatch
    ''' <summary>
    ''' Shared helper used for the details grid setup and for the permission checks before save and
    ''' delete.
    ''' </summary>
    Private pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon

    ''' <summary>
    ''' Passed to gf_Validate so invalid controls can be marked, and cleared whenever the batch
    ''' name, location or version selection changes.
    ''' </summary>
    Private objError As New System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' Unsaved-change state: reset to NOCHANGED after load, save, copy, or loading a batch that
    ''' reports itself as saved; read by the close button and by cboBatch_Validated before switching
    ''' batches.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Dim blnDirty As Boolean
    ''' <summary>
    ''' True after a confirmed copy until clearForm runs; while set, cboBatch_Validated does not
    ''' load an existing batch over the grids, so the current contents can be saved under a new
    ''' name.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated; an empty value means no batch has been
    ''' accepted yet.
    ''' </summary>
    Dim sBatchName As String = ""
    Dim lngMessage As MsgBoxResult

    Private Sub Trx_Compare_Rpt_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so only the details tab is shown.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        ' The period and batch lookups and the version grid go to the report class before the
        ' details grid is initialised.
        pclsRptCompareRptBatch.gf_IntializeForm(cboPeriod, lblPeriod, cboBatch, dgvVersion)

        dgvDetails.Visible = True

        pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)

        ChkAll.Checked = True
        chkHideCOAAmt.Checked = False
        chkHideVar.Checked = False
        chkHideNetVar.Checked = False
        blnCopy = False
        blnDirty = True
        ' Reset last so that handlers fired by the setup above do not leave the form flagged as
        ' modified.
        mblnDirty = clsData.Modified.NOCHANGED

        Dim strMessage As String
        strMessage = "CompareModuleRpt"
        ' Closes the form from inside Load when the user group may not view the comparison report.
        If gf_ValidateAllowViewForm(strMessage, clsData.UserGroupId, False) = False Then Me.Close()

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim rep As DialogResult

        ' gf_CloseForm receives the dirty state; a Yes answer goes through the save-and-close
        ' path, which closes only if saving succeeds.
        rep = gf_CloseForm(Me, mblnDirty)
        If rep = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' A delete needs a batch name, and a zero result from gf_RetrieveDeleteRecord means there
        ' is nothing to delete.
        If cboBatch.Text = "" Then Exit Sub
        Dim DeleteRecord As Integer

        DeleteRecord = pclsRptCompareRptBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If DeleteRecord = 0 Then Exit Sub

        ' A background thread runs BackgroundProcessBar while the UI thread does the work;
        ' IsBackground keeps it from holding the process open, and the Finally block turns the
        ' loading circle off.
        Dim t As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        t.Priority = ThreadPriority.Highest
        t.IsBackground = True
        t.Start()

        Try
            With pclsRptCompareRptBatch

                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(False, "CompareModuleRpt") = True Then
                    ' Deletion is carried out by unticking every detail row and saving the batch
                    ' through gf_SaveRecord; on success the form is cleared and reinitialised as
                    ' for a new batch.
                    If gf_DeleteTrans(DeleteRecord) = Windows.Forms.DialogResult.Yes Then
                        Dim i As Integer
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next i

                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                            clearForm()
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            mblnDirty = clsData.Modified.NOCHANGED
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Windows.Forms.Cursors.Default 'Default reset
            Application.DoEvents() 'x button icon remove form X,-, [] button or Xbutton bold form
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled during the export so the grids cannot be edited mid-run; both
        ' the ThreadAbortException handler and Finally re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim oThread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        oThread.Priority = ThreadPriority.Highest
        oThread.IsBackground = True
        oThread.Start()

        Try
            Dim strFileName As String

            With dgvDetails
                ' Status, progress, colour and error text are reset on every row first, so the
                ' grid shows results from this run only.
                For intCount As Integer = 0 To .RowCount - 1
                    .Rows(intCount).Cells(1).ErrorText = ""
                    .Rows(intCount).Cells("Status").Value = ""
                    .Rows(intCount).Cells("Progress").Value = 0
                    .Rows(intCount).Cells("Status").Style.BackColor = Color.White
                Next
            End With

            ' Unticking ChkAll and calling its handler directly hides the unselected rows when at
            ' least one row is selected, leaving only the rows to be exported visible.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Remembers the user's scroll position, which is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsRptCompareRptBatch
                ' Validation in "Export" mode guards the whole loop; if it fails, no row is
                ' exported.
                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, dgvVersion, txtImportLocation, "Export") = True Then
                    For i As Integer = 0 To dgvDetails.Rows.Count - 1
                        If CBool(dgvDetails.Rows(i).Cells("Select").Value) Then
                            ' Scrolls to row i so the row being processed is on screen, and
                            ' DoEvents repaints before the long export call.
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i) 'must i,loop variable
                            Application.DoEvents()
                            ' Progress goes 0, then 50 before the export; on success 50 more gives
                            ' 100, while a failed row stays at 50 with a yellow status.
                            dgvDetails.Rows(i).Cells("Progress").Value = 0
                            dgvDetails.Rows(i).Cells("Status").Value = "Export Multi-Version Comparison Variance Report"
                            dgvDetails.Rows(i).Cells("Progress").Value = 50

                            strFileName = ""
                            ' strFileName is handed to gf_ExportVarRpt and may come back filled;
                            ' on failure it is shown as the row's status, with a fixed message
                            ' used when it comes back empty.
                            If .gf_ExportVarRpt(dgvDetails, _
                                                 cboPeriod, _
                                                 txtImportLocation.Text, _
                                                 i, _
                                                 chkAllowReimport, _
                                                 dgvVersion, _
                                                 Me.Name, _
                                                 strFileName, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then

                                dgvDetails.Rows(i).Cells("FileName").ErrorText = ""
                                dgvDetails.Rows(i).Cells("Status").Value = "Export completed"
                                dgvDetails.Rows(i).Cells("Progress").Value = dgvDetails.Rows(i).Cells("Progress").Value + 50
                                dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                            Else
                                If strFileName = "" Then
                                    strFileName = "Export template excel file failed - File is opened. Please close it."
                                End If
                                dgvDetails.Rows(i).Cells("Status").Value = strFileName 'show message
                                dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            End If
                        End If
                    Next  'i
                End If 'Validate
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            Thread.ResetAbort()
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = Windows.Forms.Cursors.Default 'Default reset
            Application.DoEvents() 'x button icon remove form X,-, [] button or Xbutton bold form
            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try
    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsRptCompareRptBatch
                ' Closes only when permission, "Save" validation and the save all succeed; an
                ' exception goes to the error handler and the form stays open.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, dgvVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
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
            With pclsRptCompareRptBatch
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, dgvVersion, txtImportLocation, "Save") = True Then
                        ' Same checks as save-and-close, but on success the form is cleared and
                        ' reset to unmodified for the next batch.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                            clearForm()
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
                            mblnDirty = clsData.Modified.NOCHANGED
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
        Dim result As DialogResult

        Try

            With pclsRptCompareRptBatch
                ' After permission and copy validation and a Yes answer, the batch name and
                ' sBatchName are blanked and blnCopy is set while the grids keep their contents,
                ' so the next name entered becomes a new batch.
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    If .gf_ValidateCompareCommonCopy(dgvDetails, dgvVersion) = True Then
                        result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If result = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NOCHANGED
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        'Hide ID column
        Dim dgv As DataGridView
        dgv = cboPeriod.frmLookUpDGV.dgvLookUp

        ' The lookup grid's columns depend on pgTransactionYearType: "Year" and "Quarter" each get
        ' their own layout, and any other value is treated as a period lookup.
        If pclsRptCompareRptBatch.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105

        ElseIf pclsRptCompareRptBatch.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If
        dgv = Nothing
    End Sub

    ''' <summary>
    ''' Example: the form is dirty, sBatchName is "A", not copying, and the user types "B"; the box
    ''' reverts to "A" and gf_NavigateRecord asks. Yes saves under "A", then restores "B" and loads
    ''' it. No loads "B" and drops the edits. Cancel keeps "A". If Yes fails on permission,
    ''' validation or save, "A" stays. With no Catch, exceptions still propagate after the cursor is
    ''' reset.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim BatchNameErase, SaveBatchName, SaveRecord As Boolean
        Dim BatchName As String

        If cboBatch.Text = "" Then Exit Sub

        ' Leaving the box with the name already accepted does nothing, so re-validating does not
        ' reload the grids.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            BatchName = ""
            With pclsRptCompareRptBatch
                'Process check Batch
                If mblnDirty = clsData.Modified.NOCHANGED Then
                    SaveRecord = True
                Else
                    'Warning message box; confirm save record
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            BatchNameErase = True
                            SaveRecord = False
                        Else
                            BatchNameErase = False
                            SaveRecord = True
                        End If
                    Else
                        ' With edits but no batch accepted yet, a gf_RetrieveRecord call with
                        ' final argument True decides the case: True outside copy mode triggers
                        ' the prompt, while False keeps the edits and the new name as an unsaved
                        ' batch.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, dgvVersion, chkHideCOAAmt, chkHideNetVar, chkHideNetVar, SaveBatchName, chkShowAll, True) = True Then
                            If blnCopy = False Then
                                BatchNameErase = True
                            Else
                                SaveRecord = True
                            End If
                        Else
                            BatchNameErase = False
                        End If
                    End If

                    If BatchNameErase = True Then
                        BatchName = cboBatch.Text
                        cboBatch.Text = sBatchName

                        lngMessage = gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then
                            If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, dgvVersion, txtImportLocation, "Save") = True Then
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                                        cboBatch.Text = BatchName
                                        SaveRecord = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                SaveRecord = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = BatchName
                            SaveRecord = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            SaveRecord = False

                        End If
                    End If
                End If

                ' The first call, with final argument True, gates everything; only when it returns
                ' True outside copy mode is it called again with False while the grid is hidden
                ' and layout suspended, and the returned SaveBatchName sets the dirty state.
                If SaveRecord = True Then
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar, SaveBatchName, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, dgvVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar, SaveBatchName, chkShowAll, False)

                            If SaveBatchName = True Then
                                mblnDirty = clsData.Modified.NOCHANGED
                            Else
                                mblnDirty = clsData.Modified.CHANGED
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            Dim rep As DialogResult
                            rep = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that gf_RetrieveRecord returns False for is kept as a new,
                        ' unsaved batch, so the form is flagged modified when it differs from the
                        ' previous one.
                        If cboBatch.Text.Trim <> sBatchName Then mblnDirty = clsData.Modified.CHANGED
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then mblnDirty = clsData.Modified.CHANGED
                End If

                ' Updated on every path that reaches here, including to an empty string after a
                ' refused copy name.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Windows.Forms.Cursors.Default 'Default reset
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Typing in the batch box clears any validation marks left by a previous gf_Validate call.
        objError.Clear()
    End Sub
    ''' <summary>
    ''' Both grid handlers flag the form modified only when some cell is selected; a value change in
    ''' a grid with no selected cell leaves mblnDirty untouched.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = clsData.Modified.CHANGED
        End If
    End Sub
    Private Sub dgvVersion_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvVersion.CellValueChanged
        If dgvVersion.SelectedCells.Count > 0 Then
            mblnDirty = clsData.Modified.CHANGED
        End If
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Browsing starts at the desktop, preselects the current location only if that folder
        ' exists, and accepts only a non-empty selection.
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If IO.Directory.Exists(txtImportLocation.Text) Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If

        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' control_TextChanged also handles this event and flags every change, so even clearing the box
    ''' in clearForm marks the form modified; callers reset mblnDirty after clearForm for that
    ''' reason.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.CHANGED
        End If
    End Sub

    ''' <summary>
    ''' Ticks or unticks Select on every detail row and mirrors the state into ChkAll, whose handler
    ''' then shows all rows or hides the unselected ones.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.CHANGED
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides unselected rows only when at least one row is
    ''' selected, so the grid is never left with no visible rows.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim blnAll As Boolean
            Dim intCount As Integer
            With dgvDetails
                If .Rows.Count <= 0 Then Exit Sub
                If ChkAll.Checked = True Then
                    For intCount = 0 To .Rows.Count - 1
                        .Rows(intCount).Visible = True
                    Next intCount
                Else
                    ' The current cell is cleared first because DataGridView throws when the row
                    ' holding the current cell is hidden.
                    .CurrentCell = Nothing

                    For intCount = 0 To .RowCount - 1
                        If .Rows(intCount).Cells("Select").Value = True Then
                            blnAll = True
                            Exit For
                        End If
                    Next intCount

                    If blnAll = True Then
                        For i As Integer = 0 To .RowCount - 1
                            If .Rows(i).Cells("Select").Value = False Then
                                .Rows(i).Visible = False
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets inputs, copy mode and sBatchName for a new batch; mblnDirty is left for the caller to
    ''' reset.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""
        chkShowAll.Checked = False
        chkVerSelectAll.Checked = False
        ChkAll.Checked = True

        chkHideCOAAmt.Checked = False
        chkHideVar.Checked = False
        chkHideNetVar.Checked = False
        sBatchName = ""
        blnCopy = False
        ' Only the version grid is reinitialised here; the details grid is reinitialised by the
        ' callers.
        pclsRptCompareRptBatch.gf_IntializeForm(dgvVersion)

    End Sub

    ''' <summary>
    ''' Runs together with txtImportLocation_TextChanged, and also clears validation marks left on
    ''' the location box.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.CHANGED
    End Sub

    ''' <summary>
    ''' Applies the select-all state to every version row and flags the form modified.
    ''' </summary>
    Private Sub chkVerSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVerSelectAll.CheckedChanged
        Try
            With dgvVersion
                For i As Integer = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").Value = chkVerSelectAll.Checked
                Next
            End With

            mblnDirty = clsData.Modified.CHANGED
            objError.Clear()
        Catch ex As Exception

        End Try
    End Sub

End Class
