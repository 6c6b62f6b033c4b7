' Keeps named batches of comparison variance report exports. The user picks or types a batch name,
' edits the grid rows, an export folder, a version and three hide options, then saves, deletes,
' copies or runs the export. cboBatch_Validated is the hub: when the batch name changes, it weighs
' mblnDirty against the previously accepted name, may prompt to save, and reloads the grid through
' gf_RetrieveRecord. mblnDirty, sBatchName and blnCopy are shared across handlers; control change
' handlers mark the form modified, and successful save, delete and load paths reset it. Export and
' delete start BackgroundProcessBar on a background thread while the work runs on the UI thread,
' and their Finally blocks switch the splash loading circle off.
Imports System.Threading
Imports FMergeBusiness

Public Class Rpt_Compare_VarRpt_Batch
    Inherits bsForm

    ''' <summary>
    ''' Business object whose retrieve, validate, save, delete-lookup and export methods the form
    ''' calls, passing its controls in and letting the methods read and fill them.
    ''' </summary>
    Private pclsRptCompareVarRptBatch As New clsRptCompareVarRptBatch
    Private pclsTrxCompareBatchCommon As New clsTrxCompareBatchCommon
    ''' <summary>
    ''' Passed to every gf_Validate call, and cleared whenever the batch name or an option control
    ''' changes.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Modified state read by gf_CloseForm and gf_NavigateRecord to decide whether to prompt before
    ''' leaving the current batch.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set by Copy so that the next batch name is treated as a new batch; during reload an existing
    ''' name is then rejected instead of loaded.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Name last accepted by cboBatch_Validated; an empty value means no batch is loaded. It is
    ''' used to detect a real name change and to restore the text when the user cancels.
    ''' </summary>
    Private sBatchName As String = ""
    Private lngMessage As MsgBoxResult

    Private Sub Rpt_Compare_VarRpt_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load Tab Panel
        tabInfomation.TabPages.Remove(tabpSummary)

        blnDirty = False

        'fill the combo box
        pclsRptCompareVarRptBatch.gf_IntializeForm(cboPeriod, lblPeriod, cboVersion, cboBatch)

        'initialize dgvDetails
        dgvDetails.Visible = True
        pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)
        ' Setting these defaults can raise CheckedChanged, which runs control_TextChanged and
        ' marks the form modified, so mblnDirty is reset below, after them.
        ChkAll.Checked = True
        chkHideCOAAmt.Checked = True
        chkHideVar.Checked = True
        chkHideNetVar.Checked = True

        blnCopy = False
        blnDirty = True
        mblnDirty = clsData.Modified.No

        ' The view-permission check runs only when IsFormOpen reports this form name; otherwise
        ' the load ends here.
        If clsExtended.IsFormOpen("Rpt_Compare_VarRpt_Batch") = False Then
            Exit Sub
        End If

        ' A user group without view rights for CompareModuleRpt has the form closed during load.
        If clsData.gf_ValidateAllowViewForm("CompareModuleRpt", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer routes through SaveNClose, so the form closes only if security, validation
        ' and save all succeed.
        If clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngResult As Integer
        Dim trd As Thread
        ' With no batch name there is nothing to delete; a zero result from
        ' gf_RetrieveDeleteRecord likewise ends the handler.
        If cboBatch.Text = "" Then
            Exit Sub
        Else
            lngResult = pclsRptCompareVarRptBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
            If lngResult = 0 Then
                Exit Sub
            End If
            trd = Nothing
            ' The progress thread starts before the security check and confirmation, so the
            ' Finally block must turn the loading circle off even when the user declines.
            trd = New Thread(AddressOf BackgroundProcessBar)

            Me.Cursor = Cursors.WaitCursor
            trd.Priority = ThreadPriority.Highest
            trd.IsBackground = True
            trd.Start()
            Try
                With pclsRptCompareVarRptBatch
                    If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(False, "CompareModuleRpt") = True Then
                        If clsData.gf_DeleteTrans(lngResult) = DialogResult.Yes Then
                            Dim i As Integer
                            ' Every row's Select is cleared so that the following gf_SaveRecord
                            ' stores the batch with no rows selected.
                            For i = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(i).Cells("Select").Value = False
                            Next
                            'delete the records
                            If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                                ' After success, clearForm raises change events that mark the form
                                ' modified, so the grid is reinitialised and mblnDirty is reset
                                ' afterwards.
                                clearForm()
                                'initialize dgvDetails
                                pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)

                                mblnDirty = clsData.Modified.No
                            End If
                        End If
                    End If
                End With
            Catch ex As System.Exception
                gclsError.gf_ErrorHandler(ex)
            Finally
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
            End Try
        End If
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled for the whole export so rows cannot be edited mid-loop; the
        ' success path, the abort catch and Finally each re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim trd As Thread = Nothing
        trd = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        trd.Priority = ThreadPriority.Highest
        trd.IsBackground = True
        trd.Start()

        Try
            Dim i As Integer
            With dgvDetails
                ' Each run starts from a blank status, zero progress, white colour and no error on
                ' cell 1 for every row.
                For i = 0 To .RowCount - 1
                    .Rows(i).Cells(1).ErrorText = ""
                    .Rows(i).Cells("Status").Value = ""
                    .Rows(i).Cells("Progress").Value = 0
                    .Rows(i).Cells("Status").Style.BackColor = Color.White
                Next

            End With

            ' Checked is forced False and the handler is called directly, because the event would
            ' not fire if ChkAll were already unchecked. This hides unselected rows whenever at
            ' least one row is selected.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsRptCompareVarRptBatch
                ' In "Export" mode a failed validation skips the loop entirely, but Finally still
                ' restores the form.
                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, cboVersion, txtImportLocation, "Export") = True Then

                    For i = 0 To dgvDetails.Rows.Count - 1
                        ' Only selected rows are exported, in grid order. Each row is scrolled
                        ' into view and DoEvents repaints it, so status changes show while the
                        ' loop holds the UI thread.
                        If dgvDetails.Rows(i).Cells("Select").Value = True Then
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)

                            System.Windows.Forms.Application.DoEvents()

                            dgvDetails.Rows(i).Cells("Progress").Value = 0
                            dgvDetails.Rows(i).Cells("Status").Value = "Export Comparison Variance Report"
                            ' Progress goes 0 then 50 before the export and gains another 50 on
                            ' success, reaching 100. A failed row stays at 50 with a yellow
                            ' status.
                            dgvDetails.Rows(i).Cells("Progress").Value = 50

                            Dim ErrMsg As String = ""
                            If .gf_ExportVarRpt(dgvDetails, cboPeriod, txtImportLocation.Text, i, chkAllowReimport, cboVersion, Me.Name, ErrMsg, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                                dgvDetails.Rows(i).Cells("FileName").ErrorText = ""
                                dgvDetails.Rows(i).Cells("Status").Value = "Export completed"
                                dgvDetails.Rows(i).Cells("Progress").Value = dgvDetails.Rows(i).Cells("Progress").Value + 50
                                dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                            Else
                                ' A failure that returns no message is reported as the template
                                ' file being open.
                                If ErrMsg = "" Then
                                    ErrMsg = "Export template excel file failed - File is opened. Please close it."
                                End If
                                dgvDetails.Rows(i).Cells("Status").Value = ErrMsg
                                dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            End If

                        End If
                    Next


                End If

            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the abort from being rethrown; after a one-second pause, the form
            ' is restored and the handler returns normally.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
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
            With pclsRptCompareVarRptBatch
                ' The form closes only when security, "Save" validation and gf_SaveRecord all
                ' pass; otherwise it stays open with its current values.
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, cboVersion, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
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
        'save and clear to add new
        Try
            With pclsRptCompareVarRptBatch
                If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, cboVersion, txtImportLocation, "Save") = True Then
                        ' Same chain as SaveNClose, but on success the form is cleared and the
                        ' grid reinitialised for a new batch instead of closing.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                            clearForm()
                            'initialize dgvDetails
                            pclsTrxCompareBatchCommon.gf_dgvInitialize(dgvDetails, 0, Me.Name)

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
            ' After the batch security check, the copy check and a Yes answer, only the name and
            ' sBatchName are cleared. The grid and options stay, and blnCopy makes the next name
            ' entered a new batch.
            If pclsRptCompareVarRptBatch.gf_ValidateBatchProcessUserSecurities = True Then
                If pclsTrxCompareBatchCommon.gf_ValidateCompareCommonCopy(dgvDetails) = True Then
                    Dim Answer As DialogResult
                    Answer = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If Answer = DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.No
                        sBatchName = ""
                    End If
                End If
            End If

        Catch ex As Exception

        Finally
        End Try
    End Sub


    Private Sub cboVersion_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            ' Hides the version code column in the lookup grid once it is bound.
            .Columns("Fin_CompareVer_Code").Visible = False
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' pgTransactionYearType selects which lookup columns are hidden and relabelled:
            ' "Year", "Quarter", or anything else, which is treated as period.
            If pclsRptCompareVarRptBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptCompareVarRptBatch.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnRetrieve As Boolean
        Dim blnSaved As Boolean
        Dim blnReload As Boolean
        Dim sNewName As String
        Dim Answer As DialogResult

        ' An empty name, or the same name as the loaded batch, needs no load or prompt.
        If cboBatch.Text = "" Then
            Exit Sub

        ElseIf cboBatch.Text = sBatchName Then
            Exit Sub


        End If

        Try
            sNewName = ""

            With pclsRptCompareVarRptBatch
                'check dirty if same name
                If mblnDirty = clsData.Modified.No Then
                    blnReload = True
                Else
                    ' With unsaved changes and a loaded batch, the user is prompted to save in
                    ' normal mode; in copy mode the new name is checked by reload instead.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnSaved = True
                            blnReload = False
                        Else
                            blnSaved = False
                            blnReload = True
                        End If
                    Else
                        ' With unsaved changes and no loaded batch, an existing typed name
                        ' triggers the prompt, or a reload in copy mode. An unknown name leaves
                        ' blnReload False, so the current edits stay and become the new name.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar, blnRetrieve, chkShowAll, True) = True Then
                            If blnCopy = False Then
                                blnSaved = True
                            Else
                                blnReload = True
                            End If
                        Else
                            blnSaved = False
                        End If
                    End If

                    'if pressed new is true, a save screen is shown
                    If blnSaved = True Then

                        'if Yes is clicked frm Save screen, then save else reload prev rec
                        sNewName = cboBatch.Text

                        ' The text is set back to the old name so that validation and save apply
                        ' to the loaded batch. For example, edits on A and typing B: Yes saves A,
                        ' then sets B and reloads; No sets B and reloads; Cancel keeps A
                        ' unreloaded.
                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then

                            'SAVE
                            If pclsTrxCompareBatchCommon.gf_ValidateUserSecurities(True, "CompareModuleRpt") = True Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, cboVersion, txtImportLocation, "Save") = True Then

                                    ' Saved under sBatchName, not the new name. If validation or
                                    ' save fails, the text stays on the old name and no reload
                                    ' happens.
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar) = True Then
                                        cboBatch.Text = sNewName
                                        blnReload = True
                                    End If

                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnReload = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            '    Set to New
                            cboBatch.Text = sNewName
                            blnReload = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName

                            blnReload = False


                        End If

                    End If

                End If

                'Load values into form if the record is avail
                If blnReload = True Then

                    ' The call with True decides whether the name can be loaded. In normal mode, a
                    ' second call with False fills the hidden, layout-suspended grid, and
                    ' blnRetrieve then sets the modified state.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar, blnRetrieve, chkShowAll, True) = True Then

                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, cboVersion, chkHideCOAAmt, chkHideVar, chkHideNetVar, blnRetrieve, chkShowAll, False)

                            If blnRetrieve = True Then
                                mblnDirty = clsData.Modified.No
                            Else
                                mblnDirty = clsData.Modified.Yes
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' In copy mode an existing batch name is refused and cleared, so a
                            ' copy cannot take over another batch's name.
                            Answer = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that cannot be loaded and differs from the old one marks the form
                        ' modified, so it will be saved as a new batch.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Yes
                        End If
                    End If

                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If

                ' Whatever name remains, including empty after a refused copy name, becomes the
                ' loaded name for the next comparison.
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


    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' A change counts as a modification only while some cell is selected; value changes made
        ' with no selection leave mblnDirty untouched.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop


        ' Opens the dialog on the current folder only when the text names an existing directory.
        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) = True Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If

        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If

    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' This handler marks only non-empty text, but control_TextChanged also handles this event
        ' and marks any change, including clearing the text.
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.Yes

        End If

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim i As Integer
        Try
            ' Sets Select on every row, then mirrors the value onto ChkAll. Its handler then shows
            ' all rows, or hides unselected ones.
            For i = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.Yes
        Catch ex As Exception

        End Try

    End Sub


    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim i As Integer
        Dim blnFirst As Boolean

        Try
            ' An empty grid has no rows to show or hide.
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next

            Else
                ' Clearing the current cell first lets rows be hidden, since the grid does not
                ' allow hiding the row that holds the current cell.
                dgvDetails.CurrentCell = Nothing
                For i = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnFirst = True
                        Exit For
                    End If
                Next

                ' When no row is selected, hiding is skipped, so unchecking never leaves the grid
                ' showing no rows.
                If blnFirst = True Then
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
    ''' Resets the name, folder, version and options to their defaults and drops copy mode. The
    ''' change events raised here mark the form modified, so callers reset mblnDirty afterwards.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""
        chkShowAll.Checked = False
        ChkAll.Checked = True
        chkHideCOAAmt.Checked = True
        chkHideVar.Checked = True
        chkHideNetVar.Checked = True

        sBatchName = ""
        blnCopy = False
        cboVersion.Text = ""
    End Sub

    ''' <summary>
    ''' Shared by the folder, version and three hide options: any change clears validation marks and
    ''' flags the batch as modified.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged, cboVersion.TextChanged, chkHideNetVar.CheckedChanged, chkHideVar.CheckedChanged, chkHideCOAAmt.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Yes
    End Sub
End Class
