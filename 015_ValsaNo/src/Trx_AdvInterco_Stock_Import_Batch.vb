' A Windows form for building, saving and running a named batch of stock transaction rows. Each
' grid row names an Excel file in the folder held in txtImportLocation, and Process either imports
' the selected rows or exports one template per selected row, writing a status text, a progress
' value and a colour into each row. All data access, validation and security checks go through the
' single clsTrxAdvIntercoStockImportBatch instance, while the form only manages screen state.
' mblnDirty tracks unsaved edits and is checked when the form closes or when cboBatch moves to
' another batch name, which can prompt to save first. sBatchName and blnCopy remember the batch
' name last accepted and whether the grid was copied to be saved under a new name.
Imports FMergeBusiness
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports DrateTix
Public Class Trx_AdvInterco_Stock_Import_Batch

#Region "Variable / Constant Declaration"
    ''' <summary>
    ''' Every load, save, delete, validate, import and export call goes through this one instance;
    ''' the form passes it its own controls and never touches the data directly.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Passed to every gf_Validate call so validation can flag controls; it is cleared whenever the
    ''' batch name or an option or location text changes.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change state. It is read by gf_CloseForm and gf_NavigateRecord, set to Yes by most
    ''' edits, and reset to No after a successful save, delete, load or copy.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Despite its name, this only gates the file picker in dgvDetails_CellEnter. It is False while
    ''' Load initializes the grid and True afterwards.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set by Copy and reset by clearForm. While it is True, cboBatch_Validated rejects a name that
    ''' already exists instead of loading that batch, so the copied grid can only be saved under a
    ''' new name.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' The batch name last accepted by cboBatch_Validated. It is empty for a new or copied batch
    ''' and is used to restore cboBatch when the user cancels leaving it.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Holds the Yes/No/Cancel answer from gf_NavigateRecord in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As MsgBoxResult

#End Region

    ''' <summary>
    ''' Initializes the lookups and grid, starts in Import mode with every row shown, and marks the
    ''' form clean. If the view permission check fails, the form closes itself after that setup has
    ''' run.
    ''' </summary>
    Private Sub Trx_AdvInterco_Stock_Import_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab page is taken out at load, and no code in this form adds it back.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        pclsTrxAdvIntercoStockImportBatch.gf_IntializeForm(cboPeriod, lblPeriod, False, cboExportOption, cboImportOption)
        pclsTrxAdvIntercoStockImportBatch.gf_IntializeForm(cboBatch, Me.Name)
        dgvDetails.Visible = True
        pclsTrxAdvIntercoStockImportBatch.gf_dgvInitialize(dgvDetails, 0)
        rdnImport.Checked = True
        ' Called directly because setting rdnImport does not raise rdnExport's CheckedChanged when
        ' rdnExport was already unchecked, and the label and option lookups must still match
        ' Import mode.
        rdnExport_CheckedChanged(Nothing, Nothing)

        ' Checking ChkAll runs chkAll_CheckedChanged, which makes every grid row visible.
        ChkAll.Checked = True

        blnCopy = False
        blnDirty = True
        ' Reset last, so the change events raised by the setup above do not leave a freshly opened
        ' form marked as modified.
        mblnDirty = Modified.No
        If False = clsData.gf_ValidateAllowViewForm("BacthImExStockTrans", clsData.UserGroupId, Nothing) Then : Me.Close() : End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim RecordControl As DialogResult
        ' gf_CloseForm gets the dirty state; a Yes answer saves through the Save-and-Close path,
        ' which closes the form only if validation and saving both succeed.
        RecordControl = clsData.gf_CloseForm(Me, mblnDirty)
        If RecordControl = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' An empty batch name means there is nothing stored to delete.
        If cboBatch.Text = "" Then Exit Sub
        Dim intDelete As Integer
        ' The returned number is passed on to gf_DeleteTrans for the confirmation; 0 ends the
        ' delete with no prompt.
        intDelete = pclsTrxAdvIntercoStockImportBatch.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)
        Select Case intDelete
            Case 0
                Exit Sub
            Case Else
                ' A background thread runs BackgroundProcessBar while the delete runs on the UI
                ' thread. The Finally block below restores the cursor and turns the loading circle
                ' off whatever happens.
                Dim TID As System.Threading.Thread
                TID = Nothing
                TID = New Threading.Thread(AddressOf BackgroundProcessBar)
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                TID.Priority = System.Threading.ThreadPriority.Highest
                TID.IsBackground = True
                TID.Start()
                Try
                    With pclsTrxAdvIntercoStockImportBatch
                        If .gf_ValidateUserSecurities(False) Then
                            If clsData.gf_DeleteTrans(intDelete) = Windows.Forms.DialogResult.Yes Then
                                Dim intRow As Integer
                                ' Deletion is carried out by clearing the Select value of every
                                ' row and then saving the batch through gf_SaveRecord; after a
                                ' successful save the form is emptied and marked clean.
                                For intRow = 0 To dgvDetails.Rows.Count - 1
                                    dgvDetails.Rows.Item(intRow).Cells("Select").Value = False
                                Next
                                If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) Then
                                    clearForm()
                                    .gf_dgvInitialize(dgvDetails, 0)
                                    mblnDirty = Modified.No
                                End If
                            End If
                        End If
                    End With
                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex)
                Finally
                    Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                End Try

        End Select
    End Sub
    ''' <summary>
    ''' Runs the batch. After the security check the form is disabled and a progress thread is
    ''' started. Row statuses are reset, the grid is narrowed to the selected rows, and each row
    ''' whose Select value is set is imported or exported in grid order. The Finally block
    ''' re-enables the form, restores the scroll position and cursor, and stops the loading circle
    ''' whether the run ends normally or not.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim ProcessValidate As Boolean
        ProcessValidate = pclsTrxAdvIntercoStockImportBatch.gf_ValidateBatchProcessUserSecurities
        If Not ProcessValidate Then Exit Sub
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim TID As System.Threading.Thread
        TID = Nothing
        TID = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        TID.Priority = System.Threading.ThreadPriority.Highest
        TID.IsBackground = True
        TID.Start()
        Try
            ' Puts cell selection on the Select cell of the first visible row. If row 0 is hidden,
            ' the loop takes the lowest-indexed visible row.
            With dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows.Item(0).Visible Then
                        .Rows.Item(0).Cells("Select").Selected = True
                    Else
                        Dim VerticalScrollRowIndex As Integer
                        For VerticalScrollRowIndex = 0 To .RowCount - 1
                            If .Rows.Item(VerticalScrollRowIndex).Visible Then
                                .Rows.Item(VerticalScrollRowIndex).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                '************************************************************************************** 
                'Reason : to prevent data mismatch shown in row status icon after each search
                'example: import complete -> green, export complete -> yellow/green
                '**************************************************************************************
                Dim intRow As Integer
                For intRow = 0 To .RowCount - 1
                    .Rows.Item(intRow).Cells(1).ErrorText = ""
                    .Rows.Item(intRow).Cells("Status").Value = ""
                    .Rows.Item(intRow).Cells("Progress").Value = 0
                    .Rows.Item(intRow).Cells("Status").Style.BackColor = Color.White
                Next
                '***************************End**********************************************
            End With
            ' Called directly because the handler does not run when ChkAll was already unchecked.
            ' It hides every unselected row, but only when at least one row is selected.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Records the first displayed row so
            ' SetBack_UserChoose_first_VerticalScrollRowIndex_Display can return the grid there
            ' after the loops have scrolled to each processed row.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            If rdnImport.Checked Then
                If pclsTrxAdvIntercoStockImportBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Import") Then
                    Application.DoEvents()
                    Dim VerticalScrollRowIndex As Integer
                    For VerticalScrollRowIndex = 0 To dgvDetails.Rows.Count - 1
                        ' Only rows whose Select cell is truthy are processed. The rest keep the
                        ' blank status and zero progress set by the reset loop above.
                        If dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Select").Value Then


                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(VerticalScrollRowIndex)
                            Application.DoEvents()
                            Me.BringToFront()
                            Application.DoEvents()
                            Me.Refresh()
                            Application.DoEvents()
                            ' gf_ImportStockTrans receives the grid and the row index, so status
                            ' and progress for this row are written by that call, not by this
                            ' loop.
                            pclsTrxAdvIntercoStockImportBatch.gf_ImportStockTrans(dgvDetails, cboPeriod, txtImportLocation.Text, VerticalScrollRowIndex, chkAllowReimport, Me.Name, cboImportOption)
                        End If
                    Next
                    System.Threading.Thread.Sleep(1000)
                End If
            End If
            If rdnExport.Checked Then
                ' Export validation gets the same arguments as Import, including rdnImport; only
                ' the mode string "Export" differs.
                If pclsTrxAdvIntercoStockImportBatch.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Export") Then
                    Dim VerticalScrollRowIndex As Integer
                    For VerticalScrollRowIndex = 0 To dgvDetails.Rows.Count - 1
                        If dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Select").Value Then
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(VerticalScrollRowIndex)
                            Application.DoEvents()
                            dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Progress").Value = 0
                            dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Status").Value = "Export stock code transaction template"
                            ' Progress is set to 50 before the report call, and success adds 50 to
                            ' that cell's value, so a completed row ends at 50 + 50 = 100. A
                            ' failed row stays at 50.
                            dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Progress").Value = 50
                            Dim reportmessage As String = ""
                            ' reportmessage starts empty and is read after the call to build the
                            ' failure text. On success the FileName error mark is cleared and the
                            ' status cell turns lime green.
                            If pclsTrxAdvIntercoStockImportBatch.gf_LoadReport(dgvDetails, cboPeriod, txtImportLocation.Text, VerticalScrollRowIndex, cboExportOption, Me.Name, chkAllowReimport, reportmessage) Then
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("FileName").ErrorText = ""
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Status").Value = "Export completed"
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Progress").Value = dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Progress").Value + 50
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                            Else
                                ' When the report call fails and leaves no text, the failure is
                                ' reported as the template file being open. The status cell turns
                                ' light goldenrod yellow.
                                If reportmessage = "" Then
                                    reportmessage = "Export template excel file failed - File is opened. Please close it."
                                End If
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Status").Value = reportmessage
                                dgvDetails.Rows.Item(VerticalScrollRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            End If
                        End If
                    Next
                End If
            End If
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort cancels the pending abort, so the handler can re-enable the form instead
            ' of the abort being raised again at the end of the catch block.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Validates permission, then the form in "Save" mode, saves under the text of cboBatch, and
    ''' closes the form only if the save reports success. Any exception goes to gclsError.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxAdvIntercoStockImportBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) Then : Me.Close() : End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same checks and save as Save-and-Close, but after a successful save the form is
    ''' emptied, the grid is reinitialized and the form is marked clean for a new batch.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxAdvIntercoStockImportBatch
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) Then
                            clearForm()
                            .gf_dgvInitialize(dgvDetails, 0)
                            mblnDirty = Modified.No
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
    ''' After the batch-process permission check, gf_ValidateCopy must accept the grid and the user
    ''' must confirm. The rows are then kept but the batch name is emptied and blnCopy is set, so
    ''' the next name typed goes through the copy branch of cboBatch_Validated.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsTrxAdvIntercoStockImportBatch
                If Not .gf_ValidateBatchProcessUserSecurities Then Exit Sub
                If .gf_ValidateCopy(dgvDetails) Then
                    Dim LngCopy As DialogResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If LngCopy = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = Modified.No
                        sBatchName = ""
                    End If
                End If
            End With
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both option lookups: once a lookup's grid is bound, its ParameterID and RowNo
    ''' columns are hidden.
    ''' </summary>
    Private Sub cboOption_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImportOption.DataCompleteBinding, cboExportOption.DataCompleteBinding
        Dim frmeLookup As FMerge_LookUpDGV = CType(sender, FMerge_LookUpDGV)
        With frmeLookup.dgvLookUp
            .Columns.Item("ParameterID").Visible = False
            .Columns.Item("RowNo").Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Which period columns are shown depends on pgTransactionYearType. "Year" shows FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgvLookUpDGV As DataGridView = CType(cboPeriod.frmLookUpDGV.dgvLookUp, DataGridView)
        If pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Year" Then
            dgvLookUpDGV.Columns.Item("Fin_Period_Code").Visible = False
            dgvLookUpDGV.Columns.Item("Fin_Year_Code").Visible = False
            dgvLookUpDGV.Columns.Item("FiscalYear").HeaderText = "Financial Year"
            dgvLookUpDGV.Columns.Item("FiscalYear").Width = 105
        ElseIf pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Quarter" Then
            dgvLookUpDGV.Columns.Item("Fin_Period_Code").Visible = False
            dgvLookUpDGV.Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgvLookUpDGV.Columns.Item("Fin_Period_Code").Visible = False
            dgvLookUpDGV.Columns.Item("RowNo").Visible = False
            dgvLookUpDGV.Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
            dgvLookUpDGV.Columns.Item("FiscalPeriod").Width = 105
        End If
    End Sub
    ''' <summary>
    ''' Decides what to do when the batch name changes. On a clean form, the named batch is loaded
    ''' if it exists. On a dirty form, the user is asked to save, discard or cancel before moving,
    ''' except when the form holds an unsaved new batch and the new name does not exist. In copy
    ''' mode an existing name is rejected.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        ' Leaving the field with the name unchanged, or empty, does nothing, so tabbing through
        ' the field does not reload the grid or prompt.
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If
        Try
            Dim strQuerry As String = ""
            Dim blnUnchanged As Boolean
            Dim blnCont As Boolean
            Dim blnContinue As Boolean
            With pclsTrxAdvIntercoStockImportBatch
                If mblnDirty = Modified.No Then
                    blnContinue = True
                Else
                    ' sBatchName is non-empty when the dirty edits belong to a named batch.
                    ' Outside copy mode those edits need the save prompt; in copy mode the prompt
                    ' is skipped.
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnCont = True
                            blnContinue = False
                        Else
                            blnCont = False
                            blnContinue = True
                        End If
                    Else
                        ' With no previous name, only an existing target name leads to the prompt
                        ' (or, in copy mode, to the rejection below). A new name leaves both flags
                        ' False, so nothing is loaded and the form just stays dirty.
                        If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnUnchanged, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnCont = True
                            Else
                                blnContinue = True
                            End If
                        Else
                            blnCont = False
                        End If
                    End If
                    If blnCont Then
                        ' The typed name is kept aside and cboBatch is shown with the old name
                        ' during the prompt. On Yes the grid is saved under sBatchName, not under
                        ' the new name.
                        strQuerry = cboBatch.Text
                        cboBatch.Text = sBatchName

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, False, rdnImport, cboExportOption, cboImportOption, txtImportLocation, "Save") = True Then
                                    ' If validation or saving fails, blnContinue stays False and
                                    ' cboBatch keeps the old name, so the unsaved grid is not
                                    ' replaced.
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, False, cboExportOption, cboImportOption) Then
                                        cboBatch.Text = strQuerry
                                        blnContinue = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnContinue = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strQuerry
                            blnContinue = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnContinue = False
                        End If
                    End If
                End If
                If blnContinue Then
                    ' Only the call with True as the last argument decides the branch. The grid is
                    ' hidden and its layout suspended only around the second call with False, and
                    ' blnUnchanged as left by these calls sets the dirty state.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnUnchanged, chkShowAll, True) Then
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, False, cboExportOption, cboImportOption, blnUnchanged, chkShowAll, False)
                            If blnUnchanged Then
                                mblnDirty = Modified.No
                            Else
                                mblnDirty = Modified.Yes
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' In copy mode a name that already exists is refused and cleared. For
                            ' example, after Copy the flag is Modified.No and sBatchName is empty;
                            ' typing an existing name lands here, while a new name falls to the
                            ' branch below and marks the form dirty.
                            Dim result As DialogResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.Yes
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.Yes
                    End If
                End If
                ' Recorded even after Cancel or a refused save. In those cases cboBatch was set
                ' back to the old name, so sBatchName stays unchanged.
                sBatchName = cboBatch.Text
            End With
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Marks the form dirty only when some cell is selected.
        If dgvDetails.SelectedCells.Count > 0 Then mblnDirty = Modified.Yes
    End Sub
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails
            ' The file picker opens only in Import mode, after Load has finished, and once a
            ' folder is set. Only the file name is stored, so the folder always comes from
            ' txtImportLocation. Cancelling keeps the cell.
            If .Columns.Item(e.ColumnIndex).Name = "FileName" Then
                If rdnImport.Checked Then
                    If Not blnDirty Then Exit Sub
                    If txtImportLocation.Text = "" Then Exit Sub
                    OpenFileDialog.InitialDirectory = txtImportLocation.Text
                    OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    OpenFileDialog.DefaultExt = "xls"
                    ' FilterIndex 1 preselects the .xls filter.
                    OpenFileDialog.FilterIndex = 1
                    OpenFileDialog.RestoreDirectory = False
                    ' For a string cell, > "" is true only for a non-empty name, and that name
                    ' preselects the file in the dialog.
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then OpenFileDialog.FileName = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        .Select()
                        .CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the folder picker rooted at the desktop. An existing folder already typed is
    ''' preselected, and only an OK with a non-empty path replaces the location.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) = True Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' control_TextChanged also handles this event and sets Yes even when the text is emptied,
        ' so this non-empty check does not stop clearing the field from marking the form dirty.
        If txtImportLocation.Text <> "" Then mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' Sets every row's Select value to match chkShowAll, then makes ChkAll match it. Unchecking
    ''' therefore clears all selections first, so chkAll_CheckedChanged finds no selected row and
    ''' hides nothing.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim intRow As Integer
            For intRow = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows.Item(intRow).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.Yes
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' When checked, every row is shown. When unchecked, unselected rows are hidden, but only if at
    ''' least one row is selected; with none selected, row visibility is left as it was. For
    ''' example, with five rows of which two are selected, the other three are hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim intLoopRow As Integer
            Dim intRow As Integer
            Dim blnISShow As Boolean
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                With dgvDetails
                    For intRow = 0 To .Rows.Count - 1
                        .Rows.Item(intRow).Visible = True
                    Next
                End With
            Else
                ' The current cell is cleared before any row is hidden, so no hidden row keeps the
                ' current cell.
                dgvDetails.CurrentCell = Nothing
                For intRow = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows.Item(intRow).Cells("Select").Value = True Then
                        blnISShow = True
                        Exit For
                    End If
                Next
                If blnISShow Then
                    For intLoopRow = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows.Item(intLoopRow).Cells("Select").Value = False Then
                            dgvDetails.Rows.Item(intLoopRow).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen for a new batch. Setting the check boxes runs their handlers, which clear
    ''' every Select value and show all rows. The text changes mark the form dirty, so callers set
    ''' mblnDirty back to Modified.No afterwards.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboBatch.Focus()
        txtImportLocation.Text = ""
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        ' Both option lookups are pointed back at ParameterID "1".
        cboImportOption.ReturnID("1", "ParameterID")
        cboExportOption.ReturnID("1", "ParameterID")
    End Sub
    ''' <summary>
    ''' Any edit to an option lookup or to the location clears the validation marks and marks the
    ''' form dirty, including when the text is emptied.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImportOption.TextChanged, txtImportLocation.TextChanged, cboExportOption.TextChanged
        objError.Clear()
        mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' Both modes share lblExportOption. The label text and which option lookup is visible follow
    ''' rdnExport, and only the visible lookup applies to the current mode.
    ''' </summary>
    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        If Not rdnExport.Checked Then
            lblExportOption.Text = "Import Option"
            cboExportOption.Visible = False
            cboImportOption.Visible = True
        Else
            lblExportOption.Text = "Export Option"
            cboExportOption.Visible = True
            cboImportOption.Visible = False
        End If
    End Sub
End Class
