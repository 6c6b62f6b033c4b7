' Runs a WinForms screen for defining named batches of Excel workbooks and importing them into, or
' exporting them from, a chosen period and template. The form gathers its controls and hands them
' to one shared clsW_BatchNTFS_Tranx instance, which loads lookups, retrieves, validates, saves
' and processes batches. Form state lives in a few fields: mblnDirty marks unsaved changes,
' sBatchName holds the batch currently loaded, and blnCopy switches naming into copy mode. Batch
' changes are handled in cboBatch_Validated, which may ask to save the old batch before loading
' the new one, and most control events set mblnDirty so that closing or navigating can prompt.
Imports System.IO
Imports System.Threading
Imports FMergeBusiness
Public Class W_BatchNTFS_Tranx
#Region " Variable Declaration "

    ''' <summary>
    ''' Single helper instance shared by every handler; all retrieval, validation, saving and
    ''' processing goes through it.
    ''' </summary>
    Private pclsW_BatchNTFS_Tranx As New clsW_BatchNTFS_Tranx
    ''' <summary>
    ''' Collects validation messages from gf_Validate calls; chkProtected_CheckedChanged clears it
    ''' when the password lookup appears.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set to True on load and never cleared here, so the file pickers in the grid handlers are
    ''' always allowed once the form is loaded.
    ''' </summary>
    Private blnDirty As Boolean
    Private blnCopy As Boolean 'Check if Command Button = Copy
    ''' <summary>
    ''' One folder dialog reused for the form's lifetime, so its SelectedPath carries over between
    ''' browses until clearForm or cboBatch_Validated resets it to "".
    ''' </summary>
    Private form As New FolderBrowserDialog
    ''' <summary>
    ''' Shared by the grid's click and cell-enter handlers; each resets its directory and filter
    ''' before showing it.
    ''' </summary>
    Private OpenDialog As New OpenFileDialog
    ''' <summary>
    ''' Name of the batch last accepted by cboBatch_Validated; comparing it with cboBatch.Text tells
    ''' that handler whether the user moved to another batch, and it is the name saved when the user
    ''' agrees to save before navigating.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Unsaved-changes flag checked by the close and navigate prompts; most control events set it
    ''' to Yes and successful loads or saves reset it to No.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Folder from the per-form saved setting; it is the starting import or export location and the
    ''' browse fallback, and it is updated when the user sets a new default.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Key used with Me.Name when reading and storing the per-form default directory.
    ''' </summary>
    Private currentAssemblyFullName As String = ""

#End Region

