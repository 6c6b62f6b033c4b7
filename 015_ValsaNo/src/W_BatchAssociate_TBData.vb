' Lets a user pick a batch, review its detail rows in the grid, then save, delete, copy or process
' that batch against a chosen folder. All data work goes through one shared
' pclsWBatchAssociateTBData instance, which receives the form's controls. The form tracks three
' pieces of state of its own: the last accepted batch name (sBatchName), a pending-copy flag
' (blnCopy) and the modified flag (mblnDirty), which decides when the user is prompted before
' leaving a batch. Load sets up the combos and grid and then calls clearForm. Leaving the batch
' combo runs cboBatch_Validated, which may offer to save pending edits before loading the new
' batch. Toolbar actions check user security first, then validate, then save or export; long
' actions start BackgroundProcessBar on a background thread and finally switch
' SplashFrom.LoadingCircle1 off and restore the cursor.
Imports DrateTix
Imports FMergeBusiness
Imports System.IO

Public Class W_BatchAssociate_TBData

    ''' <summary>
    ''' Single helper instance shared by every handler, so retrieve, validate, save and export all
    ''' act on the same controls and grid.
    ''' </summary>
    Dim pclsWBatchAssociateTBData As New clsWBatchAssociateTBData
    ''' <summary>
    ''' Passed to gf_Validate as its error display target.
    ''' </summary>
    Dim objError As New ErrorProvider
    Dim blnDirty As Boolean
    ''' <summary>
    ''' Set by the Copy toolbar and reset by clearForm. While it is True, cboBatch_Validated shows
    ''' ExistBatchName and clears the combo when the typed batch already exists, instead of loading
    ''' it.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' One dialog is reused so that its SelectedPath carries over between Browse clicks. It is
    ''' cleared when a batch is accepted or the form is cleared.
    ''' </summary>
    Dim form As New System.Windows.Forms.FolderBrowserDialog()
    ''' <summary>
    ''' Name last accepted by cboBatch_Validated. It lets an unchanged name skip reloading and
    ''' restores the combo when the user cancels switching batches.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Read by gf_NavigateRecord and gf_CloseForm to decide whether to ask about unsaved changes.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Filled by clearForm and updated by btnSetDefaultDir. It is the fallback start folder for the
    ''' Browse dialog.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Used together with Me.Name when loading and saving the form's default directory.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

    Private Sub W_BatchAssociate_TBData_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Starts BackgroundProcessBar on a background thread so it runs alongside the
        ' initialisation below; the loading circle is switched off at the end of Load.
        Dim objZip As System.Threading.Thread = Nothing
        objZip = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objZip.Priority = Threading.ThreadPriority.Highest
        objZip.IsBackground = True
        objZip.Start()

        tabInfomation.TabPages.Remove(tabpSummary)

        With pclsWBatchAssociateTBData
            ' First overload receives the entity, group, period and batch combos; the grid
            ' overload at the end of this block is the same call cboPeriod_Validated repeats when
            ' the period changes.
            .gf_IntializeForm(cboEntity, cboGroup, cboPeriod, cboBatch, lblPeriod)

            dgvDetails.Visible = True
            .gf_dgvInitialize(dgvDetails, cboBatch, 3)    '3 = rows
            .gf_IntializeForm(dgvDetails, cboPeriod)
        End With

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        chkAllowOverwrite.Visible = True

        ' clearForm puts the default directory into txtImportLocation, and that TextChanged sets
        ' mblnDirty to Yes, so the flag is reset to No afterwards; otherwise a fresh form would
        ' already prompt to save.
        Call clearForm()
        blnDirty = True
        mblnDirty = clsData.Modified.No

        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The permission check runs after the form is shown, so a user without view rights sees the
    ''' form close straight away.
    ''' </summary>
    Private Sub W_BatchNTFS_TBData_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        cboBatch.Focus()

        'Validate Allow view form
        Dim blnAllowView As Boolean
        blnAllowView = clsData.gf_ValidateAllowViewForm("ImportAssoTB", clsData.UserGroupId, False)
        If Not blnAllowView Then Me.Close()

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        ' ReturnValue selects which lookup layout is being bound. For example "FiscalPeriod" hides
        ' Fin_Period_Code and RowNo and captions the FiscalPeriod column; any other value leaves
        ' the columns as bound.
        Dim dgvLookUp As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        With dgvLookUp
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
    ''' Re-initialises the grid for the chosen period without changing the modified state. The flag
    ''' is captured before the call and written back afterwards, so grid changes made by
    ''' gf_IntializeForm cannot turn a clean form dirty.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated

        If cboPeriod.Text <> "" Then
            Dim blnCheckDirtyFlag As Boolean = If(mblnDirty = clsData.Modified.No, False, True)
            With pclsWBatchAssociateTBData
                .gf_IntializeForm(dgvDetails, cboPeriod)
            End With

            If blnCheckDirtyFlag Then
                mblnDirty = clsData.Modified.Yes
            Else
                mblnDirty = clsData.Modified.No
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the batch combo loses focus. It decides whether pending edits must be resolved
    ''' first, then loads the typed batch or treats the name as new. blnCheck means "go ahead and
    ''' load", and blnExist means "ask about saving the current batch first".
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        ' With exactly 8 grid columns the handler returns without doing anything;
        ' dgvDetails_DataBindingComplete uses the same guard.
        If dgvDetails.Columns.Count = 8 Then
            Exit Sub
        End If

        If cboBatch.Text = "" Then Exit Sub
        ' Re-validating the same name does nothing, so leaving the combo without a change keeps
        ' the current edits.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            Dim lngMsg As DialogResult
            Dim blnExist As Boolean
            Dim blnCheckOperation As Boolean
            Dim strCurentBatchName As String = ""
            Dim blnCheck As Boolean = False

            With pclsWBatchAssociateTBData
                ' Clean form: load at once. Dirty with a batch already loaded: prompt unless a
                ' copy is pending. Dirty with no batch loaded: probe the typed name. If it exists,
                ' prompt (or load when copying); if not, it becomes a new name and no prompt is
                ' needed.
                If mblnDirty = clsData.Modified.No Then
                    blnCheck = True
                Else
                    If sBatchName <> "" Then
                        If blnCopy = False Then
                            blnExist = True
                            blnCheck = False
                        Else
                            blnExist = False
                            blnCheck = True
                        End If
                    Else
                        If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, ChkAll, blnCheckOperation, chkShowAll, True) Then
                            If blnCopy = False Then
                                blnExist = True
                            Else
                                blnCheck = True
                            End If
                        Else
                            blnExist = False
                        End If
                    End If
                    If blnExist Then
                        ' The combo is switched back to the previous name while the prompt and
                        ' save run, so the save at gf_SaveRecord writes under sBatchName; the
                        ' typed name is restored only after a successful save.
                        strCurentBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName
                        ' Yes saves and then switches, No discards and switches, and Cancel keeps
                        ' the previous batch.
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities(True) Then

                                If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, btnBrowse, "Save") Then

                                    If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, sBatchName, Me.Name) Then
                                        cboBatch.Text = strCurentBatchName
                                        blnCheck = True
                                    End If
                                End If

                            Else
                                cboBatch.Text = sBatchName
                                blnCheck = False
                            End If

                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboBatch.Text = strCurentBatchName
                            blnCheck = True

                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboBatch.Text = sBatchName
                            blnCheck = False
                        End If
                    End If
                End If

                If blnCheck Then
                    ' A call with True as the last argument is used as an existence check; a True
                    ' result means the typed batch exists.
                    If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, ChkAll, blnCheckOperation, chkShowAll, True) Then

                        If blnCopy = False Then
                            dgvDetails.SuspendLayout()

                            Call clearErrorText()

                            ' The call with False fills the grid. The value blnCheckOperation
                            ' holds after the retrieve calls decides whether the loaded batch
                            ' starts clean or already modified.
                            .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, ChkAll, blnCheckOperation, chkShowAll, False)

                            .gf_IntializeForm(dgvDetails, cboPeriod)

                            If blnCheckOperation = True Then
                                mblnDirty = clsData.Modified.No
                            Else
                                mblnDirty = clsData.Modified.Yes
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True

                        Else
                            ' In copy mode an existing name is rejected and cleared, so the user
                            ' must type a name that does not exist yet.
                            lngMsg = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that does not exist yet is treated as a new batch and marks the
                        ' form dirty.
                        If Not cboBatch.Text.Trim = sBatchName Then
                            mblnDirty = clsData.Modified.Yes
                        End If
                    End If
                Else
                    If Not cboBatch.Text.Trim = "" Then

                        mblnDirty = clsData.Modified.Yes

                    End If
                End If
                ' Runs on every path, including Cancel, where the combo already holds the old name
                ' again. The Browse dialog restarts from the location text for the new batch.
                form.SelectedPath = ""
                sBatchName = cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            ' Finally restores the cursor even when a save or retrieve call throws.
            System.Windows.Forms.Application.DoEvents()
        End Try

    End Sub

    ''' <summary>
    ''' Reloads grid rows after each data binding, with the background thread running meanwhile. The
    ''' early exit for 8 columns still passes through Finally, so the cursor and loading circle are
    ''' reset.
    ''' </summary>
    Private Sub dgvDetails_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvDetails.DataBindingComplete

        Dim objZip As System.Threading.Thread = Nothing
        objZip = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objZip.Priority = Threading.ThreadPriority.Highest
        objZip.IsBackground = True
        objZip.Start()


        Try

            If dgvDetails.Columns.Count = 8 Then Exit Sub
            dgvDetails.SuspendLayout()

            With pclsWBatchAssociateTBData
                .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, ChkAll, False, Nothing, False)
                .gf_IntializeForm(dgvDetails, cboPeriod)
            End With


            dgvDetails.ResumeLayout()
            dgvDetails.Visible = True
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort cancels a pending thread abort so the handler can finish normally instead
            ' of the abort being re-raised at the end of the Catch.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    ''' <summary>
    ''' Marks the form dirty only when cells are selected and the change is outside the Progress and
    ''' Status columns, so updates to those two columns never count as user edits.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged

        Try

            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If Not e.ColumnIndex = .Columns("Progress").Index And Not e.ColumnIndex = .Columns("Status").Index Then
                        mblnDirty = clsData.Modified.Yes
                    End If
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' gf_CloseForm returns Yes when the user chooses to save, which then goes through the full
        ' save-and-close path.
        If clsData.gf_CloseForm(Me, mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If

    End Sub

    ''' <summary>
    ''' Order is security, then validation, then save; the form closes only if all three succeed, so
    ''' any failure leaves it open with its edits.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsWBatchAssociateTBData
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, btnBrowse, "Save") Then

                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Try
            With pclsWBatchAssociateTBData
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, btnBrowse, "Save") Then

                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, Me.Name) Then

                            ' After a save the grid is rebuilt and the form cleared. mblnDirty is
                            ' reset last because clearForm's text changes set it to Yes.
                            .gf_dgvInitialize(dgvDetails, cboBatch, 3)    '3 = rows
                            .gf_IntializeForm(dgvDetails, cboPeriod)
                            Call clearForm()
                            mblnDirty = clsData.Modified.No

                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes by unselecting every row and saving the batch. gf_RetrieveDeleteRecord returns an
    ''' integer; 0 stops before any thread starts, and any other value is passed to gf_DeleteTrans
    ''' for confirmation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intRet As Integer
        If cboBatch.Text = "" Then Exit Sub

        With pclsWBatchAssociateTBData
            intRet = .gf_RetrieveDeleteRecord(cboBatch.Text)

            If intRet = 0 Then Exit Sub

            Dim objZip As System.Threading.Thread = Nothing
            objZip = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            objZip.Priority = Threading.ThreadPriority.Highest
            objZip.IsBackground = True
            objZip.Start()

            Try
                If .gf_ValidateUserSecurities(False) Then

                    If clsData.gf_DeleteTrans(intRet) = System.Windows.Forms.DialogResult.Yes Then

                        ' Every row's Select cell is cleared before the save; the save at
                        ' gf_SaveRecord is the only step that writes the deletion.
                        For i As Integer = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(i).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboBatch.Text, Me.Name) Then

                            .gf_dgvInitialize(dgvDetails, cboBatch, 3)    '3 = rows
                            .gf_IntializeForm(dgvDetails, cboPeriod)
                            Call clearForm()
                            mblnDirty = clsData.Modified.No

                        End If
                    End If

                End If

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)

            Finally
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()

                SplashFrom.LoadingCircle1.Active = False
            End Try


        End With

    End Sub

    ''' <summary>
    ''' The form is disabled while processing runs and is re-enabled in Catch and again in Finally,
    ''' so it never stays locked after an error.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim objZip As System.Threading.Thread = Nothing
        objZip = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objZip.Priority = Threading.ThreadPriority.Highest
        objZip.IsBackground = True
        objZip.Start()

        Try

            ChkAll.Checked = False
            ' Setting Checked to False raises the event only if the value changes, so the handler
            ' is also called directly. This hides unselected rows before processing even when the
            ' box was already unchecked.
            chkAll_CheckedChanged(Nothing, Nothing)

            ' Stores the first displayed row so that SetBack can return the grid to the same
            ' scroll position, in the normal path and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsWBatchAssociateTBData
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, cboPeriod, btnBrowse, "Process") Then
                        Me.BringToFront()

                        ' Gets the grid, period, target folder, overwrite option, form name and
                        ' zero-amount exclusion box; runs only after batch-process security and
                        ' "Process" validation both pass.
                        .gf_ExportToExcel(dgvDetails, cboPeriod, txtImportLocation.Text, chkAllowOverwrite, Me.Name, chkExcludeZeroAmtNotRE)

                        Me.BringToFront()

                        dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                    End If
                End If
            End With

            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Me.Activate()

            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' A pending abort on the UI thread is cancelled here so cleanup and error reporting
            ' can run.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation the grid keeps its rows while the batch name and sBatchName are cleared
    ''' and the form is marked clean, so the next name typed is handled in copy mode by
    ''' cboBatch_Validated.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        Try
            Dim lngMsg As DialogResult

            With pclsWBatchAssociateTBData
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        lngMsg = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If lngMsg = Windows.Forms.DialogResult.Yes Then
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


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The default directory is passed to CheckFolderExists before it is offered as the
        ' dialog's start folder.
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        form.RootFolder = Environment.SpecialFolder.Desktop
        ' Start folder priority: the path left from the last Browse, else txtImportLocation when
        ' that directory exists, else the default directory.
        If form.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If Directory.Exists(txtImportLocation.Text) Then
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


        ' Cancelling leaves txtImportLocation unchanged.
        If form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = form.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Any non-empty text marks the form dirty, including text set by code in clearForm and
    ''' btnBrowse_Click.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub


    ''' <summary>
    ''' Sets or clears Select on every row to match the box, then sets ChkAll to the same value.
    ''' ChkAll's own handler then shows all rows or hides unselected ones, and the form is marked
    ''' dirty.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkShowAll.CheckedChanged

        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1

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
    ''' Checked shows every row. Unchecked hides unselected rows, but only when at least one row is
    ''' selected; with none selected, row visibility is left unchanged.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkAll.CheckedChanged

        Try
            Dim blnCheck As Boolean

            If ChkAll.Checked = True Then

                For i As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(i).Visible = True
                Next

            Else

                ' DataGridView does not allow the row holding the current cell to be hidden, so
                ' the current cell is cleared before any row is hidden.
                dgvDetails.CurrentCell = Nothing
                For i As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnCheck = True
                        Exit For
                    End If
                Next

                If blnCheck Then
                    For J As Integer = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(J).Cells("Select").Value = False Then
                            dgvDetails.Rows(J).Visible = False
                        End If
                    Next
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new batch and clears blnCopy. It does not reset mblnDirty, so callers
    ''' reset it afterwards.
    ''' </summary>
    Private Sub clearForm()

        form.SelectedPath = ""
        cboBatch.Text = ""

        ' Loads the saved default directory into sConsoleDefaultDir, which then becomes the
        ' location text.
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        txtImportLocation.Text = sConsoleDefaultDir
        cboBatch.Focus()
        chkShowAll.Checked = False
        ' ChkAll starts checked, so all rows are visible after a reset.
        ChkAll.Checked = True
        chkAllowOverwrite.Checked = False
        sBatchName = ""
        chkExcludeZeroAmtNotRE.Checked = True
        blnCopy = False

    End Sub


    ''' <summary>
    ''' Assumes the grid has at least one row, because it reads Rows(0) before the loop. It clears
    ''' the Select error on that row and the FileName error on every row.
    ''' </summary>
    Private Sub clearErrorText()

        With dgvDetails
            .Rows(0).Cells("Select").ErrorText = ""

            For i As Integer = 0 To .RowCount - 1

                dgvDetails.Rows(i).Cells("FileName").ErrorText = ""

            Next
        End With

    End Sub

    Private Sub btnSetDefaultDir_Click(sender As Object, e As System.EventArgs) Handles btnSetDefaultDir.Click

        ' This overload validates only the location text. When it passes, the folder is saved as
        ' this form's default under its name and assembly and becomes the Browse fallback at once.
        If pclsWBatchAssociateTBData.gf_Validate(objError, txtImportLocation) = True Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If

    End Sub

End Class
