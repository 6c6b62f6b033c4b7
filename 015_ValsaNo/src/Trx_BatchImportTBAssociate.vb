' A Windows form that links each grid row to an import file name chosen from a folder, stores
' those links under a named batch, and runs a row-by-row validate-and-save import. The
' batch-import business object sets up period, batch and grid and loads, saves and deletes a
' batch, while the associate business object reshapes the grid for the chosen period and handles
' per-row work and user security checks. Changes to the batch name go through cboBatch_Validated,
' which reads the shared dirty flag mblnDirty and the last accepted name sBatchName to decide
' whether to prompt, save and reload. Long steps start a background thread on BackgroundProcessBar
' while the cursor shows waiting.
Imports FMergeBusiness

Public Class Trx_BatchImportTBAssociate

    ''' <summary>
    ''' Associate business object, used here for laying out the grid by period, for per-row validate
    ''' and save during Process, and for the user security checks.
    ''' </summary>
    Private pclsTrx_BatchImportTBAssociate As New clsTrx_BatchImportTBAssociate
    ''' <summary>
    ''' Batch business object, used for form setup, the batch existence test, loading, saving,
    ''' delete lookup and the batch-level validation.
    ''' </summary>
    Private pclsTrx_BatchImportTB As New clsTrx_BatchImportTB
    ''' <summary>
    ''' False while Load builds the form and true after it. dgvDetails_CellEnter opens the file
    ''' dialog only when this is true, so grid events raised during setup cannot pop up a dialog.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set by Copy and cleared by clearForm. While it is true, cboBatch_Validated treats an
    ''' existing batch name as a clash instead of loading it, so the current grid can be stored
    ''' under a new name.
    ''' </summary>
    Private blnCopy As Boolean

    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated. It lets the handler skip an unchanged name,
    ''' and lets it put the old name back when the user cancels or when unsaved edits are saved
    ''' first.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Unsaved-change flag. Grid edits, a non-empty import location and the show-all toggle set it
    ''' to TRUE. A loaded saved record, a successful save or delete, and Copy set it to FALSE.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Per-form default folder for this assembly. It is loaded in Load and clearForm, used as the
    ''' fallback start folder in btnBrowse_Click, and updated by btnSetDefaultDir_Click.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    Dim currentAssemblyFullName As String = ""

    ''' <summary>
    ''' Grid columns are dropped on close, and any failure here is ignored.
    ''' </summary>
    Private Sub Trx_BatchImportTBAssociate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            dgvDetails.Columns.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The order matters. blnDirty stays false until setup finishes, the grid is loaded by calling
    ''' the binding handler directly, and setting ChkAll raises chkAll_CheckedChanged, which shows
    ''' every row.
    ''' </summary>
    Private Sub Trx_BatchImportTBAssociate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim calleR As Threading.Thread = Nothing
        calleR = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        calleR.Priority = Threading.ThreadPriority.Highest
        calleR.IsBackground = True
        calleR.Start()

        blnDirty = False
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, txtImportLocation, cboBatch, 3)

        ' A direct call with a Nothing argument, so the batch load and period layout run once now
        ' during Load.
        dgvDetails_DataBindingComplete(dgvDetails, Nothing)
        ChkAll.Checked = True
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        blnDirty = True
        blnCopy = False
        ' Reset last, because assigning txtImportLocation.Text above raises TextChanged, which
        ' marks the form dirty whenever the folder is non-empty.
        mblnDirty = clsData.Modified.FALSE

        SplashFrom.LoadingCircle1.Active = False
        Cursor = Cursors.Default

        ' The view permission is checked only after setup, so a user without access sees the form
        ' built and then closed.
        If clsData.gf_ValidateAllowViewForm("ImportAssoTB", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A blank period leaves the grid layout as it is.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text <> "" Then
            pclsTrx_BatchImportTBAssociate.gf_IntializeForm(dgvDetails, cboPeriod)
        End If
    End Sub

    ''' <summary>
    ''' Tidies the period lookup grid according to which column it returns. For example, with
    ''' "FiscalPeriod" it hides Fin_Period_Code and RowNo and shows a 105-wide "Financial Period"
    ''' header. Any other return value leaves the lookup untouched.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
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

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' Uses the same eight-column guard as dgvDetails_DataBindingComplete. A blank or unchanged
        ' name also stops here, so leaving the combo without a change does no work.
        If dgvDetails.Columns.Count = 8 Then Exit Sub
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            Dim blnExist As Boolean
            Dim pstrOriginal As String = ""
            Dim blnContinue As Boolean
            Dim blnLoadRecord As Boolean

            With pclsTrx_BatchImportTB

                ' Decides whether to prompt. A clean form goes straight on. A dirty form that
                ' already holds a batch is prompted unless in copy mode. A dirty form with no
                ' prior batch is prompted only if the typed name exists; gf_RetrieveRecordAss with
                ' its last argument True serves as that yes/no test here and at the reload step.
                If mblnDirty = clsData.Modified.FALSE Then
                    blnContinue = True
                ElseIf sBatchName <> "" Then

                    If blnCopy = False Then
                        blnExist = True
                        blnContinue = False
                    Else
                        blnExist = False
                        blnContinue = True
                    End If
                Else
                    If .gf_RetrieveRecordAss(dgvDetails, txtImportLocation, cboBatch, ChkAll, False, blnLoadRecord, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            blnExist = True
                        Else
                            blnContinue = True
                        End If
                    Else
                        blnExist = False
                    End If
                End If

                ' For example, if the form is dirty on batch "A" and the user types "B", the combo
                ' is set back to "A" so that a Yes saves under "A", and then "B" is restored. If
                ' security, validation or the save fails, the combo stays on "A" and blnContinue
                ' stays False, so nothing reloads.
                If blnExist = True Then
                    pstrOriginal = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                    If lngMessage = MsgBoxResult.Yes Then
                        If pclsTrx_BatchImportTBAssociate.gf_ValidateUserSecurities(True) Then
                            If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, False, "Save") = True Then
                                If .gf_SaveRecordAss(dgvDetails, txtImportLocation.Text, cboPeriod, sBatchName, Me.Name) = True Then
                                    cboBatch.Text = pstrOriginal
                                    blnContinue = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnContinue = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = pstrOriginal
                        blnContinue = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        blnContinue = False
                    End If
                End If

                ' On an existing name outside copy mode, stale errors are cleared and the batch is
                ' loaded with the final argument False. blnLoadRecord, as left by that call,
                ' decides whether the form starts clean. In copy mode an existing name is rejected
                ' and the combo is blanked.
                If blnContinue = True Then
                    If .gf_RetrieveRecordAss(dgvDetails, txtImportLocation, cboBatch, ChkAll, False, blnLoadRecord, chkShowAll, True) = True Then
                        If blnCopy = False Then
                            clearErrorText()
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecordAss(dgvDetails, txtImportLocation, cboBatch, ChkAll, False, blnLoadRecord, chkShowAll, False)
                            If blnLoadRecord = True Then
                                mblnDirty = clsData.Modified.FALSE
                            Else
                                mblnDirty = clsData.Modified.TRUE
                            End If
                            pclsTrx_BatchImportTBAssociate.gf_IntializeForm(dgvDetails, cboPeriod)
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            Dim result As Windows.Forms.DialogResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.TRUE
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.TRUE
                    End If
                End If

                ' Clearing the browser path makes the next Browse start from the import location.
                ' The name now shown, whether the typed one or the restored one, becomes the
                ' accepted name.
                FolderBrowserDialog.SelectedPath = ""
                sBatchName = cboBatch.Text
            End With

        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Try
            ' Only a Yes from the close prompt routes to save-and-close, and that closes the form
            ' only after a successful save. Any exception here closes the form directly.
            If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_SaveNClose_Click()
            End If
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub

        Dim lngMessage As Integer
        With pclsTrx_BatchImportTB
            ' The returned number is passed to gf_DeleteTrans for the confirmation; zero ends the
            ' delete without asking.
            lngMessage = .gf_RetrieveDeleteRecordImportAss(cboBatch.Text)
        End With
        If lngMessage = 0 Then Exit Sub

        Dim i As Integer
        Dim objError As New ErrorProvider
        Dim callee As Threading.Thread = Nothing
        callee = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        callee.Priority = Threading.ThreadPriority.Highest
        callee.IsBackground = True
        callee.Start()

        Try
            If pclsTrx_BatchImportTBAssociate.gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(lngMessage) = Windows.Forms.DialogResult.Yes Then
                    ' The delete works by unticking every row and saving the batch, and then the
                    ' grid and form are reset in the same way as Save and New.
                    For i = 0 To dgvDetails.Rows.Count - 1
                        dgvDetails.Rows(i).Cells("Select").Value = False
                    Next

                    With pclsTrx_BatchImportTB
                        If .gf_SaveRecordAss(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name) = True Then
                            pclsTrx_BatchImportTBAssociate.gf_IntializeForm(dgvDetails, cboPeriod)
                            dgvDetails.Refresh()
                            Dim j As Integer
                            For j = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(j).Visible = True
                                dgvDetails.Rows(j).Cells("FileName").Value = ""
                                dgvDetails.Rows(j).Cells("Select").Value = False
                            Next
                            clearForm()
                            ' Cleared after clearForm, because clearForm's assignments raise
                            ' handlers that set the dirty flag.
                            mblnDirty = clsData.Modified.FALSE
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()

            ' Stops the loading indicator that the background thread drives, whether the delete
            ' succeeded, was declined or threw.
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole run so the grid cannot be edited while rows are
        ' processed; the Finally block always re-enables it.
        If pclsTrx_BatchImportTBAssociate.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim callee As Threading.Thread = Nothing
        callee = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        callee.Priority = Threading.ThreadPriority.Highest
        callee.IsBackground = True
        callee.Start()

        Try
            With dgvDetails
                ' Selects the Select cell of the first visible row, then blanks the Status and
                ' Progress cells of every row so results from an earlier run do not carry over.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim intCounter As Integer
                        For intCounter = 0 To .RowCount - 1
                            If .Rows(intCounter).Visible = True Then
                                .Rows(intCounter).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next intCounter
                    End If
                    
                    Dim intIndex As Integer
                    For intIndex = 0 To .Rows.Count - 1
                        .Rows.Item(intIndex).Cells("Status").Value = ""
                        .Rows.Item(intIndex).Cells("Progress").Value = 0
                        .Rows(intIndex).Cells("Status").Style.BackColor = Color.White
                    Next intIndex
                End If
            End With

            ' Setting Checked to False raises no event when it is already False, so the handler is
            ' also called directly to make sure unticked rows are hidden whenever any row is
            ' ticked.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Remembers the user's scroll position. The loop below scrolls row by row, and the
            ' position is put back afterwards and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()


            ' The batch-level check and the year lock must both pass before any row is touched.
            ' The loop then visits every row index, hidden rows included, and the associate
            ' object's gf_Validate decides which rows get saved.
            If pclsTrx_BatchImportTB.gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, False, "Process") = True Then
                If clsData.gf_ValidateYearLock(objError, cboPeriod) = True Then

                    Dim i As Integer
                    For i = 0 To dgvDetails.Rows.Count - 1
                        dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)

                        With pclsTrx_BatchImportTBAssociate
                            If .gf_Validate(objError, dgvDetails, txtImportLocation.Text, cboPeriod, i, chkReImport.Checked) = True Then
                                .gf_SaveRecord(dgvDetails, cboPeriod, txtImportLocation.Text, i, Me.Name)
                            End If
                        End With
                    Next
                End If
            End If

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()


        Catch e As System.Threading.ThreadAbortException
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
    ''' An exception is shown, and a failed save leaves the form open with its data.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' The same order as in Save and New and in the Yes branch of cboBatch_Validated: security,
        ' then batch validation, then the save under the current combo text.
        Try
            With pclsTrx_BatchImportTB
                If pclsTrx_BatchImportTBAssociate.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, False, "Save") = True Then
                        If .gf_SaveRecordAss(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name) = True Then
                            Me.Close()
                        End If
                    End If
                End If
            End With

        Catch e1 As Exception
            gclsError.gf_ErrorHandler(e1)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' After a successful save, the grid is laid out again for the period, every row is shown with
    ''' its file name and tick cleared, and the form fields are reset.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrx_BatchImportTB
                If pclsTrx_BatchImportTBAssociate.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, False, "Save") = True Then
                        If .gf_SaveRecordAss(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name) = True Then

                            Dim i As Integer
                            pclsTrx_BatchImportTBAssociate.gf_IntializeForm(dgvDetails, cboPeriod)
                            dgvDetails.Refresh()
                            For i = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(i).Visible = True
                                dgvDetails.Rows(i).Cells("FileName").Value = ""
                                dgvDetails.Rows(i).Cells("Select").Value = False
                            Next

                            clearForm()

                            ' Must come after clearForm, whose assignments to the import folder
                            ' and checkboxes would otherwise leave the form marked dirty.
                            mblnDirty = clsData.Modified.FALSE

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
    ''' On confirmation the grid contents are kept, but the name is blanked and copy mode is
    ''' switched on, so the next name entered in cboBatch_Validated must be a new one. Exceptions
    ''' are ignored.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsTrx_BatchImportTB

                If pclsTrx_BatchImportTBAssociate.gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateAssociateCopy(dgvDetails) = True Then
                        If GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.FALSE
                            sBatchName = ""
                        End If
                    End If
                End If

            End With

        Catch ex As Exception
        Finally

        End Try
    End Sub

    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        ' Passes the column of the first selected cell to the lookup helper.
        If dgvDetails.SelectedCells.Count > 0 Then pclsTrx_BatchImportTBAssociate.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex)
    End Sub

    ''' <summary>
    ''' Only the FileName column opens the picker, and only after Load has finished and when an
    ''' import folder is set. The dialog starts in that folder, with the first filter (.xls) shown
    ''' and the cell's current value preselected.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        If dgvDetails.Columns(e.ColumnIndex).Name = "FileName" Then
            If blnDirty = False Then Exit Sub
            If txtImportLocation.Text = "" Then Exit Sub

            OpenFileDialog.InitialDirectory = txtImportLocation.Text

            OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx|Finmerge Sub-Group Files (*.bz)|*.bz"
            OpenFileDialog.DefaultExt = "xls"   'Set default extension
            OpenFileDialog.FilterIndex = 1      'Set default display
            OpenFileDialog.RestoreDirectory = False

            If clsExtended.IsDBStrNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                OpenFileDialog.FileName = dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value    'set value per cell
            End If

            ' Only the file name is stored. The folder always comes from txtImportLocation.
            ' Cancelling keeps the cell.
            If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                dgvDetails.[Select]()
                dgvDetails.CurrentCell.Value = IO.Path.GetFileName(OpenFileDialog.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by binding and also called directly from Load. An Exit Sub inside Try still runs
    ''' Finally, so the cursor and loading indicator are reset on that path too.
    ''' </summary>
    Private Sub dgvDetails_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvDetails.DataBindingComplete
        Dim callee As Threading.Thread = Nothing
        callee = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        callee.Priority = Threading.ThreadPriority.Highest
        callee.IsBackground = True
        callee.Start()

        Try
            If dgvDetails.Columns.Count = 8 Then Exit Sub
            dgvDetails.SuspendLayout()
            ' Loads the batch rows into the grid, and the associate object then lays the grid out
            ' for the selected period.
            pclsTrx_BatchImportTB.gf_RetrieveRecordAss(dgvDetails, txtImportLocation, cboBatch, Nothing, True, False, Nothing, False)

            pclsTrx_BatchImportTBAssociate.gf_IntializeForm(dgvDetails, cboPeriod)
            dgvDetails.ResumeLayout()

            dgvDetails.Visible = True

        Catch e2 As System.Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    Private Sub dgvDetailss_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        ' An edit counts only while some cell is selected.
        If dgvDetails.SelectedCells.Count > 0 Then mblnDirty = clsData.Modified.TRUE
    End Sub


    ''' <summary>
    ''' When checked, every row is shown. When unchecked, unticked rows are hidden, but only if at
    ''' least one row is ticked. For example, ticks [True, False, True] hide row 1, while no ticks
    ''' leave all rows visible. Errors are ignored.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                Dim intCounter As Integer
                For intCounter = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intCounter).Visible = True
                Next intCounter
            Else
                ' Cleared first because the grid will not hide the row that holds the current
                ' cell.
                dgvDetails.CurrentCell = Nothing

                Dim intIndex As Integer
                Dim blnAnySelected As Boolean
                For intIndex = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows.Item(intIndex).Cells("Select").Value = True Then
                        blnAnySelected = True
                        Exit For
                    End If
                Next intIndex

                If blnAnySelected = True Then
                    Dim intCounter As Integer
                    For intCounter = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows.Item(intCounter).Cells("Select").Value = False Then
                            dgvDetails.Rows(intCounter).Visible = False
                        End If
                    Next intCounter
                End If


            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets every row's tick to match this box, then mirrors the value into ChkAll, which raises
    ''' its filter. Unchecking therefore clears all ticks, and with none ticked every row stays
    ''' visible.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim intCounter As Integer
            For intCounter = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intCounter).Cells("Select").Value = chkShowAll.Checked
            Next intCounter

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.TRUE
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The start folder is chosen in this order: the path kept from the last browse (cleared on a
    ''' batch change and by clearForm), then the import location if it exists on disk, then the
    ''' default folder. Cancelling leaves the import location unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        objError.Clear()
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        If FolderBrowserDialog.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtImportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Clearing the folder to empty does not mark the form dirty.
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.TRUE
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a new-batch state: no batch name, the stored default folder, all rows
    ''' shown, no re-import, and copy mode off. Callers reset mblnDirty afterwards because these
    ''' assignments raise handlers that set it.
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        chkShowAll.Checked = False
        ChkAll.Checked = True
        chkReImport.Checked = False
        sBatchName = ""
        blnCopy = False
    End Sub

    ''' <summary>
    ''' Run before a batch is loaded. It clears the Select error on the first row and the FileName
    ''' error on every row.
    ''' </summary>
    Private Sub clearErrorText()
        With dgvDetails
            Dim i As Integer

            .Rows(0).Cells("Select").ErrorText = ""

            For i = 0 To .RowCount - 1
                .Rows(i).Cells("FileName").ErrorText = ""
            Next
        End With
    End Sub

    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrx_BatchImportTB.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub

    Private Sub btnSetDefaultDir_Click(sender As Object, e As System.EventArgs) Handles btnSetDefaultDir.Click

        With pclsTrx_BatchImportTB
            ' Only a folder that passes validation is stored as this form's default. Updating
            ' sConsoleDefaultDir means the next Browse fallback uses it right away.
            If .gf_Validate(objError, txtImportLocation) = True Then
                clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = txtImportLocation.Text
            End If
        End With

    End Sub

End Class