#Region "Form Event"
    ''' <summary>
    ''' Starts the progress indicator on its own thread, builds lookups and the grid, then applies
    ''' defaults. Setting mblnDirty to No comes last, because the earlier checkbox and textbox
    ''' assignments raise handlers that mark the form modified.
    ''' </summary>
    Private Sub W_BatchNTFS_Tranx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The indicator thread is a background thread so it cannot keep the process alive; it is
        ' stopped by setting SplashFrom.LoadingCircle1.Active to False at the end of this method.
        Dim thFrmLoad As New Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thFrmLoad.Priority = ThreadPriority.Highest
        thFrmLoad.IsBackground = True
        thFrmLoad.Start()

        'To Remove the Summary Tab
        tabInfomation.TabPages.Remove(tabpSummary)
        dgvDetails.Visible = True

        With pclsW_BatchNTFS_Tranx
            ' The first overload fills the entity, group, period, batch, template, password and
            ' export-formula lookups; the second call below prepares the grid for the current
            ' period.
            Call .gf_IntializeForm(cboEntity, cboGroup, cboPeriod, cboBatch, cboTemplate, cboPassword, lblPeriod, chkTemplatePlan, cboExportFormula)
            Call .gf_dgvInitialize(dgvDetails, 2)
            Call .gf_IntializeForm(dgvDetails, cboPeriod)
        End With

        'To Set Curret Name of File with Assembly Name
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' Fills sConsoleDefaultDir (passed ByRef by the look of the next line) with the saved
        ' folder for this form and assembly.
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        txtImportLocation.Text = sConsoleDefaultDir
        ' Import is the starting mode; rbtnExport_CheckedChanged only changes the
        ' import/export-specific controls when the export button changes state.
        rbtnImport.Checked = True
        lblPassword.Visible = False
        cboPassword.Visible = False
        ChkAll.Checked = True
        chkAllowOverwrite.Visible = False
        chkShowHiddenDesc.Visible = False
        chkExistingData.Visible = False
        chkValidatedTemplate.Checked = False
        chkExistingData.Checked = False
        cboExportFormula.Enabled = False
        blnDirty = True
        blnCopy = False
        mblnDirty = clsData.Modified.No
        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks view rights after the form is visible and closes it when the user group lacks access
    ''' to "NTFSTrans".
    ''' </summary>
    Private Sub W_BatchNTFS_Tranx_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        cboBatch.Focus()
        If Not clsData.gf_ValidateAllowViewForm("NTFSTrans", clsData.UserGroupId, False) Then 'Validate Form Access Rights
            Me.Close()
        End If
    End Sub
#End Region

#Region "Combo Datasbinding"
    ''' <summary>
    ''' Picks the column layout that matches the kind of lookup currently bound: template packs when
    ''' chkTemplatePlan is ticked, single templates otherwise.
    ''' </summary>
    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        If chkTemplatePlan.Checked = True Then
            cboTemplatePlanDataBinding(cboTemplate)
        Else
            cboTemplateDataBinding(cboTemplate)
        End If
    End Sub
    ''' <summary>
    ''' Hides the key column of the single-template lookup and labels the visible code and
    ''' description columns.
    ''' </summary>
    Private Sub cboTemplateDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Same layout as for single templates, except that the hidden key column is the template-pack
    ''' code.
    ''' </summary>
    Private Sub cboTemplatePlanDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_TemplatePlan_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Hides the key, row number and stored password columns so the password lookup shows only code
    ''' and description.
    ''' </summary>
    Private Sub cboPassword_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPassword.DataCompleteBinding
        With cboPassword.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_PasswordCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("ExcelPassword").Visible = False
            .Columns("Notes_PasswordCode").HeaderText = "Code"
            .Columns("PasswordDescription").HeaderText = "Description"
            .Columns("PasswordDescription").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The columns to relabel depend on cboPeriod.ReturnValue, which holds the lookup's key field:
    ''' fiscal year, quarter or period; any other value leaves the grid untouched.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding, cboPassword.DataCompleteBinding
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

    ''' <summary>
    ''' Rebuilds the grid for a newly chosen period while keeping mblnDirty as it was, so
    ''' reinitialising the grid does not by itself change whether the form counts as modified. An
    ''' empty period is ignored.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text <> "" Then
            Dim pblnDirty As Boolean = mblnDirty
            pclsW_BatchNTFS_Tranx.gf_IntializeForm(dgvDetails, cboPeriod)
            If pblnDirty Then
                mblnDirty = clsData.Modified.Yes
            Else
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub
#End Region

