' Drives a form that defines a named batch of import files for a chosen period, saves, deletes or
' copies that batch, and processes it row by row. Every retrieval, validation and save goes
' through the pclsTrx_BatchImportTB helper, and the form passes its controls to that helper.
' mblnDirty records whether the batch is new (mbNew) or edited (mbNEdit). sBatchName holds the
' last accepted batch name, and blnCopy marks a copy in progress. Load builds the grid, Shown
' fills in the saved default directory, and cboBatch_Validated switches batches, offering to save
' pending edits first. The same code also runs under the form name Trx_BatchImportTB_SubGroup,
' which limits the file filter and hides the auto-select button.
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel
Imports System.Threading
Imports Microsoft.Office.Interop

Public Class Trx_BatchImportTB
    Private pclsTrx_BatchImportTB As New clsTrx_BatchImportTB
    Private pclsWProcessTB As New clsWProcessTB
    ''' <summary>
    ''' Stays False until the end of Load, so dgvDetails_CellEnter does not open the file dialog
    ''' while the grid is being built.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set only by the Copy button and cleared by clearForm. While it is True, cboBatch_Validated
    ''' rejects a name that already exists, so the copied rows must be given a new batch name.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' The batch name that cboBatch_Validated last accepted. It is used to tell whether the name
    ''' really changed and to put the old name back when the user cancels.
    ''' </summary>
    Private sBatchName As String = ""
    Private objError As New ErrorProvider
    ''' <summary>
    ''' mbNew for an untouched or freshly loaded form, and mbNEdit after any edit. gf_NavigateRecord
    ''' and gf_CloseForm receive it to decide whether to ask about saving.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' The saved default directory for this form. It is loaded in Shown and clearForm, replaced by
    ''' btnSetDefaultDir, and used by btnBrowse when the import location is empty or missing.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    Private currentAssemblyFullName As String = ""

    Private Sub Trx_BatchImportTB_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' BackgroundProcessBar runs on a background thread while the form loads, and
        ' SplashFrom.LoadingCircle1 is switched off once setup ends.
        Dim tthread As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        tthread.Priority = ThreadPriority.Highest
        tthread.IsBackground = True
        tthread.Start()
        blnDirty = False
        ' The summary tab is taken out of the tab control, so it is never shown on this form.
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsTrx_BatchImportTB.gf_IntializeForm(Me.dgvDetails, cboPeriod, lblPeriod, cboBatch, 2, chkAutoPostEquityMV, Me.Name)
        ' Binds the grid rows after the period and batch controls are initialised, because the
        ' binding relies on that initialisation.
        dgvDetailBinding()
        ChkAll.Checked = True
        rbtnExcelFile.Checked = True
        rbtnSubGroup.Visible = False
        Me.Visible = False
        Me.Visible = True
        ' Set only after all setup is done, so cell entries that happen during setup do not pop up
        ' the file dialog.
        blnDirty = True
        blnCopy = False
        mblnDirty = Modified.mbNew
        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default
        ' The permission check runs last. A user without view rights for ImportTBSubGrp sees the
        ' form briefly and then it closes.
        If gf_ValidateAllowViewForm("ImportTBSubGrp", UserGroupId, False) = False Then Me.Close()
    End Sub

    Private Sub Trx_BatchImportTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The assembly name, together with the form name, keys the stored default directory here,
        ' in clearForm and in btnSetDefaultDir.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        ' This assignment raises TextChanged, so mblnDirty is set back to mbNew after it, as the
        ' untouched form is still new.
        txtImportLocation.Text = sConsoleDefaultDir
        mblnDirty = Modified.mbNew
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(sender As System.Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' Sets up the lookup grid's columns according to which value the period combo returns: it
        ' hides the code columns and renames and widens the visible period column.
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

    Private Sub cboPeriod_Validated(sender As System.Object, e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text <> "" Then
            ' Re-initialises the grid for the newly chosen period. An empty period leaves the grid
            ' as it is.
            pclsTrx_BatchImportTB.gf_IntializeForm(Me.dgvDetails, cboPeriod, Me.Name)
        End If
    End Sub

    Private Sub cboBatch_Validated(sender As System.Object, e As System.EventArgs) Handles cboBatch.Validated
        Dim blnBatchDirty As Boolean
        Dim blnNavigate As Boolean
        Dim blnOK As Boolean
        ' The grid having exactly 8 columns makes this handler do nothing. dgvDetailBinding uses
        ' the same column-count test.
        If dgvDetails.Columns.Count = 8 Then
            Exit Sub
        End If
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Validating an unchanged name does nothing, so leaving the combo without editing it does
        ' not reload the batch or prompt again.
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If
        Try
            Dim sBatchOld As String = ""
            Dim msg As DialogResult
            With pclsTrx_BatchImportTB
                ' blnOK means "load the typed name" and blnNavigate means "ask about pending edits
                ' first". A new form loads directly. An edited form that had a batch name prompts,
                ' unless a copy is in progress, in which case it goes straight on to the load
                ' check.
                If mblnDirty = Modified.mbNew Then
                    blnOK = True
                Else
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnNavigate = True
                            blnOK = False
                        Else
                            blnNavigate = False
                            blnOK = True
                        End If
                    Else
                        ' There is no previous batch name here but edits are pending, so a prompt
                        ' is raised only when the typed name is found and no copy is in progress.
                        ' A copy goes on to the check below, which refuses a found name.
                        If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, Me.Name, False, ChkAll, blnBatchDirty, True) = True Then
                            If blnCopy = False Then blnNavigate = True Else blnOK = True
                        Else
                            blnNavigate = False
                        End If
                    End If
                    If blnNavigate = True Then
                        ' The old name goes back into the combo before the prompt, so that a Yes
                        ' answer saves the pending edits under the old batch. Only after a
                        ' successful save does the typed name return. For example, when moving
                        ' from batch A to batch B with edits, the save writes A and the combo then
                        ' shows B.
                        sBatchOld = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        ' Yes saves only after the security check and both validations pass. If
                        ' any of them fails, or the save returns False, the combo keeps the old
                        ' name and blnOK stays False, so nothing new is loaded.
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities("ImportTBSubGrp", True) = True Then
                                If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, rbtnTBRawData.Checked, "Save") = True Then
                                    If .gf_Validate(objError, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, lblTBImportMethod, dgvDetails) = True Then

                                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup) = True Then
                                            cboBatch.Text = sBatchOld
                                            blnOK = True
                                        End If
                                    End If
                                Else
                                    cboBatch.Text = sBatchName
                                    blnOK = False
                                End If
                            Else
                                cboBatch.Text = sBatchName
                                blnOK = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = sBatchOld
                            blnOK = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnOK = False
                        End If
                    End If
                End If
                If blnOK = True Then
                    ' The retrieve call with a final True argument serves as an existence test.
                    ' True means the typed name is already a saved batch.
                    If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, Me.Name, False, ChkAll, blnBatchDirty, True) = True Then
                        If blnCopy = False Then
                            clearErrorText()
                            dgvDetails.CurrentCell = Nothing
                            chkShowAll.Checked = False
                            ' The call with a final False argument then loads the found batch into
                            ' the grid and controls, after the error text, the current cell and
                            ' the Show All tick have been cleared.
                            .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, Me.Name, False, ChkAll, blnBatchDirty, False)
                            .gf_IntializeForm(Me.dgvDetails, cboPeriod, Me.Name)
                            ' The value of blnBatchDirty after the retrieve calls decides the
                            ' state. True leaves the loaded batch marked as new, and otherwise it
                            ' is marked as edited.
                            If blnBatchDirty = True Then
                                mblnDirty = Modified.mbNew
                            Else
                                mblnDirty = Modified.mbNEdit
                            End If
                        Else
                            ' A copy may not take an existing batch name, so the user is told and
                            ' the name is blanked.
                            msg = MessageBox.Show(resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' An unknown name is treated as a new batch name that has been typed,
                        ' which counts as an edit.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.mbNEdit
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.mbNEdit
                    End If
                End If
                ' Clearing the browser path makes the next Browse start again from the import
                ' location or the default directory.
                FolderBrowserDialog.SelectedPath = ""
                ' Recorded in every outcome, including after a cancel, where the combo already
                ' holds the old name again.
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        Dim bln_console As Boolean
        objError.Clear()
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        With FolderBrowserDialog
            .RootFolder = Environment.SpecialFolder.Desktop
            ' The starting folder is chosen in order: the typed import location if it exists,
            ' otherwise the saved default directory.
            If .SelectedPath = "" Then
                If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                    If System.IO.Directory.Exists(txtImportLocation.Text) = True Then
                        .SelectedPath = txtImportLocation.Text
                    Else
                        .SelectedPath = sConsoleDefaultDir
                    End If
                Else
                    .SelectedPath = sConsoleDefaultDir
                End If
            Else
                .SelectedPath = .SelectedPath
            End If
            bln_console = (.ShowDialog = DialogResult.OK)
            If bln_console = True Then
                ' Setting the text raises TextChanged, which marks the form as edited.
                txtImportLocation.Text = .SelectedPath()
            Else
                Exit Sub
            End If
        End With
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Only a non-empty location marks an edit. Clearing the box leaves mblnDirty unchanged.
        If txtImportLocation.Text <> "" Then mblnDirty = Modified.mbNEdit
    End Sub


    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                ' Editing is cancelled when no cell is selected. Otherwise the lookup column is
                ' prepared for the column of the first selected cell.
                If .SelectedCells.Count > 0 Then
                    pclsTrx_BatchImportTB.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        Dim strFileType As String
        With Me.dgvDetails
            If .Columns(e.ColumnIndex).Name = "FileName" Then
                If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                    strFileType = pclsTrx_BatchImportTB.gf_GetImportFileType(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    ' Percentage can be edited only when the helper reports the file type
                    ' "Fingroup.bz". For any other type, or an empty file name, the percentage is
                    ' cleared, locked and shaded beige.
                    If strFileType = "Fingroup.bz" Then
                        .Rows(e.RowIndex).Cells("Percentage").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Percentage").Style.BackColor = Color.White
                    Else
                        .Rows(e.RowIndex).Cells("Percentage").Value = ""
                        .Rows(e.RowIndex).Cells("Percentage").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Percentage").Style.BackColor = Color.Beige
                    End If
                Else
                    .Rows(e.RowIndex).Cells("Percentage").Value = ""
                    .Rows(e.RowIndex).Cells("Percentage").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Percentage").Style.BackColor = Color.Beige
                End If
            End If
        End With
        ' Ending an edit in any column, not only FileName, marks the form as edited.
        mblnDirty = Modified.mbNEdit
    End Sub

    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails
            ' Entering a FileName cell opens the file picker at once, provided the load has
            ' finished and an import location is set. Otherwise the cell is simply entered.
            If .Columns(e.ColumnIndex).Name = "FileName" Then
                If blnDirty = False Then
                    Exit Sub
                End If
                If txtImportLocation.Text = "" Then
                    Exit Sub
                End If
                With OpenFileDialog
                    .InitialDirectory = txtImportLocation.Text
                    If Me.Name = "Trx_BatchImportTB_SubGroup" Then
                        .Filter = "Finmerge Sub-Group Files (*.bz)|*.bz"
                        .DefaultExt = "bz"
                    Else
                        .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx|Finmerge Sub-Group Files (*.bz)|*.bz"
                        .DefaultExt = "xls"
                    End If
                    ' Index 1 selects the first filter: .bz files on the sub-group form, and .xls
                    ' files on the other.
                    .FilterIndex = 1
                    .RestoreDirectory = False
                End With
                ' A file name already in the cell is preselected in the dialog.
                If clsExtended.IsDBStrNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                    OpenFileDialog.FileName = (CType(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String))
                End If
                If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
                    dgvDetails.Select()
                    ' Only the bare file name is stored. The folder is kept in txtImportLocation,
                    ' which the validation and process calls receive alongside the grid.
                    dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                End If
            End If
        End With
    End Sub
    Private Sub dgvDetailBinding()
        Dim tthread As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        tthread.Priority = ThreadPriority.Highest
        tthread.IsBackground = True
        tthread.Start()
        Try
            If dgvDetails.Columns.Count <> 8 Then
                dgvDetails.SuspendLayout()
                ' Passes True and Nothing for ChkAll, unlike the batch lookups in
                ' cboBatch_Validated. Layout is suspended so the rows fill without a redraw per
                ' row.
                pclsTrx_BatchImportTB.gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, Me.Name, True, Nothing, False, False)
                pclsTrx_BatchImportTB.gf_IntializeForm(Me.dgvDetails, cboPeriod, Me.Name)
                dgvDetails.ResumeLayout()
                dgvDetails.Visible = True
            End If
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort cancels a pending thread abort, so the exception is not rethrown after
            ' this block and the spinner is still stopped.
            Thread.ResetAbort()
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes from the close prompt runs the full save-and-close path, so the form closes only
        ' if that save succeeds.
        If gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iStatus As Integer
        If cboBatch.Text = "" Then Exit Sub
        ' A status of 0 ends the delete here. Any other value is handed to gf_DeleteTrans, which
        ' asks for confirmation.
        iStatus = pclsTrx_BatchImportTB.gf_RetrieveDeleteRecordImportTB(cboBatch.Text, Me.Name)
        If iStatus = 0 Then Exit Sub
        Dim objError As New ErrorProvider
        Dim tthread As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        tthread.Priority = ThreadPriority.Highest
        tthread.IsBackground = True
        tthread.Start()
        Try
            With pclsTrx_BatchImportTB
                If .gf_ValidateUserSecurities("ImportTBSubGrp", False) = True Then
                    If gf_DeleteTrans(iStatus) = DialogResult.Yes Then
                        Dim i As Integer
                        ' The delete is carried out by clearing every row's Select tick and then
                        ' saving the batch.
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next
                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup) = True Then
                            ' After a successful delete the form is reset to a blank new batch, in
                            ' the same way as Save & New.
                            clearForm()
                            .gf_IntializeForm(Me.dgvDetails, cboPeriod, lblPeriod, cboBatch, 2, chkAutoPostEquityMV, Me.Name)
                            dgvDetailBinding()
                            mblnDirty = Modified.mbNew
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

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If pclsTrx_BatchImportTB.gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = False Then
            Exit Sub
        End If
        ' The form stays disabled for the whole run and is re-enabled in every exit path below.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim tthread As New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        tthread.Priority = ThreadPriority.Highest
        tthread.IsBackground = True
        tthread.Start()
        Try
            With dgvDetails
                ' Selects the Select cell of the first visible row and clears each row's Status,
                ' Progress and status colour, so results from an earlier run do not remain.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim i As Integer
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    Dim j As Integer
                    For j = 0 To .Rows.Count - 1
                        .Rows(j).Cells("Status").Value = ""
                        .Rows(j).Cells("Progress").Value = 0
                        .Rows(j).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With
            ' The handler is also called directly because setting Checked to a value it already
            ' has raises no event. This way, unticked rows are always hidden whenever any row is
            ' ticked.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Remembers the scroll position the user chose, which is restored after the loop and
            ' again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            With pclsTrx_BatchImportTB
                ' The batch-level checks run once: the location and batch for "Process", the
                ' import method, and the year lock. Only if all of them pass are rows handled.
                If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, rbtnTBRawData.Checked, "Process") = True Then
                    If .gf_Validate(objError, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, lblTBImportMethod, dgvDetails) = True Then
                        If gf_ValidateYearLock(objError, cboPeriod) = True Then
                            Dim i As Integer
                            For i = 0 To dgvDetails.Rows.Count - 1
                                ' Each row is scrolled into view before it is handled, so its
                                ' progress can be seen.
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                ' Each row, hidden or not, is validated on its own, with the
                                ' re-import and raw-data flags. A row that fails is skipped and
                                ' the loop continues with the next row.
                                If .gf_Validate(objError, dgvDetails, txtImportLocation.Text, cboPeriod, i, chkReImport.Checked, rbtnTBRawData.Checked) = True Then
                                    .gf_SaveRecord(dgvDetails, cboPeriod, txtImportLocation.Text, i, Me.Name, chkAutoPostEquityMV, rbtnTBRawData.Checked)
                                End If
                            Next
                        End If
                    End If
                End If
            End With
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            ' Pauses for one second before the form is re-enabled.
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            Thread.ResetAbort()
            Thread.Sleep(1000)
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
            With pclsTrx_BatchImportTB
                ' Security, the "Save" validation and the import-method validation must all pass,
                ' and the form closes only when the save returns True. Exceptions go to the shared
                ' error handler.
                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, rbtnTBRawData.Checked, "Save") = True Then
                        If .gf_Validate(objError, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, lblTBImportMethod, dgvDetails) = True Then
                            If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup) = True Then
                                Me.Close()
                            End If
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
            With pclsTrx_BatchImportTB
                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, rbtnTBRawData.Checked, "Save") = True Then
                        If .gf_Validate(objError, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup, lblTBImportMethod, dgvDetails) = True Then
                            ' A successful save resets the form to a blank new batch. mblnDirty is
                            ' set to mbNew last, because clearForm's text changes mark the form as
                            ' edited.
                            If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, rbtnExcelFile, rbtnTBRawData, rbtnSubGroup) = True Then
                                clearForm()
                                .gf_IntializeForm(Me.dgvDetails, cboPeriod, lblPeriod, cboBatch, 2, chkAutoPostEquityMV, Me.Name)
                                dgvDetailBinding()
                                mblnDirty = Modified.mbNew
                            End If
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
            With pclsTrx_BatchImportTB
                If .gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = True Then
                    ' A copy keeps the grid rows but blanks the batch name. The next name typed is
                    ' then checked in cboBatch_Validated with blnCopy set, and an existing name is
                    ' refused.
                    If .gf_ValidateCopy(Me.dgvDetails) = True Then
                        Dim msg As DialogResult
                        msg = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If msg = DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = Modified.mbNew
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try

            Dim i As Integer
            ' Ticks or unticks Select on every row, then sets ChkAll to match. Unticking leaves no
            ' row selected, so no rows are hidden.
            For i = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = Modified.mbNEdit

        Catch ex As Exception
        End Try
    End Sub


    Private Sub chkAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim blnSelected As Boolean
            Dim i As Integer
            ' Checked shows every row. Unchecked hides the unticked rows only if at least one row
            ' is ticked. For example, with 5 rows and rows 1 and 3 ticked, 3 rows are hidden, and
            ' with none ticked all 5 stay visible.
            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If
            If ChkAll.Checked = True Then
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView does not allow its
                ' current row to be hidden.
                dgvDetails.CurrentCell = Nothing
                For i = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnSelected = True
                        Exit For
                    End If
                Next
                If blnSelected = True Then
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

    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""
        cboPeriod.Text = ""
        ' All three buttons are unchecked first, so the chosen one always changes state and its
        ' CheckedChanged runs ps_ImportMethodHandles.
        rbtnExcelFile.Checked = False
        rbtnTBRawData.Checked = False
        rbtnSubGroup.Checked = False
        If Me.Name <> "Trx_BatchImportTB_SubGroup" Then
            rbtnExcelFile.Checked = True
            btnAISelect.Visible = True
            btnSetDefaultDir.Visible = True
        Else
            rbtnSubGroup.Checked = True
            btnAISelect.Visible = False
            btnSetDefaultDir.Visible = True
        End If
        ' Reloads the stored default directory. Setting the text marks the form as edited, which
        ' is why both callers set mblnDirty to mbNew afterwards.
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        chkShowAll.Checked = False
        ChkAll.Checked = True
        chkReImport.Checked = False
        sBatchName = ""
        blnCopy = False
    End Sub

    Private Sub clearErrorText()
        Dim i As Integer
        With dgvDetails
            ' Reads row 0 directly, so the grid must have at least one row when this runs.
            .Rows(0).Cells("Select").ErrorText = ""
            For i = 0 To .RowCount - 1
                .Rows(i).Cells("FileName").ErrorText = ""
                .Rows(i).Cells("Percentage").ErrorText = ""
            Next
        End With
    End Sub

    Private Sub rbtnExcelFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExcelFile.CheckedChanged
        ps_ImportMethodHandles()
    End Sub

    Private Sub rbtnTBRawData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTBRawData.CheckedChanged
        ps_ImportMethodHandles()
    End Sub

    Private Sub rbtnSubGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSubGroup.CheckedChanged
        ps_ImportMethodHandles()
    End Sub

    Private Sub ps_ImportMethodHandles()
        Try
            ' The raw-data method hides the FileName column and turns the location into an
            ' error-log export folder. The other methods show FileName again, and the auto-select
            ' button appears only on the non-sub-group form.
            If rbtnTBRawData.Checked = True Then
                lblImportLocation.Text = "Error Log Export Location"
                With dgvDetails
                    If .Columns.Count > 0 Then
                        If .Columns.Contains("FileName") = True Then
                            .Columns("FileName").Visible = False
                        End If
                    End If
                End With
                btnAISelect.Visible = False
            Else
                lblImportLocation.Text = "Default Directory"
                With dgvDetails
                    If .Columns.Count > 0 Then
                        If .Columns.Contains("FileName") = True Then
                            .Columns("FileName").Visible = True
                        End If
                    End If
                End With
                If Me.Name <> "Trx_BatchImportTB_SubGroup" Then
                    btnAISelect.Visible = True
                Else
                    btnAISelect.Visible = False
                End If
            End If

            btnSetDefaultDir.Visible = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAISelect_Click(sender As System.Object, e As System.EventArgs) Handles btnAISelect.Click
        pclsTrx_BatchImportTB.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub


    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The directory is stored only after the location passes validation. sConsoleDefaultDir is
        ' updated too, so Browse falls back to the new value straight away.
        If pclsTrx_BatchImportTB.gf_Validate(objError, txtImportLocation) = True Then
            gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub

End Class
