' A Windows Forms screen for defining a named batch of import files (one grid row per file, each
' with a Select flag) and running the import on the selected rows. pclsAutomationIntercoOffset
' initializes the controls and handles validation, retrieval, saving and deletion, while
' pclsIntercoOffsetSubGroupBatch checks process rights and imports one row at a time. mblnDirty is
' the shared unsaved-changes flag: edits set it to Yes, and load, save and delete set it back to
' No. The close and batch-switch prompts read it. sBatchName and blnCopy steer what
' cboBatch_Validated does when the user types or picks another batch name.
Imports System.Windows.Forms
Imports System.Threading
Imports System.Reflection
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended

Public Class Trx_Interco_Offset_SubGroup_Batch

#Region "Declaration"
    ''' <summary>
    ''' Used only by Process, for its security check and for importing each selected row; every
    ''' other toolbar action goes through pclsAutomationIntercoOffset.
    ''' </summary>
    Private pclsIntercoOffsetSubGroupBatch As New clsIntercoOffsetSubGroupBatch
    Private pclsAutomationIntercoOffset As New clsAutomationIntercoOffset
    ''' <summary>
    ''' Passed to every gf_Validate call so failing controls can be flagged; cleared on each
    ''' keystroke in cboBatch.
    ''' </summary>
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Set to Yes by grid edits, a non-empty import location and Show All. Set to No after a load,
    ''' save, delete or copy. Close and batch switching pass it on to decide whether to ask about
    ''' saving.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Load keeps this False while the grid is being initialized and sets it True afterward, so a
    ''' CellEnter raised during that setup does not open the file picker.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' True after a confirmed Copy until clearForm runs. While set, typing a batch name that
    ''' already exists is rejected instead of loaded, so the copied rows can only be saved under a
    ''' new name.
    ''' </summary>
    Private blnCopy As Boolean

    ''' <summary>
    ''' Last batch name that cboBatch_Validated accepted. It is compared with the new text to detect
    ''' a real change and to restore the box on Cancel; Copy and clearForm reset it to "".
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Holds the gf_NavigateRecord answer in cboBatch_Validated; the Delete handler declares its
    ''' own local of the same name.
    ''' </summary>
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Default import folder, stored per form name and assembly name. Browse falls back to it, and
    ''' Set Default overwrites it.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    Private currentAssemblyFullName As String = ""