#Region "Object Control Event"
    ''' <summary>
    ''' Handles the user moving to another batch name. With no unsaved changes the batch loads
    ''' directly. With changes, the user is asked to save, discard or cancel. In copy mode an
    ''' existing name is rejected so the copied rows stay on screen under the new name.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        'This method is trigger by Query
        Dim sTemp As String
        Dim bAllowNavigate As Boolean
        Dim bAllowLoad As Boolean
        Dim dr As DialogResult
        Dim pclsTransaction As clsW_BatchNTFS_Tranx
        Dim blnAllowToGetRecord As Boolean

        ' The same 8-column guard appears in dgvDetails_DataBindingComplete; in that grid state
        ' neither handler loads anything.
        If dgvDetails.Columns.Count = 8 Then
            Exit Sub
        End If

        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Re-validating the name already loaded does nothing, so focus changes alone never trigger
        ' a reload.
        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If

        Try
            sTemp = ""
            pclsTransaction = pclsW_BatchNTFS_Tranx

            If mblnDirty = clsData.Modified.No Then
                bAllowLoad = True
            Else
                ' A batch is already loaded and has changes, so leaving it needs the
                ' save/discard/cancel prompt, except in copy mode where the new name is loaded or
                ' rejected without prompting.
                If sBatchName <> "" Then
                    If Not blnCopy Then
                        bAllowNavigate = True
                        bAllowLoad = False
                    Else
                        bAllowNavigate = False
                        bAllowLoad = True
                    End If
                Else

                    ' With no batch loaded yet but unsaved changes, a lookup with the final
                    ' argument True decides the path. A True result is handled like an existing
                    ' batch: it prompts outside copy mode and is rejected in copy mode.
                    If pclsTransaction.gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, cboTemplate, chkAllTemplate, chkProtected, cboPassword, ChkAll, _
                                                         chkTemplatePlan, chkShowHiddenDesc, cboExportFormula, blnAllowToGetRecord, chkShowAll, True) = True Then
                        If Not blnCopy Then
                            bAllowNavigate = True
                        Else
                            bAllowLoad = True
                        End If
                    Else
                        bAllowNavigate = False
                    End If
                End If

                ' Example: batch "A" is loaded and edited, and the user types "B". sTemp keeps "B"
                ' and the combo shows "A" again during the prompt. Yes saves under "A" and then
                ' loads "B". No loads "B" and drops the edits. Cancel keeps "A".
                If bAllowNavigate Then
                    sTemp = cboBatch.Text
                    cboBatch.Text = sBatchName

                    'Return YES - Updated Record Save To Database;No - Discard Change and Navigating;Cancel - Previous Record
                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                    If lngMessage = MsgBoxResult.Yes Then
                        ' If the user lacks rights to save, the move is refused and the combo
                        ' returns to the loaded batch.
                        If pclsTransaction.gf_ValidateUserSecurities(True) = True Then
                            'Save Updated record to database before Retrieving New record in the Data entry form
                            If pclsTransaction.gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, rbtnImport, rbtnExport, _
                                                           chkProtected, cboPassword, chkAllTemplate, cboTemplate, chkTemplatePlan, btnBrowse, cboExportFormula, "Save") = True Then
                                ' The save uses sBatchName rather than the combo text so the edits
                                ' go to the batch being left; if validation or save fails,
                                ' bAllowLoad stays False and the combo keeps showing the old
                                ' batch.
                                If pclsTransaction.gf_SaveRecord(dgvDetails, txtImportLocation.Text, sBatchName, cboTemplate, chkAllTemplate, chkProtected, cboPassword, chkTemplatePlan, Me.Name, cboExportFormula) = True Then
                                    cboBatch.Text = sTemp
                                    bAllowLoad = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            bAllowLoad = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = sTemp
                        bAllowLoad = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        bAllowLoad = False
                    End If
                End If
            End If

            ' A True result from the checking call is treated as the batch existing. Outside copy
            ' mode the rows are then loaded with the final argument False. In copy mode the name
            ' is refused as already in use and cleared.
            If bAllowLoad Then
                If pclsTransaction.gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, cboTemplate, chkAllTemplate, chkProtected, cboPassword, ChkAll, _
                                                     chkTemplatePlan, chkShowHiddenDesc, cboExportFormula, blnAllowToGetRecord, chkShowAll, True) Then
                    If Not blnCopy Then
                        dgvDetails.SuspendLayout()
                        clearErrorText()
                        ' Layout is suspended while the rows are filled and the grid is rebuilt
                        ' for the period, so the grid redraws once.
                        pclsTransaction.gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, cboTemplate, chkAllTemplate, chkProtected, cboPassword, ChkAll, _
                                                          chkTemplatePlan, chkShowHiddenDesc, cboExportFormula, blnAllowToGetRecord, chkShowAll, False)

                        Call pclsTransaction.gf_IntializeForm(dgvDetails, cboPeriod)

                        ' blnAllowToGetRecord is filled by the retrieve call; when it comes back
                        ' False, the loaded batch is still marked as modified.
                        If blnAllowToGetRecord Then
                            mblnDirty = clsData.Modified.No
                        Else
                            mblnDirty = clsData.Modified.Yes
                        End If
                        dgvDetails.ResumeLayout()
                        dgvDetails.Visible = True
                    Else
                        dr = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        cboBatch.Text = ""
                    End If
                Else 'The Combofield was not change
                    ' No existing batch was found. Copy example: after Copy, typing a new name "C"
                    ' reaches this branch, keeps the copied rows, and marks the form modified so
                    ' "C" can be saved as a new batch.
                    If cboBatch.Text.Trim <> sBatchName Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If
            Else
                If cboBatch.Text.Trim <> "" Then
                    mblnDirty = clsData.Modified.Yes
                End If
            End If
            ' Clearing the folder dialog's remembered path makes the next browse start from the
            ' location shown in the text box.
            form.SelectedPath = ""
            sBatchName = cboBatch.Text
        Finally
            Me.Cursor = Cursors.Default
            ' Lets pending paint and cursor messages run before the handler returns.
            Application.DoEvents()
        End Try

    End Sub
    ''' <summary>
    ''' Hides the type and row-number columns of the export-formula lookup and shows ParameterID as
    ''' the code.
    ''' </summary>
    Private Sub cboExportFormula_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExportFormula.DataCompleteBinding
        With cboExportFormula.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("ParameterID").HeaderText = "Code"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "DataGridview Control Event"
    ''' <summary>
    ''' Every cell edit first lets the helper set up the lookup column for the selected cell's
    ''' column and the edited row; with nothing selected the edit is cancelled.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsW_BatchNTFS_Tranx.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a cell at column index 14 lets the user pick a workbook from the import folder and
    ''' opens it with the application the shell associates with the file. Nothing happens without an
    ''' import location.
    ''' </summary>
    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        If Not blnDirty Then Exit Sub

        If txtImportLocation.Text = "" Then
            Exit Sub
        End If

        OpenDialog.InitialDirectory = txtImportLocation.Text
        ' FilterIndex 1 makes the .xls filter the starting choice.
        OpenDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenDialog.DefaultExt = "xls"
        OpenDialog.FilterIndex = 1
        OpenDialog.RestoreDirectory = False

        With dgvDetails
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = 14 Then
                    If OpenDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        .Select()

                        Dim StartInfo As New ProcessStartInfo
                        StartInfo.FileName = OpenDialog.FileName

                        Process.Start(StartInfo)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' In import mode, entering a FileName cell opens a picker at the import folder, preset to the
    ''' cell's current file when it has one. Export mode and other columns do nothing.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        Dim dlgOpenFile As New OpenFileDialog

        If rbtnImport.Checked Then
            If dgvDetails.Columns(e.ColumnIndex).Name = "FileName" Then
                If Not blnDirty Then Exit Sub

                If txtImportLocation.Text = "" Then Exit Sub

                OpenDialog.InitialDirectory = txtImportLocation.Text
                OpenDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenDialog.DefaultExt = "xls"
                OpenDialog.FilterIndex = 1
                OpenDialog.RestoreDirectory = False

                With dgvDetails
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                        OpenDialog.FileName = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If

                    If OpenDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        .Select()
                        ' Only the file name is stored, without its folder, so the folder always
                        ' comes from txtImportLocation. Cancelling the dialog keeps the cell.
                        .CurrentCell.Value = System.IO.Path.GetFileName(OpenDialog.FileName)
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs after the grid is rebound. It reloads the batch rows with no result flag and no
    ''' show-all box, then rebuilds the grid for the current period, under the same progress
    ''' indicator as other long steps.
    ''' </summary>
    Private Sub dgvDetails_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvDetails.DataBindingComplete
        Dim threadProgress As New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        threadProgress.Priority = System.Threading.ThreadPriority.Highest
        threadProgress.IsBackground = True
        threadProgress.Start()
        Try
            ' Exit Sub inside the Try still runs the Finally block, so the cursor and progress
            ' indicator are reset on this path too.
            If dgvDetails.Columns.Count = 8 Then
                Exit Sub
            End If
            dgvDetails.SuspendLayout()
            With Me
                pclsW_BatchNTFS_Tranx.gf_RetrieveRecord(.dgvDetails, .txtImportLocation, .cboBatch, .cboTemplate, .chkAllTemplate, _
                                                         .chkProtected, .cboPassword, .ChkAll, .chkTemplatePlan, .chkShowHiddenDesc, .cboExportFormula, False, Nothing, False)
                Call pclsW_BatchNTFS_Tranx.gf_IntializeForm(.dgvDetails, .cboPeriod)
            End With
            dgvDetails.ResumeLayout()
            dgvDetails.Visible = True
        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort cancels the pending abort on this thread, so the ThreadAbortException is
            ' not rethrown when the Catch block ends.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    ''' <summary>
    ''' Marks the form modified for user edits only: changes while no cell is selected, and changes
    ''' in the Progress or Status columns, leave the flag alone. Any exception here is ignored.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex <> .Columns("Progress").Index And e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Button Control Event"
    ''' <summary>
    ''' gf_CloseForm decides from mblnDirty whether to prompt; a Yes answer goes through the full
    ''' save-and-close path, which keeps the form open if saving fails.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub
    ''' <summary>
    ''' The form closes only when rights, validation and save all succeed. Exceptions are reported
    ''' and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim bin_Saved As Boolean

        Try
            With pclsW_BatchNTFS_Tranx
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, rbtnImport, rbtnExport, chkProtected, cboPassword, _
                                    chkAllTemplate, cboTemplate, chkTemplatePlan, btnBrowse, cboExportFormula, "Save") = True Then
                        ' Saves under the name now in the batch combo, unlike the navigation path
                        ' in cboBatch_Validated, which saves under sBatchName.
                        bin_Saved = .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, cboTemplate, chkAllTemplate, chkProtected, _
                                                   cboPassword, chkTemplatePlan, Me.Name, cboExportFormula)

                        If bin_Saved = True Then
                            Me.Close()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the batch under the combo's name, then resets the grid and every control for a new
    ''' entry.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim bln_Saved As Boolean

        Try
            With pclsW_BatchNTFS_Tranx
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, rbtnImport, rbtnExport, chkProtected, cboPassword, _
                                    chkAllTemplate, cboTemplate, chkTemplatePlan, btnBrowse, cboExportFormula, "Save") = True Then
                        bln_Saved = .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, cboTemplate, chkAllTemplate, chkProtected, _
                                                   cboPassword, chkTemplatePlan, Me.Name, cboExportFormula)

                        If bln_Saved = True Then
                            Call pclsW_BatchNTFS_Tranx.gf_dgvInitialize(dgvDetails, 2)
                            Call pclsW_BatchNTFS_Tranx.gf_IntializeForm(dgvDetails, cboPeriod)

                            Call clearForm()
                            ' Must follow clearForm, because clearForm sets the location text and
                            ' check boxes whose change handlers set mblnDirty to Yes.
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
    ''' <summary>
    ''' Asks the helper what deletion message applies to the batch; 0 ends the action silently. Any
    ''' other value goes to the confirmation dialog. On Yes, every row's Select cell is cleared and
    ''' the batch is saved, and that save is the only store call made here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'Confirmation Message - Data Deletion
        Dim intDeleteMessage As Integer, pobj_Thread As Thread
        Dim t As Integer

        If cboBatch.Text = "" Then Exit Sub

        intDeleteMessage = pclsW_BatchNTFS_Tranx.gf_RetrieveDeleteRecord(cboBatch.Text)

        If intDeleteMessage = 0 Then Exit Sub

        pobj_Thread = Nothing
        pobj_Thread = New Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        pobj_Thread.Priority = ThreadPriority.Highest
        pobj_Thread.IsBackground = True
        pobj_Thread.Start()

        Try

            With pclsW_BatchNTFS_Tranx
                ' This Exit Sub is inside the Try, so the Finally block still restores the cursor
                ' and stops the progress indicator.
                If .gf_ValidateUserSecurities(False) = False Then
                    Exit Sub
                Else
                    If clsData.gf_DeleteTrans(intDeleteMessage) = DialogResult.Yes Then
                        For t = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(t).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, cboTemplate, chkAllTemplate, chkProtected, cboPassword, chkTemplatePlan, Me.Name, cboExportFormula) Then
                            Call pclsW_BatchNTFS_Tranx.gf_dgvInitialize(dgvDetails, 2)
                            Call pclsW_BatchNTFS_Tranx.gf_IntializeForm(dgvDetails, cboPeriod)

                            Call clearForm()
                            mblnDirty = clsData.Modified.No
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
    ''' Runs the import or export for the selected rows. The form is disabled while processing, and
    ''' the Finally block re-enables it and restores the scroll position on every path, including
    ''' validation failures and aborts.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim i As Integer

        ' To Call new background to handle the load of the form 
        Dim pobj_Thread As New Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        pobj_Thread.Priority = ThreadPriority.Highest
        pobj_Thread.IsBackground = True
        pobj_Thread.Start()

        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Places selection on the Select cell of the first visible row; when no row is
                    ' visible, nothing is selected.
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End With

            ' Calling the handler directly ensures the filter runs even when ChkAll was already
            ' unchecked, since CheckedChanged is raised only on a real change. The result is that
            ' only ticked rows stay visible when at least one row is ticked.
            ChkAll.Checked = False
            Call chkAll_CheckedChanged(Nothing, Nothing)
            ' Records the first displayed row so the view can be scrolled back after processing
            ' changes the grid.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            With pclsW_BatchNTFS_Tranx
                ' Processing uses the batch-process permission check rather than the save
                ' permission check, and validates with the "Process" mode.
                If .gf_ValidateBatchProcessUserSecurities = False Then
                    Exit Sub
                Else
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, rbtnImport, rbtnExport, chkProtected, cboPassword, _
                                    chkAllTemplate, cboTemplate, chkTemplatePlan, btnBrowse, cboExportFormula, "Process") = False Then
                        Exit Sub
                    Else
                        Me.BringToFront()
                        If rbtnExport.Checked = True Then
                            .gf_ExportToExcel(dgvDetails, cboTemplate, cboPeriod, txtImportLocation.Text, chkAllTemplate, chkProtected, _
                                               cboPassword, chkTemplatePlan, chkHideWs, chkHideExRateSheet, chkAllowOverwrite, Me.Name, _
                                               chkShowHiddenDesc, chkExistingData, cboExportFormula)
                            Me.BringToFront()

                        Else
                            ' Imports run only when the year-lock check passes for the chosen
                            ' period; exports skip this check.
                            If clsData.gf_ValidateYearLock(objError, cboPeriod) = True Then 'Lock Year Validation
                                .gf_ImportFromExcel(dgvDetails, txtImportLocation.Text, cboTemplate, cboPeriod, chkAllTemplate, chkProtected, _
                                                    cboPassword, chkTemplatePlan, Me.Name, chkValidatedTemplate)
                                Me.BringToFront()
                            End If
                        End If
                        dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Activate()
            ' The one-second pause before re-enabling gives the progress indicator thread time to
            ' finish before the form takes input again.
            System.Threading.Thread.Sleep(1000)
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
            'To Set Back Choose Data After Minimize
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
    ''' After rights and copy checks and a Yes answer, this enters copy mode by clearing the batch
    ''' name and sBatchName while keeping the grid rows. The next name typed is then handled by the
    ''' copy branches of cboBatch_Validated. Exceptions are ignored.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim dr As DialogResult
        Try
            With pclsW_BatchNTFS_Tranx
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        dr = GlobalModule.gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If dr = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.No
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

#Region "File Browse Event"
    ''' <summary>
    ''' Chooses where the folder dialog opens. A path kept from an earlier browse in this session
    ''' comes first, then an existing folder typed in the text box, then the saved default folder.
    ''' Cancelling leaves the location unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        form.RootFolder = Environment.SpecialFolder.Desktop
        If form.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) Then
                    form.SelectedPath = txtImportLocation.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = sConsoleDefaultDir
            End If
        Else
            form.SelectedPath = form.SelectedPath
        End If

        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = form.SelectedPath
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Any non-empty location change marks the form modified, including the ones made in code by
    ''' Load and clearForm.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub

