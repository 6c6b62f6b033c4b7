' Runs a form for building a named batch of stock import rows: the user picks or names a batch,
' sets an import folder and Excel file names per grid row, then saves, deletes, copies or imports
' the checked rows. Two business objects split the work. The batch object handles setup, rights
' checks, validation, retrieval, save and delete. The sub-group object handles the import run,
' from its own rights check and validation to one import call per checked row. mblnDirty tracks
' unsaved edits and decides whether closing or switching batch prompts to save. sBatchName and
' blnCopy carry the loaded batch name and copy mode between cboBatch_Validated calls.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class Trx_AdvInterco_Stock_SubGroup_Batch

    ''' <summary>
    ''' Used only by the Process button for its rights check, import validation and per-row import
    ''' calls.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportSubGroupBatch As New clsTrxAdvIntercoStockImportSubGroupBatch
    ''' <summary>
    ''' Used by every other action on the form: setup, grid setup, rights checks, validation,
    ''' retrieve, save and delete.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch

    ''' <summary>
    ''' Given to each gf_Validate call to mark controls; it is cleared whenever the batch name text
    ''' changes.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Unsaved-change state. Load, successful saves, delete, copy and a clean retrieve set
    ''' NotModified; grid edits, a non-empty import folder, the show-all box and a new batch name
    ''' set Modified. gf_CloseForm and gf_NavigateRecord read it.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Set False then True during Load. The FileName cell opens the file picker only while it is
    ''' True.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Copy mode, set by the Copy button. While True, cboBatch_Validated refuses a name that
    ''' already exists instead of loading it; clearForm resets it.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' Batch name seen at the end of the last cboBatch_Validated run. Typing the same name again
    ''' skips all work, and a cancelled switch writes it back into the box.
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Answer from gf_NavigateRecord when the user leaves a batch with unsaved edits.
    ''' </summary>
    Private lngMessage As MsgBoxResult

#Region " Toolbar Function "

    Private Sub Trx_AdvInterco_Stock_SubGroup_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '-------------------------------------------------
        'set default control value and validation
        '-------------------------------------------------
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        blnDirty = False

        ' The first call sets up the period lookup and the import option lookup; the second fills
        ' the batch list for this form's name.
        pclsTrxAdvIntercoStockImportBatch.gf_IntializeForm(Me.cboPeriod, Me.lblPeriod, True, , Me.cboImportOption)
        pclsTrxAdvIntercoStockImportBatch.gf_IntializeForm(Me.cboBatch, Me.Name)
        dgvDetails.Visible = True
        pclsTrxAdvIntercoStockImportBatch.gf_dgvInitialize(dgvDetails)
        ChkAll.Checked = True
        blnCopy = False
        ' From here on, entering a FileName cell can open the file picker.
        blnDirty = True
        mblnDirty = Modified.NotModified
        Dim blnAllowRetrieveForm As Boolean
        ' The view right is checked after the controls are set up; without it the form closes
        ' straight away.
        blnAllowRetrieveForm = clsData.gf_ValidateAllowViewForm("BacthImExStockTrans", clsData.UserGroupId)
        If blnAllowRetrieveForm = False Then
            Me.Close()
        End If
    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer runs save-and-close, which closes only if validation and save succeed, so
        ' the form can stay open after Yes.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            '----------------------------------------
            'saves current record
            '----------------------------------------
            Call tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If cboBatch.Text = "" Then
            Exit Sub
        Else
            Dim pintret As Integer
            ' A result of zero stops the delete; any other value goes on to gf_DeleteTrans for
            ' confirmation.
            pintret = pclsTrxAdvIntercoStockImportBatch.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)
            If pintret = 0 Then Exit Sub
            Dim SplashThread As System.Threading.Thread = Nothing
            ' The background thread runs GlobalModule.BackgroundProcessBar while the delete works;
            ' the Finally block stops its loading circle whether the delete succeeds, is refused
            ' or throws.
            SplashThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            SplashThread.Priority = System.Threading.ThreadPriority.Highest
            SplashThread.IsBackground = True
            SplashThread.Start()
            Try
                With pclsTrxAdvIntercoStockImportBatch
                    If .gf_ValidateUserSecurities(False) Then
                        If clsData.gf_DeleteTrans(pintret) = Windows.Forms.DialogResult.Yes Then
                            Dim i As Integer
                            ' Every row's Select is cleared and the batch is then saved under its
                            ' own name; no separate delete call is made here.
                            For i = 0 To Me.dgvDetails.Rows.Count - 1
                                Me.dgvDetails.Rows(i).Cells("Select").Value = False
                            Next
                            If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.txtImportLocation, Me.Name, True, Nothing, Me.cboImportOption) Then
                                Call clearForm()
                                pclsTrxAdvIntercoStockImportBatch.gf_dgvInitialize(dgvDetails, 0)
                                mblnDirty = Modified.NotModified
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)
            Finally
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                GlobalModule.SplashFrom.LoadingCircle1.Active = False
            End Try
        End If
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Without the batch-process right nothing runs, and the form is never disabled.
        If pclsTrxAdvIntercoStockImportSubGroupBatch.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        ' The form stays disabled during the whole run; the Finally block enables it again on
        ' every path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim SplashThread As System.Threading.Thread = Nothing
        SplashThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        SplashThread.Priority = System.Threading.ThreadPriority.Highest
        SplashThread.IsBackground = True
        SplashThread.Start()

        Try
            With Me.dgvDetails
                ' The Select cell of the first visible row is selected; rows may be hidden by the
                ' ChkAll filter.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        Dim mint As Integer
                        For mint = 0 To .RowCount - 1
                            If .Rows(mint).Visible = True Then
                                .Rows(mint).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    Dim x As Integer
                    ' Each row's error text, Status, Progress and Status colour are reset so only
                    ' this run's results show.
                    For x = 0 To .RowCount - 1
                        .Rows(x).Cells(1).ErrorText = ""
                        .Rows(x).Cells("Status").Value = ""
                        .Rows(x).Cells("Progress").Value = 0
                        .Rows(x).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With

            ' The handler is called directly because setting Checked to False fires no event if it
            ' was already False. With at least one row checked, unchecked rows are hidden; with
            ' none, every row stays visible.
            ChkAll.Checked = False
            Call chkAll_CheckedChanged(Nothing, Nothing)
            ' Stores the current scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()


            With pclsTrxAdvIntercoStockImportSubGroupBatch
                ' Validation in "Import" mode; if it fails, no row is imported but the form is
                ' still restored.
                If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, True, , , Me.cboImportOption, Me.txtImportLocation, "Import") = True Then

                    System.Windows.Forms.Application.DoEvents()

                    Dim i As Integer
                    ' Checked rows are imported one at a time by row index. The grid scrolls to
                    ' each row, and DoEvents lets the form repaint between rows.
                    For i = 0 To Me.dgvDetails.Rows.Count - 1
                        If CBool(Me.dgvDetails.Rows(i).Cells("Select").Value) = True Then
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                            System.Windows.Forms.Application.DoEvents()

                            Me.BringToFront()
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()
                            System.Windows.Forms.Application.DoEvents()

                            Dim txtImportLocationText As String
                            txtImportLocationText = txtImportLocation.Text
                            .gf_ImportAdvIntercoStockTrans(Me.dgvDetails, Me.cboPeriod, txtImportLocationText, i, Me.chkAllowReimport, Me.Name, Me.cboImportOption)
                        End If
                    Next

                    ' One-second pause after the last row, before the form is enabled again.
                    System.Threading.Thread.Sleep(1000)
                End If
            End With



            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ez As System.Threading.ThreadAbortException

            ' ResetAbort cancels the abort request so the method ends normally through Finally.
            ' Other exceptions are not caught here, but Finally still restores the form.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Restores the scroll position again, so on success it is restored twice.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = Cursors.Default
            Me.Enabled = True
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub

    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxAdvIntercoStockImportBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, True, Nothing, Nothing, Me.cboImportOption, Me.txtImportLocation, "Save") = True Then
                        ' The form closes only when the rights check, validation and save all
                        ' return True. An exception is reported and leaves the form open.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.txtImportLocation, Me.Name, True, Nothing, Me.cboImportOption) = True Then Me.Close()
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
            With pclsTrxAdvIntercoStockImportBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, True, Nothing, Nothing, Me.cboImportOption, Me.txtImportLocation, "Save") = True Then
                        ' After a successful save the form is emptied and the grid reset with 0,
                        ' so the next batch starts clean.
                        If .gf_SaveRecord(dgvDetails, cboBatch.Text, Me.txtImportLocation, Me.Name, True, Nothing, Me.cboImportOption) = True Then
                            Call clearForm()
                            pclsTrxAdvIntercoStockImportBatch.gf_dgvInitialize(dgvDetails, 0)
                            mblnDirty = Modified.NotModified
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
            With pclsTrxAdvIntercoStockImportBatch
                ' Copy uses the batch-process right, and gf_ValidateCopy checks the current grid
                ' first.
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_ValidateCopy(Me.dgvDetails) = True Then
                        Dim pintret As Windows.Forms.DialogResult
                        ' gf_ErrorHandler with "Copy" and Yes/No buttons serves as the
                        ' confirmation prompt.
                        pintret = GlobalModule.gclsError.gf_ErrorHandler("Copy", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Information, False)
                        If pintret = Windows.Forms.DialogResult.Yes Then
                            ' The grid rows stay, but the batch name and sBatchName are emptied.
                            ' The next name typed is then handled as a new batch, and an existing
                            ' name is refused. Errors in this handler are ignored.
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = Modified.NotModified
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

#Region " Form Function "

    Private Sub cboOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImportOption.DataCompleteBinding
        ' Hides two internal columns of the import option lookup grid each time it finishes
        ' binding.
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' pgTransactionYearType decides which period columns show: "Year" shows FiscalYear,
            ' "Quarter" shows the quarter code, and any other value shows FiscalPeriod.
            If pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Quarter" Then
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
        'Purpose:to add cboOption to cboBatch_Validated event
        'make whole process quicker
        If cboBatch.Text = "" Then Exit Sub
        ' Leaving the box with the same name it held after the last run does nothing, so focus
        ' changes do not reload the grid.
        If Me.cboBatch.Text = Me.sBatchName Then
            Exit Sub
        End If

        Try
            Dim blnRetrieve As Boolean
            Dim blnSuccessRetrieve As Boolean
            Dim pblnReturn As Boolean
            Dim strNewBatchName As String = ""

            With Me.pclsTrxAdvIntercoStockImportBatch
                ' With no unsaved edits, the typed batch is loaded directly. With edits to a
                ' loaded batch, the user is asked to save it first, except in copy mode, where the
                ' edited rows are kept for the new name.
                If mblnDirty = Modified.NotModified Then
                    pblnReturn = True
                ElseIf sBatchName <> "" Then
                    If blnCopy = False Then
                        blnRetrieve = True
                        pblnReturn = False
                    ElseIf blnCopy = True Then
                        blnRetrieve = False
                        pblnReturn = True
                    End If
                Else
                    ' No batch has been loaded yet. The user is asked only when the typed name
                    ' already exists and copy mode is off. In copy mode an existing name goes on to
                    ' the check below, which refuses it; a new name is kept.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, True, Nothing, Me.cboImportOption, blnSuccessRetrieve, Me.chkShowAll, True) Then
                        If Not blnCopy Then blnRetrieve = True Else pblnReturn = True
                    Else
                        blnRetrieve = False
                    End If
                End If
                ' The old name is put back in the box so a Yes answer saves the old batch.
                ' Example: with "A" loaded and "B" typed, Yes saves "A" and, if that succeeds,
                ' puts "B" back and loads it. No puts "B" back and loads it. Cancel, or a failed
                ' check or save, leaves "A" in the box with no load.
                If blnRetrieve = True Then
                    strNewBatchName = cboBatch.Text
                    cboBatch.Text = sBatchName
                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                    If lngMessage = MsgBoxResult.Yes Then
                        If .gf_ValidateUserSecurities(True) Then
                            If .gf_Validate(objError, Me.dgvDetails, Me.cboBatch, Me.cboPeriod, True, Nothing, Nothing, Me.cboImportOption, Me.txtImportLocation, "Save") = True Then
                                If .gf_SaveRecord(dgvDetails, sBatchName, Me.txtImportLocation, Me.Name, True, Nothing, Me.cboImportOption) = True Then
                                    cboBatch.Text = strNewBatchName
                                    pblnReturn = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            pblnReturn = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then
                        cboBatch.Text = strNewBatchName
                        pblnReturn = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        cboBatch.Text = sBatchName
                        pblnReturn = False
                    End If
                End If
                If pblnReturn = True Then
                    ' In the final flag, True asks only whether the name exists. If it exists
                    ' outside copy mode, the call is repeated with False to load the rows into the
                    ' grid.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, True, Nothing, Me.cboImportOption, blnSuccessRetrieve, Me.chkShowAll, True) = True Then
                        If blnCopy = False Then
                            'set datagridview invisible before load data
                            With Me.dgvDetails
                                ' The grid is hidden and its layout suspended during the full load
                                ' so it does not redraw row by row; it is shown again afterwards.
                                .Visible = False
                                .SuspendLayout()
                            End With
                            .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.txtImportLocation, Me.ChkAll, Me.Name, True, Nothing, Me.cboImportOption, blnSuccessRetrieve, Me.chkShowAll, False)
                            ' A partly failed retrieve leaves the form Modified, so leaving it
                            ' later still prompts.
                            If blnSuccessRetrieve = True Then
                                Me.mblnDirty = Modified.NotModified
                            Else
                                Me.mblnDirty = Modified.Modified
                            End If
                            With Me.dgvDetails
                                .ResumeLayout()
                                .Visible = True
                            End With
                        Else
                            ' In copy mode an existing name is refused and the box emptied, so the
                            ' copied rows are never tied to that batch.
                            MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that does not exist yet counts as a change unless it matches the
                        ' previous name.
                        If cboBatch.Text.Trim <> sBatchName Then mblnDirty = Modified.Modified
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then mblnDirty = Modified.Modified
                End If
                ' Runs on every path that gets this far, including cancel and copy refusal, so the
                ' next comparison uses whatever the box now shows. The method has no Catch, so
                ' errors go to the caller after the cursor is reset.
                sBatchName = Me.cboBatch.Text
            End With
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Only changes made while some cell is selected mark the form as changed.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        If Me.dgvDetails.SelectedCells.Count > 0 Then mblnDirty = Modified.Modified
    End Sub
    ''' <summary>
    ''' Entering the FileName cell opens a file picker for Excel files, starting in the import
    ''' folder. It needs both the Load flag and a non-empty folder.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With Me.dgvDetails
            If .Columns(e.ColumnIndex).Name = "FileName" Then
                If Not blnDirty Then Exit Sub
                If Me.txtImportLocation.Text = "" Then Exit Sub

                OpenFileDialog.InitialDirectory = Me.txtImportLocation.Text '<<Dirfile
                OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenFileDialog.DefaultExt = "xls"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.RestoreDirectory = False

                ' An existing file name in the cell is preselected in the dialog.
                If Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                    OpenFileDialog.FileName = Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                End If
                If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Me.dgvDetails.Select()
                    ' Only the file name, without its folder, is stored. The folder comes from
                    ' txtImportLocation at import time.
                    Me.dgvDetails.CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                End If
            End If

        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ''Without internet connection to check web server path open very slowly
        ''Here is to set application start up path, all file/done in that path to avoid conflict path
        ''Start Current Dir
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        ' The current folder is preselected only if it exists on disk.
        If clsExtended.IsDBStrNull(Me.txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(Me.txtImportLocation.Text) Then FolderBrowserDialog.SelectedPath = Me.txtImportLocation.Text
        End If
        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then Me.txtImportLocation.Text = FolderBrowserDialog.SelectedPath
    End Sub


    ''' <summary>
    ''' Clearing the folder, as clearForm does, does not mark the form as changed.
    ''' </summary>
    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        If Me.txtImportLocation.Text <> "" Then
            mblnDirty = Modified.Modified
        End If

    End Sub

    ''' <summary>
    ''' Sets every row's Select to this box's state and copies that state to ChkAll, whose handler
    ''' then shows or hides rows. Example: unchecking clears all Select values and ChkAll; with no
    ''' row checked, no row is hidden. Errors are ignored.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            With Me.dgvDetails
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").Value = Me.chkShowAll.Checked
                Next
            End With
            If Me.chkShowAll.Checked = True Then Me.ChkAll.Checked = True Else Me.ChkAll.Checked = False
            mblnDirty = Modified.Modified
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides unchecked rows, but only when at least one row is
    ''' checked, so the grid is never hidden completely.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            With Me.dgvDetails
                Dim i As Integer
                ' An empty grid leaves the handler with nothing to do.
                If Me.dgvDetails.Rows.Count <= 0 Then Exit Try
                If ChkAll.Checked = True Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Visible = True
                    Next
                Else
                    ' The current cell is cleared first because a DataGridView row holding the
                    ' current cell cannot be hidden.
                    .CurrentCell = Nothing
                    Dim blndgvSelectRows As Boolean
                    For i = 0 To .RowCount - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            blndgvSelectRows = True
                            Exit For
                        End If
                    Next

                    If blndgvSelectRows Then
                        Dim z As Integer
                        For z = 0 To .RowCount - 1
                            If .Rows(z).Cells("Select").Value = False Then .Rows(z).Visible = False
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Called after a successful delete or save-and-new, before the grid is reset with
    ''' gf_dgvInitialize. The callers set mblnDirty afterwards.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        cboBatch.Focus()
        Me.txtImportLocation.Text = ""

        ' Show-all is cleared before ChkAll is set, so every row ends up visible and copy mode is
        ' off for the next batch.
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
        cboImportOption.ReturnID("1", "ParameterID")
    End Sub

End Class