#End Region

    Private Sub Trx_Interco_Offset_SubGroup_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnRight As Boolean
        ' The summary page is removed at startup, so only the remaining tab pages are shown.
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False

        Call pclsAutomationIntercoOffset.gf_IntializeForm(cboPeriod, lblPeriod, True, , cboImportOption)
        Call pclsAutomationIntercoOffset.gf_IntializeForm(cboBatch, Me.Name)
        dgvDetails.Visible = True
        Call pclsAutomationIntercoOffset.gf_dgvInitialize(dgvDetails, 0)
        ChkAll.Checked = True

        ' The assembly name serves, together with the form name, as the key for loading and saving
        ' the default folder.
        currentAssemblyFullName = Assembly.GetExecutingAssembly().GetName().Name
        Call gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir

        blnCopy = False
        blnDirty = True
        ' Reset last because setting txtImportLocation above raises TextChanged, which marks the
        ' form modified.
        mblnDirty = Modified.No

        ' If the user's group lacks view rights for this key, the form closes right after loading.
        blnRight = gf_ValidateAllowViewForm("BacthImExIntercoTrnx", UserGroupId, False)

        If Not blnRight Then
            Me.Close()
        End If

    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer goes through SaveNClose, which closes only if the security check,
        ' validation and save all succeed; any other answer does nothing here.
        Select Case gf_CloseForm(Me, mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                Call tlbBsForm_SaveNClose_Click()
            Case Else
        End Select
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' With no batch name there is nothing to delete.
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        Dim lngMessage As Integer
        ' A return value of 0 aborts; any other value is cast to Modified and passed on to the
        ' delete confirmation.
        lngMessage = pclsAutomationIntercoOffset.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)

        If lngMessage = 0 Then
            Exit Sub
        End If

        Dim proImport As System.Threading.Thread
        proImport = Nothing

        ' The indicator thread starts before the work and runs as a background thread, so it
        ' cannot keep the process alive. Finally switches LoadingCircle1 off and restores the
        ' cursor on every exit path.
        proImport = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        proImport.Priority = ThreadPriority.Highest
        proImport.IsBackground = True
        proImport.Start()

        Try
            With pclsAutomationIntercoOffset
                If .gf_ValidateUserSecurities(False, "BacthImExIntercoTrnx") Then
                    If gf_DeleteTrans(CType(lngMessage, Modified)) = Windows.Forms.DialogResult.Yes Then
                        Dim int As Integer
                        ' Every row's Select cell is cleared before saving, so the save call
                        ' receives a grid with no selected rows; after a successful save the form
                        ' returns to a blank new batch.
                        For int = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(int).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, True, , cboImportOption) Then
                            Call clearForm()

                            Call .gf_dgvInitialize(dgvDetails, 0)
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
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If Not pclsIntercoOffsetSubGroupBatch.gf_ValidateBatchProcessUserSecurities Then
            Exit Sub
        End If

        ' The form stays disabled for the whole run; both the catch and the Finally re-enable it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim proProcess As System.Threading.Thread
        proProcess = Nothing

        proProcess = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        proProcess.Priority = ThreadPriority.Highest
        proProcess.IsBackground = True
        proProcess.Start()


        Try

            With dgvDetails
                ' Selects the Select cell of the first visible row. If no row is visible, nothing
                ' is selected. An empty grid skips this step and the status reset below.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim intCTR As Integer
                        For intCTR = 0 To .RowCount - 1
                            If .Rows(intCTR).Visible Then
                                .Rows(intCTR).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Clears column 1's error text, Status, Progress and the status colour on
                    ' every row, so each run starts from a clean status display.
                    For intCTR As Integer = 0 To .RowCount - 1
                        .Rows(intCTR).Cells(1).ErrorText = ""
                        .Rows(intCTR).Cells("Status").Value = ""
                        .Rows(intCTR).Cells("Progress").Value = 0
                        .Rows(intCTR).Cells("Status").Style.BackColor = System.Drawing.Color.White
                    Next
                End If
            End With

            ' The handler is called directly because no CheckedChanged event fires when ChkAll is
            ' already False. Example: with 5 rows and only rows 1 and 3 selected, rows 0, 2 and 4
            ' are hidden.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsIntercoOffsetSubGroupBatch
                ' Nothing is imported unless batch, period, import option and location pass
                ' validation in "Import" mode.
                If pclsAutomationIntercoOffset.gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, True, , , cboImportOption, txtImportLocation, "Import") Then
                    System.Windows.Forms.Application.DoEvents()
                    Dim int As Integer
                    For int = 0 To dgvDetails.Rows.Count - 1
                        ' Rows are imported in grid order, and only those whose Select cell is
                        ' true. The grid scrolls to each row, and DoEvents lets it repaint before
                        ' the import call, which receives the row index.
                        If dgvDetails.Rows(int).Cells("Select").Value Then
                            'Set up for background process bar.
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(int)
                            System.Windows.Forms.Application.DoEvents()
                            Me.BringToFront()
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()
                            System.Windows.Forms.Application.DoEvents()

                            .gf_ImportIntercoOffSetTrans(dgvDetails, cboPeriod, txtImportLocation.Text, int, chkAllowReimport, Me.Name, cboImportOption)
                        End If
                    Next
                    ' One second pause after the last row before the form is restored.
                    Call System.Threading.Thread.Sleep(1000)
                End If
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As System.Threading.ThreadAbortException

            ' ResetAbort stops the abort from being raised again at the end of this catch. Any
            ' other exception is not caught here and propagates once Finally has run.
            Call System.Threading.Thread.ResetAbort()
            Call System.Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Repeats the restore steps so the form is re-enabled and the indicator stopped
            ' however the Try ends.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Cursor = Cursors.Default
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
                ' Security, then "Save" validation, then save, in that order. The form closes only
                ' when all three succeed; otherwise it stays open with the errors flagged through
                ' objError.
                If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, True, , , cboImportOption, txtImportLocation, "Save") Then
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, True, , cboImportOption) Then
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
                If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") Then
                    If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, True, , , cboImportOption, txtImportLocation, "Save") Then
                        ' After a successful save the form returns to a blank batch. mblnDirty is
                        ' reset after clearForm because clearForm sets the import location, which
                        ' marks the form modified.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, txtImportLocation, Me.Name, True, , cboImportOption) Then
                            Call clearForm()
                            Call .gf_dgvInitialize(dgvDetails, 0)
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

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsAutomationIntercoOffset
                If .gf_ValidateBatchProcessUserSecurities Then
                    ' After confirmation the grid rows are kept while the batch name and
                    ' sBatchName are blanked. The next name typed is then handled by
                    ' cboBatch_Validated in copy mode.
                    If .gf_ValidateCopy(dgvDetails) Then

                        Dim result As DialogResult
                        result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If result = Windows.Forms.DialogResult.Yes Then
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

    Private Sub cboOption_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImportOption.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV = sender
        With cbo.dgvLookUp
            ' Hides the internal ID and row-number columns of the import-option lookup once its
            ' data is bound.
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup's layout depends on pgTransactionYearType: "Year" shows only
            ' FiscalYear, "Quarter" relabels the quarter column, and any other value is treated as
            ' a period list.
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

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' An empty name, or the name already loaded, needs no action.
        If cboBatch.Text = "" Then
            Exit Sub
        End If
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If
        Try
            Dim sYear As String = ""
            Dim blnAccessed As Boolean
            Dim blnChanged As Boolean
            Dim blnLoaded As Boolean

            With pclsAutomationIntercoOffset
                ' blnChanged means the previous batch has unsaved changes and the user must be
                ' asked; blnLoaded means the newly typed name should be fetched. An unmodified
                ' form loads at once without asking.
                If mblnDirty = Modified.No Then
                    'do nothing if it is no changed
                    blnLoaded = True
                Else
                    ' When a batch was already loaded, copy mode skips the prompt and loads
                    ' directly.
                    If sBatchName <> "" Then
                        If Not blnCopy Then
                            blnChanged = True
                            blnLoaded = False
                        Else
                            blnChanged = False
                            blnLoaded = True
                        End If

                    ' With no batch loaded yet, the prompt appears only if the typed name is
                    ' retrieved. If it is not, both flags stay False and the name is simply marked
                    ' modified further down.
                    ElseIf .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, True, , cboImportOption, blnAccessed, chkShowAll, True) Then
                        If Not blnCopy Then
                            blnChanged = True
                        Else
                            blnLoaded = True
                        End If
                    Else
                        blnChanged = False
                    End If
                    If blnChanged Then
                        ' The box is set back to the old name while asking, so that validation and
                        ' save apply to the old batch. Example: B1 is edited and the user types
                        ' B2. Answering No shows B2 and loads it, Cancel keeps B1, and Yes saves
                        ' B1 and then loads B2.
                        sYear = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True, "BacthImExIntercoTrnx") Then
                                If .gf_Validate(objError, dgvDetails, cboBatch, cboPeriod, True, , , cboImportOption, txtImportLocation, "Save") Then
                                    ' If validation or the save fails, the box keeps the old name
                                    ' and nothing is loaded.
                                    If .gf_SaveRecord(dgvDetails, sBatchName, txtImportLocation, Me.Name, True, , cboImportOption) Then
                                        cboBatch.Text = sYear
                                        blnLoaded = True
                                    End If
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnLoaded = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = sYear
                            blnLoaded = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnLoaded = False
                        End If
                    End If
                End If

                If blnLoaded Then
                    ' A first call with the last argument True decides whether the name exists.
                    ' Only then does the call with False fill the grid, with layout suspended and
                    ' the grid hidden to avoid repainting row by row.
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, True, , cboImportOption, blnAccessed, chkShowAll, True) Then
                        If Not blnCopy Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()

                            .gf_RetrieveRecord(dgvDetails, cboBatch, txtImportLocation, ChkAll, Me.Name, True, , cboImportOption, blnAccessed, chkShowAll, False)
                            ' blnAccessed, set by the retrieval, decides whether the loaded batch
                            ' counts as unmodified.
                            If blnAccessed Then
                                mblnDirty = Modified.No
                            Else
                                mblnDirty = Modified.Yes
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            Dim result As DialogResult
                            ' In copy mode an existing name is refused and the box is blanked, so
                            ' the copy cannot overwrite that batch.
                            result = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that is not found is treated as a new batch and marks the form
                        ' modified.
                        If Not cboBatch.Text.Trim = sBatchName Then
                            mblnDirty = Modified.Yes
                        End If
                    End If
                Else
                    If Not cboBatch.Text.Trim = "" Then
                        mblnDirty = Modified.Yes
                    End If
                End If
            End With

            ' Clearing SelectedPath makes the next Browse start from the import location.
            ' sBatchName then records the final text, which is the old name after Cancel and ""
            ' after a refused copy name.
            FolderBrowserDialog.SelectedPath = ""
            sBatchName = cboBatch.Text
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub dgvDetailss_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Programmatic value changes made while no cell is selected leave the modified flag
        ' unchanged.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = Modified.Yes
        End If
    End Sub

    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails
            ' Entering a FileName cell opens the file picker at once, and only when a location is
            ' set. Cancelling keeps the cell.
            If .Columns(e.ColumnIndex).Name = "FileName" Then
                If Not blnDirty Then Exit Sub
                If txtImportLocation.Text = "" Then Exit Sub
                OpenFileDialog.InitialDirectory = txtImportLocation.Text
                ' The .xls filter comes first and is the default; the cell's current value, if
                ' any, is preselected in the dialog.
                OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenFileDialog.DefaultExt = "xls"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.RestoreDirectory = False
                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                    OpenFileDialog.FileName = CType(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
                End If

                Select Case OpenFileDialog.ShowDialog(Me)
                    Case Windows.Forms.DialogResult.OK
                        .Select()
                        ' Only the bare file name is stored, so the row relies on
                        ' txtImportLocation for its folder.
                        .CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                End Select
            End If
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Starting-folder choice: a folder picked earlier in this session, else the import
        ' location if it exists, else the default folder.
        CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If FolderBrowserDialog.SelectedPath = "" Then
            If IsDBStrNull(txtImportLocation.Text) <> "" Then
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

        ' Cancelling leaves the import location unchanged.
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Clearing the location does not mark the form modified; any non-empty value does.
        If txtImportLocation.Text <> "" Then
            mblnDirty = Modified.Yes
        End If
    End Sub


    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim int As Integer
            ' Sets every row's Select value to match Show All and mirrors that into ChkAll.
            ' Example: unchecking clears every selection, so ChkAll's handler finds no selected
            ' row and keeps the rows visible.
            For int = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(int).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            ' Marked modified even if the grid has no rows.
            mblnDirty = Modified.Yes
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnSelect As Boolean
        Try
            With dgvDetails
                ' An empty grid leaves nothing to show or hide.
                If .Rows.Count <= 0 Then
                    Exit Sub
                End If

                If ChkAll.Checked Then
                    For index As Integer = 0 To dgvDetails.Rows.Count - 1
                        dgvDetails.Rows(index).Visible = True
                    Next
                Else
                    ' The current cell is cleared first so that no current cell sits on a row
                    ' about to be hidden.
                    dgvDetails.CurrentCell = Nothing
                    For int2 As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(int2).Cells("Select").Value = True Then
                            blnSelect = True
                            Exit For
                        End If
                    Next
                    ' Unselected rows are hidden only if at least one row is selected; with no
                    ' selection, row visibility stays as it was.
                    If blnSelect Then
                        For int2 As Integer = 0 To dgvDetails.RowCount - 1
                            If dgvDetails.Rows(int2).Cells("Select").Value = False Then
                                dgvDetails.Rows(int2).Visible = False
                            End If
                        Next
                    End If

                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to a blank new batch. sBatchName and blnCopy are reset so the next typed
    ''' name is handled as a fresh entry. The default folder is reloaded from storage, and the
    ''' import option goes back to ParameterID "1".
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""
        cboBatch.Focus()

        Call gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        Call cboImportOption.ReturnID("1", "ParameterID")
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The location is stored as the default only after it passes validation; the in-memory
        ' copy is updated too, so Browse falls back to it at once.
        If pclsAutomationIntercoOffset.gf_Validate(objError, txtImportLocation) Then

            Call gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
End Class