#End Region

#Region "Checkbox Event"
    ''' <summary>
    ''' Ticks or unticks the Select cell of every row and sets ChkAll to match, which through
    ''' chkAll_CheckedChanged either shows all rows or leaves only ticked rows visible.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer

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
    ''' <summary>
    ''' Shared by three check boxes, so chkHideWs and chkTemplatePlan also re-run the all-templates
    ''' rule and mark the form modified. When all templates are chosen, the single-template combo is
    ''' emptied and locked.
    ''' </summary>
    Private Sub chkAllTemplate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllTemplate.CheckedChanged, chkHideWs.CheckedChanged, chkTemplatePlan.CheckedChanged
        If chkAllTemplate.Checked = True Then
            cboTemplate.Text = ""
            cboTemplate.Enabled = False
        Else
            cboTemplate.Enabled = True
        End If
        mblnDirty = clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Import mode shows the validated-template box and the AISelect button. Export mode shows
    ''' overwrite, hidden-description and existing-data options and enables the export formula. The
    ''' overwrite box is reset to unchecked whenever export is chosen.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged
        'When Export Btn is Check, clear all Lookup control
        If rbtnExport.Checked = False Then
            chkAllowOverwrite.Visible = False
            chkValidatedTemplate.Visible = True
            chkValidatedTemplate.Checked = False
            chkShowHiddenDesc.Visible = False
            chkExistingData.Visible = False
            cboExportFormula.Enabled = False
            btnAISelect.Visible = True
        Else
            chkAllowOverwrite.Visible = True
            chkAllowOverwrite.Checked = False
            chkValidatedTemplate.Visible = False
            chkShowHiddenDesc.Visible = True
            chkExistingData.Visible = True
            cboExportFormula.Enabled = True
            btnAISelect.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Showing the password lookup also reloads it through the helper; only the password combo and
    ''' period label are passed, with Nothing for the other controls.
    ''' </summary>
    Private Sub chkProtected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProtected.CheckedChanged
        If chkProtected.Checked = True Then
            lblPassword.Visible = True
            cboPassword.Visible = True
            objError.Clear()

            pclsW_BatchNTFS_Tranx.gf_IntializeForm(Nothing, Nothing, Nothing, Nothing, Nothing, cboPassword, lblPeriod, Nothing, Nothing)
        Else
            lblPassword.Visible = False
            cboPassword.Visible = False
        End If
        mblnDirty = clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Switching between single templates and template packs clears the template choice, rebinds
    ''' the lookup (cboTemplate_DataCompleteBinding then picks the matching columns) and hides the
    ''' all-templates option for packs. chkAllTemplate_CheckedChanged also runs for this box.
    ''' </summary>
    Private Sub chkTemplatePlan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTemplatePlan.CheckedChanged
        cboTemplate.Text = ""

        pclsW_BatchNTFS_Tranx.gf_IntializeForm(Nothing, Nothing, Nothing, Nothing, cboTemplate, Nothing, Nothing, chkTemplatePlan, Nothing)

        If chkTemplatePlan.Checked Then
            lblTemplate.Text = "Template Pack"
            chkAllTemplate.Visible = False
            chkAllTemplate.Checked = False
        Else
            lblTemplate.Text = "Template"
            chkAllTemplate.Visible = True
            chkAllTemplate.Checked = False
        End If

        mblnDirty = clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Checked shows every row. Unchecked clears the current cell and hides unticked rows, but only
    ''' when at least one row is ticked; with no ticks, every row stays visible. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim i As Integer
            Dim blnFound As Boolean

            If ChkAll.Checked Then
                For i = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first, since the grid cannot hide the row that holds
                ' the current cell.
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
#End Region

