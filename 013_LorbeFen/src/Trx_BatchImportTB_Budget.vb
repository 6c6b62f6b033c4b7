' Windows form that gathers budget trial-balance files into a named batch, saves and deletes that
' batch, and imports its rows, passing every data operation to one clsTrx_BatchImportTBBudget
' object that is handed the form's controls. Load builds the grid, and Shown applies the saved
' default folder and the access check. Picking a batch in cboBatch may ask the user to save
' unsaved changes first, then loads the chosen batch. The mblnDirty flag is shared by every
' handler: text, grid and checkbox handlers set it to YES, and saving, loading or clearing sets it
' back to NO. blnCopy and sBatchName, together with the validation handler, decide whether a typed
' batch name loads a batch, copies one or is refused.
Imports System.Threading
Imports System.IO
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports System.Reflection

Public Class Trx_BatchImportTB_Budget
    ''' <summary>
    ''' Business object that does all retrieval, validation and saving for this form; it is used for
    ''' the whole life of the form.
    ''' </summary>
    Dim pclsTrxBatchImportTBBudget As New clsTrx_BatchImportTBBudget
    ''' <summary>
    ''' Stays False until Load has finished, so CellEnter does not open the file picker while the
    ''' grid is being filled; Load sets it to True at the end.
    ''' </summary>
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Set by the Copy button and cleared by ClearForm; while it is True, a batch name that is
    ''' already stored is refused instead of being loaded.
    ''' </summary>
    Dim blnCopy As Boolean
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Name of the batch last handled in cboBatch_Validated. A new name is compared with it to skip
    ''' repeated validation, and it is the target when the old batch is saved before switching.
    ''' </summary>
    Dim sBatchName As String = ""
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Form-wide modified state, checked when closing and when switching batches; many handlers set
    ''' it to YES, and it goes back to NO only after a load, save, delete or copy.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Default import folder, loaded under this form's name and the assembly name, and replaced
    ''' when the user sets a new default.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Name of the executing assembly, used with Me.Name as the key for saving and loading the
    ''' default folder.
    ''' </summary>
    Private currentAssemblyFullName As String = ""

    Private Sub Trx_BatchImportTB_Budget_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The period checkbox is relabelled at run time and hidden when gf_checkOpeningYear
        ' reports an opening year, so in that year it cannot be ticked to disable cboPeriod.
        Me.chkMultiplePeriod.Text = "All Period"
        Dim blnOpeningYear As Boolean = False
        blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear()
        If blnOpeningYear = True Then
            Me.chkMultiplePeriod.Visible = False
        End If
        currentAssemblyFullName = [Assembly].GetExecutingAssembly().GetName().Name
        ' Fills sConsoleDefaultDir by reference; the import location text box starts with this
        ' folder.
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        ' Reset after the text box is filled, because the TextChanged handler sets mblnDirty to
        ' YES whenever the location is not empty.
        mblnDirty = clsData.Modified.NO
        Dim blnAccess As Boolean = gf_ValidateAllowViewForm("BudgetTrans", clsData.UserGroupId, False)
        ' Users without view rights on "BudgetTrans" get the form closed straight after it is
        ' shown.
        If blnAccess = False Then Me.Close()
    End Sub
    Private Sub Trx_BatchImportTB_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            dgvDetails.Columns.Clear()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Trx_BatchImportTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim thrProcessBar As Threading.Thread = Nothing
        ' Starts BackgroundProcessBar on a high-priority background thread while the form
        ' initialises. The thread is never joined; the loader is turned off by setting
        ' SplashFrom.LoadingCircle1.Active to False at the end.
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        blnDirty = False

        ' The caller must put the MDI parent form in Tag before showing this form.
        Me.MdiParent = Me.Tag
        tabInfomation.TabPages.Remove(tabpSummary)

        With pclsTrxBatchImportTBBudget
            ' Calls both gf_IntializeForm overloads: first with all the selection controls, then
            ' with only the grid and period box, which is the overload used again after each load
            ' and save.
            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.cboPlan, Me.chkMultiplePeriod)
            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)
        End With


        ' Setting ChkAll runs chkAll_CheckedChanged, so every grid row is shown from the start.
        ChkAll.Checked = True
        ' Only from this point can entering a file column open the file picker.
        blnDirty = True
        blnCopy = False
        mblnDirty = clsData.Modified.NO
        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup grid's columns depend on which field cboPeriod returns, so each case
            ' hides the key columns of its own data shape and renames the visible one.
            Select Case Me.cboPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns.Item("Fin_Period_Code").Visible = False
                    .Columns.Item("Fin_Year_Code").Visible = False
                    .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                    .Columns.Item("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns.Item("Fin_Period_Code").Visible = False
                    .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns.Item("Fin_Period_Code").Visible = False
                    .Columns.Item("RowNo").Visible = False
                    .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns.Item("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated

        If cboPeriod.Text <> "" Then
            ' The grid is rebuilt for the new period whenever a period is chosen; leaving the box
            ' empty keeps the current grid.
            pclsTrxBatchImportTBBudget.gf_IntializeForm(dgvDetails, cboPeriod)
        End If


    End Sub

    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        With Me.cboPlan.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_BudgetPlan_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("Code").HeaderText = "Code"
            .Columns.Item("Code").Width = 70
            .Columns.Item("Description").HeaderText = "Description"
            .Columns.Item("Description").Width = 50

        End With
    End Sub
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        ' Nothing is done when the grid has exactly 8 columns; DataBindingComplete uses the same
        ' test.
        If Me.dgvDetails.Columns.Count = 8 Then

        Else
            If cboBatch.Text = "" Then Exit Sub
            ' Leaving the box with the same name again does nothing, because sBatchName holds the
            ' last name handled.
            If cboBatch.Text = sBatchName Then Exit Sub
            Try
                Dim sbacthdescription As String = ""

                With pclsTrxBatchImportTBBudget
                    Dim blnNotModified As Boolean
                    ' These locals hide the form-level blnDirty inside this handler, so the values
                    ' set here never change the flag that CellEnter reads.
                    Dim blnDirty As Boolean
                    Dim blnNeedSave As Boolean
                    ' Decides whether to load at once or ask first. A clean form loads directly. A
                    ' dirty form that already has a batch asks to save, unless in copy mode. A
                    ' dirty, unnamed form asks only when gf_RetrieveRecord returns True for the
                    ' typed name.
                    If Me.mblnDirty = clsData.Modified.NO Then
                        blnNeedSave = True
                    ElseIf sBatchName <> "" Then
                        If blnCopy = False Then
                            blnDirty = True
                            blnNeedSave = False
                        Else
                            blnDirty = False
                            blnNeedSave = True
                        End If
                    Else
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.cboBatch, Me.cboPlan, Me.cboPeriod, Me.lblPeriod, Me.chkMultiplePeriod, Me.rbtnYTD, Me.rbtnCM, Me.ChkAll, blnNotModified, True) = True Then
                            If blnCopy = False Then blnDirty = True Else blnNeedSave = True
                        Else
                            blnDirty = False
                        End If
                    End If
                    ' Before asking, the combo is set back to the old name so a save writes the
                    ' old batch, and the typed name is kept in sbacthdescription to be put back
                    ' afterwards.
                    If blnDirty = True Then
                        sbacthdescription = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        ' Yes saves the old batch and loads the new one only if the save works. A
                        ' failed security check keeps the old batch. No drops the changes and
                        ' loads the new one. Cancel keeps the old batch. Example: typing "B2" over
                        ' a modified "B1" and answering Cancel leaves "B1" in the box and loads
                        ' nothing.
                        If lngMessage = vbYes Then
                            If .gf_ValidateUserSecurities(True) = True Then
                                If .gf_Validate(objError, Me.txtImportLocation, Me.dgvDetails, Me.cboBatch, Me.cboPlan, "Save") = True Then
                                    If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.cboPeriod, Me.cboPlan, sBatchName, Me.rbtnYTD, Me.rbtnCM, Me.chkMultiplePeriod, Me.Name) = True Then
                                        Me.cboBatch.Text = sbacthdescription
                                        blnNeedSave = True
                                    End If
                                End If
                            Else
                                Me.cboBatch.Text = sBatchName
                                blnNeedSave = False
                            End If
                        ElseIf lngMessage = vbNo Then
                            Me.cboBatch.Text = sbacthdescription
                            blnNeedSave = True
                        ElseIf lngMessage = vbCancel Then
                            Me.cboBatch.Text = sBatchName
                            blnNeedSave = False
                        End If
                    End If
                    If blnNeedSave = True Then
                        ' The first call, with True, only decides whether the batch can be loaded.
                        ' The second call, with False, fills the grid, and its blnNotModified
                        ' result sets mblnDirty. The grid is hidden and shown and its layout
                        ' suspended so it redraws once.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.cboBatch, Me.cboPlan, Me.cboPeriod, Me.lblPeriod, Me.chkMultiplePeriod, Me.rbtnYTD, Me.rbtnCM, Me.ChkAll, blnNotModified, True) = True Then
                            If blnCopy = False Then
                                Me.dgvDetails.SuspendLayout()
                                dgvDetails.Visible = False
                                dgvDetails.Visible = True
                                ' Clearing chkShowAll runs its handler, which clears Select on
                                ' every row and sets ChkAll to False before the batch is loaded
                                ' again.
                                Me.chkShowAll.Checked = False
                                .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.cboBatch, Me.cboPlan, Me.cboPeriod, Me.lblPeriod, Me.chkMultiplePeriod, Me.rbtnYTD, Me.rbtnCM, Me.ChkAll, blnNotModified, False)
                                .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)
                                If blnNotModified = True Then mblnDirty = clsData.Modified.NO Else mblnDirty = clsData.Modified.YES
                                Me.dgvDetails.ResumeLayout()
                                dgvDetails.Visible = True
                            Else
                                ' In copy mode, a name that gf_RetrieveRecord accepts is refused
                                ' with the "ExistBatchName" message and the box is cleared, so a
                                ' copy cannot take a stored batch's name.
                                Dim dialogResult As DialogResult = MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                Me.cboBatch.Text = ""
                            End If
                        Else
                            ' The typed name could not be loaded, so it stays as the name of a new
                            ' batch and the form is marked modified if it differs from the
                            ' previous name.
                            If Me.cboBatch.Text.Trim() <> sBatchName Then mblnDirty = clsData.Modified.YES
                        End If
                    Else
                        If Me.cboBatch.Text.Trim() <> "" Then mblnDirty = clsData.Modified.YES
                    End If
                    ' Clearing SelectedPath makes the next Browse start from the import location
                    ' or the default folder again.
                    Me.FolderBrowserDialog.SelectedPath = ""
                    ' Set last, so the next validation compares against the name now in the box,
                    ' including a name put back after Cancel or a refusal.
                    sBatchName = cboBatch.Text

                End With
            Finally

                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Although named Validated, this handler is wired to TextChanged, so any non-empty plan text
    ''' marks the form modified.
    ''' </summary>
    Private Sub cboPlan_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlan.TextChanged
        If cboPlan.Text <> "" Then mblnDirty = clsData.Modified.YES

    End Sub
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FMergeBusiness.clsExtended.CheckFolderExists(sConsoleDefaultDir)

        'Get Default path of OpeFileDialog 
        Me.FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        ' Start folder for the browser: the previous selection if there is one, otherwise the
        ' typed location if that folder exists, otherwise the saved default folder.
        If Me.FolderBrowserDialog.SelectedPath = "" Then

            'If FolderBrowserDialog.SelectedPath not set value 
            If FMergeBusiness.clsExtended.IsDBStrNull(Me.txtImportLocation.Text) <> "" Then
                If Directory.Exists(Me.txtImportLocation.Text) = True Then
                    Me.FolderBrowserDialog.SelectedPath = Me.txtImportLocation.Text
                Else
                    Me.FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                Me.FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            Me.FolderBrowserDialog.SelectedPath = Me.FolderBrowserDialog.SelectedPath
        End If

        ' Only OK changes the import location; cancelling keeps the current text.
        If Me.FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtImportLocation.Text = Me.FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If

    End Sub
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then mblnDirty = clsData.Modified.YES
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' When gf_CloseForm returns Yes, the save-and-close path runs, and the form then closes
        ' only if that save works.
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then Exit Sub
        ' gf_RetrieveDeleteRecord returns a mode that is also passed to gf_DeleteTrans; a mode of
        ' 0 stops before any thread or prompt is started.
        Dim lngMode As Integer = pclsTrxBatchImportTBBudget.gf_RetrieveDeleteRecord(cboBatch.Text)
        If lngMode = 0 Then Exit Sub
        Dim objError As New ErrorProvider
        Dim thrProcessBar As Threading.Thread = Nothing
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        Try
            With pclsTrxBatchImportTBBudget
                If .gf_ValidateUserSecurities(False) = True Then
                    If clsData.gf_DeleteTrans(lngMode) = Windows.Forms.DialogResult.Yes Then
                        ' Before saving, Select is cleared on every row, so the batch is saved
                        ' with no row selected.
                        For intCount As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows.Item(intCount).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.cboPeriod, Me.cboPlan, Me.cboBatch.Text, Me.rbtnYTD, Me.rbtnCM, Me.chkMultiplePeriod, Me.Name) = True Then

                            ' After the save, the grid is rebuilt and every row shown with its
                            ' file name cleared, and then the rest of the form is reset.
                            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)
                            For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                                Me.dgvDetails.Rows.Item(i).Visible = True
                                Me.dgvDetails.Rows.Item(i).Cells("FileName").Value = ""
                            Next
                            ClearForm()

                            Me.cboBatch.Text = ""  'Cause clear batchname combobox 
                            ' Set after ClearForm and clearing the batch box, because ClearForm
                            ' refills the import location and that TextChanged handler would mark
                            ' the form modified again.
                            mblnDirty = clsData.Modified.NO

                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole import; every exit path, the Finally block included,
        ' enables it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim objError As New ErrorProvider
        Dim thrProcessBar As Threading.Thread = Nothing
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        Dim intCount As Integer
        Try
            With Me.dgvDetails
                'Check at least one row Visible = True
                If .Rows.Count > 0 Then
                    ' Selects the Select cell of the first visible row, or of the first visible
                    ' row found when row 0 is hidden; with no visible rows, no cell is selected.
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i As Integer = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Clears Status, Progress and the status colour on every row before the run.
                    ' CellValueChanged ignores these two columns, so the reset does not mark the
                    ' form modified.
                    For intCount = 0 To .Rows.Count - 1
                        .Rows(intCount).Cells("Status").Value = ""
                        .Rows(intCount).Cells("Progress").Value = 0
                        .Rows(intCount).Cells("Status").Style.BackColor = Color.White
                    Next

                End If

            End With
            With pclsTrxBatchImportTBBudget
                Me.ChkAll.Checked = False
                ' Called directly because setting Checked to False raises no event when it is
                ' already False, and the hiding of unselected rows must run before processing.
                Call chkAll_CheckedChanged(Nothing, Nothing)
                If .gf_ValidateBatchProcessUserSecurities() = True Then

                    If .gf_Validate(objError, Me.txtImportLocation, Me.dgvDetails, Me.cboBatch, Me.cboPlan, "Process") = True Then
                        ' Check if account year open
                        If gf_ValidateYearLock(objError, Me.cboPeriod) Then
                            ' Rows are checked one at a time; a row that fails gf_Validate is
                            ' skipped and the loop goes on to the next row, with chkReImport
                            ' passed to each check.
                            For intItem As Integer = 0 To dgvDetails.Rows.Count - 1
                                If .gf_Validate(objError, Me.dgvDetails, Me.txtImportLocation.Text, Me.cboPeriod, Me.cboPlan, intItem, Me.chkReImport.Checked) = True Then
                                    .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, Me.cboPlan, Me.txtImportLocation.Text, intItem, Me.chkMultiplePeriod, Me.rbtnYTD, Me.Name)
                                End If
                            Next
                        End If
                    End If

                End If

            End With
            ' Waits one second before enabling the form again.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is cancelled here, so the handler ends normally and runs the
            ' same re-enabling steps.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' The form closes only after a successful save. An exception is shown, and the form stays
    ''' open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxBatchImportTBBudget
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, Me.txtImportLocation, Me.dgvDetails, Me.cboBatch, Me.cboPlan, "Save") = True Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.cboPeriod, Me.cboPlan, Me.cboBatch.Text, Me.rbtnYTD, Me.rbtnCM, Me.chkMultiplePeriod, Me.Name) = True Then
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
            With pclsTrxBatchImportTBBudget
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, Me.txtImportLocation, Me.dgvDetails, Me.cboBatch, Me.cboPlan, "Save") = True Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.txtImportLocation.Text, Me.cboPeriod, Me.cboPlan, Me.cboBatch.Text, Me.rbtnYTD, Me.rbtnCM, Me.chkMultiplePeriod, Me.Name) = True Then
                            ' After a successful save the grid is rebuilt, all rows are shown, and
                            ' file names and Select are cleared, so a new batch starts from an
                            ' empty grid.
                            .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)
                            For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                                Me.dgvDetails.Rows.Item(i).Visible = True
                                Me.dgvDetails.Rows.Item(i).Cells("FileName").Value = ""
                                Me.dgvDetails.Rows.Item(i).Cells("Select").Value = False
                            Next

                            ClearForm()
                            Me.cboBatch.Text = ""
                            ' Comes last for the same reason as in Delete: the earlier reset steps
                            ' set mblnDirty to YES through the TextChanged handlers.
                            mblnDirty = clsData.Modified.NO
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
            Dim Result As Windows.Forms.DialogResult
            With pclsTrxBatchImportTBBudget
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    ' Copy is only offered when the security check and gf_ValidateCopy both pass
                    ' and the user answers Yes. Any exception here is ignored.
                    If .gf_ValidateCopy(Me.dgvDetails) = True Then
                        Result = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If Result = Windows.Forms.DialogResult.Yes Then
                            ' The grid keeps its rows, while the batch name, sBatchName and the
                            ' modified state are cleared. The next name typed therefore counts as
                            ' new and is refused if it already exists.
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.NO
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

        ' Only the column of the first selected cell is passed on, not its row.
        If Me.dgvDetails.SelectedCells.Count > 0 Then pclsTrxBatchImportTBBudget.gf_DatagridLookupColumn(Me.dgvDetails, Me.dgvDetails.SelectedCells(0).ColumnIndex)

    End Sub
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        Dim intFlag As Integer
        Select Case e.ColumnIndex
            ' Entering column index 2 or 10 opens a file picker. Only the file name, without its
            ' folder, is stored in the cell, and cancelling keeps the cell as it was.
            Case 2, 10
                intFlag = 1

            Case Else
                intFlag = 0
        End Select

        ' The picker needs both a finished Load and an import location, which becomes its start
        ' folder.
        If intFlag <> 0 Then
            If blnDirty = False Then Exit Sub
            If txtImportLocation.Text = "" Then Exit Sub
            OpenFileDialog.InitialDirectory = Me.txtImportLocation.Text
            OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx|Finmerge Sub-Group Files (*.bz)|*.bz"
            OpenFileDialog.DefaultExt = "xls"
            OpenFileDialog.FilterIndex = 1
            OpenFileDialog.RestoreDirectory = False
            ' An existing file name in the cell is used as the suggested name in the dialog.
            If Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                OpenFileDialog.FileName = Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If
            If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                dgvDetails.Select()
                ' Writes to CurrentCell, which is the cell just entered, after the grid gets focus
                ' back from the dialog.
                dgvDetails.CurrentCell.Value = Path.GetFileName(OpenFileDialog.FileName)
            End If
        End If

    End Sub
    Private Sub dgvDetails_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvDetails.DataBindingComplete
        Dim thrProcessBar As Threading.Thread = Nothing
        thrProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrProcessBar.Priority = ThreadPriority.Highest
        thrProcessBar.IsBackground = True
        thrProcessBar.Start()
        Try
            ' Exits when the grid has exactly 8 columns. The Finally block still resets the cursor
            ' and loader that were started above.
            If Me.dgvDetails.Columns.Count = 8 Then Exit Sub
            Me.dgvDetails.SuspendLayout()
            With pclsTrxBatchImportTBBudget
                ' Called with False for both flags and without reading the result, after every
                ' binding; the grid is then rebuilt for the current period.
                .gf_RetrieveRecord(Me.dgvDetails, Me.txtImportLocation, Me.cboBatch, Me.cboPlan, Me.cboPeriod, Me.lblPeriod, Me.chkMultiplePeriod, Me.rbtnYTD, Me.rbtnCM, Me.ChkAll, False, False)
                .gf_IntializeForm(Me.dgvDetails, Me.cboPeriod)
            End With
            Me.dgvDetails.ResumeLayout()
            dgvDetails.Visible = True
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' Writes to Progress and Status are ignored, so import progress never marks
                    ' the batch modified; other edits do, but only while a cell is selected.
                    If e.ColumnIndex <> .Columns.Item("Progress").Index And e.ColumnIndex <> .Columns.Item("Status").Index Then
                        mblnDirty = clsData.Modified.YES
                    End If
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                ' Writes the checkbox state into every row's Select cell, so the box selects or
                ' clears all rows.
                Me.dgvDetails.Rows.Item(i).Cells("Select").Value = Me.chkShowAll.Checked
            Next
            If Me.chkShowAll.Checked = True Then
                ' Changing ChkAll runs chkAll_CheckedChanged, so clearing this box also hides rows
                ' according to the new, empty selection.
                Me.ChkAll.Checked = True
            Else

                Me.ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.YES
        Catch ex As Exception

        End Try

    End Sub
    Private Sub chkMultiplePeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMultiplePeriod.CheckedChanged
        If chkMultiplePeriod.Checked = True Then
            cboPeriod.Enabled = False
        Else
            cboPeriod.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Shows every row when checked. When unchecked it hides the unselected rows, but only if at
    ''' least one row is selected. Example: 5 rows with 2 selected leaves 2 visible; with none
    ''' selected, visibility stays as it was.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked = True Then
                For intCount As Integer = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(intCount).Visible = True
                Next
            Else
                ' The current cell is cleared first because a DataGridView cannot hide the row
                ' that holds the current cell.
                Me.dgvDetails.CurrentCell = Nothing
                Dim SelectedFound As Boolean
                For intCount As Integer = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(intCount).Cells("Select").Value = True Then
                        SelectedFound = True
                        Exit For
                    End If
                Next
                If SelectedFound = True Then
                    For intCount As Integer = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(intCount).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(intCount).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Puts the batch fields back to their starting values. It reloads the stored default folder
    ''' instead of keeping the one typed, and it clears sBatchName and blnCopy so the next batch
    ''' name is treated as new.
    ''' </summary>
    Private Sub ClearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboPlan.Text = ""
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        chkMultiplePeriod.Checked = False
        chkReImport.Checked = False
        chkShowAll.Checked = False
        ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
    End Sub
    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrxBatchImportTBBudget.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The default is saved only when gf_Validate accepts the location. The cached copy is
        ' updated as well, so Browse uses the new folder at once.
        If pclsTrxBatchImportTBBudget.gf_Validate(objError, txtImportLocation) Then
            gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
End Class