#Region " Function Area "

#Region "Intialize Form"

    ''' <summary>
    ''' Returns every input to its new-batch state, reloads the saved default folder and leaves copy
    ''' mode. Callers reset mblnDirty afterwards, because these assignments fire handlers that set
    ''' it.
    ''' </summary>
    Private Sub clearForm()
        form.SelectedPath = ""
        cboTemplate.Text = ""
        cboBatch.Text = ""
        cboPassword.Text = ""

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)


        txtImportLocation.Text = sConsoleDefaultDir
        cboBatch.Focus()
        chkAllTemplate.Checked = False
        chkProtected.Checked = False
        chkTemplatePlan.Checked = False
        cboPassword.Text = ""
        chkShowAll.Checked = False
        ChkAll.Checked = True
        chkAllowOverwrite.Checked = False
        sBatchName = ""
        blnCopy = False
        ' Here the validated-template box defaults to checked, while Load leaves it unchecked.
        chkValidatedTemplate.Checked = True 'Default True
        chkShowHiddenDesc.Checked = False ' Default False
        chkExistingData.Checked = False ' Default False
        ' Selects the export-formula entry whose ParameterID is "100".
        cboExportFormula.ReturnID("100", "ParameterID")
    End Sub

    ''' <summary>
    ''' Clears validation marks left on the Select cell of the first row and on every FileName cell;
    ''' it expects the grid to have at least one row.
    ''' </summary>
    Private Sub clearErrorText()
        Dim i As Integer
        With dgvDetails
            .Rows(0).Cells("Select").ErrorText = ""
            For i = 0 To .RowCount - 1
                .Rows(i).Cells("FileName").ErrorText = ""
            Next
        End With
    End Sub
#End Region

#Region "btn AISelect"
    ''' <summary>
    ''' Hands the location, grid and ChkAll to the helper, which does the selection; this button is
    ''' shown only in import mode.
    ''' </summary>
    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsW_BatchNTFS_Tranx.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub
#End Region

#Region "Set Btn as Default Directory"
    ''' <summary>
    ''' Stores the current location as this form's default only when the one-argument validation
    ''' passes, and updates sConsoleDefaultDir so later clears and browses use the new folder.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(sender As Object, e As EventArgs) Handles btnSetDefaultDir.Click
        If pclsW_BatchNTFS_Tranx.gf_Validate(objError, txtImportLocation) Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
#End Region

#End Region
End Class
