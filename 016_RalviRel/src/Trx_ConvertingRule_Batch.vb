' Maintains one batch of converting rules: a batch lookup, a period lookup, a default folder and a
' detail grid. Each handler works through the single pclsConvertingRuleSetupBatch helper, passing
' it the form's controls to validate, load, save, import and export. Grid edits, the folder text
' and the show-all box raise the mblnDirty flag. The flag is checked when the batch name changes
' or the form closes, so pending edits to the shown batch can be saved first. sBatchName holds the
' last loaded batch, and the Import/Export radio buttons pick the toolbar buttons and the Process
' action.
Imports System.Threading
Imports fMergeReport
Imports FMergeBusiness.clsData
Imports System.IO
Imports FMergeBusiness
Imports DrateTix

Public Class Trx_ConvertingRule_Batch
    ''' <summary>
    ''' One helper instance shared by every handler; each call hands it the controls it needs as
    ''' arguments.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Batch name last loaded into the grid, with "" meaning none. cboBatch_Validated compares
    ''' against it to tell a real switch from a repeat validation. Save-and-new and delete reset it
    ''' to "".
    ''' </summary>
    Private sBatchName As String = ""
    ''' <summary>
    ''' Typed Object but only ever given clsData.Modified values; cboBatch_Validated and
    ''' gf_CloseForm read it to decide whether to offer a save.
    ''' </summary>
    Public mblnDirty As Object = clsData.Modified.NoChanged
    Private ErrorProvider As New ErrorProvider
    Private form As New FolderBrowserDialog
    Private OpenDialog As New OpenFileDialog
    ''' <summary>
    ''' Read only in dgvDetails_CellEnter. Load sets it False at the start and True at the end, so
    ''' the file picker stays shut while the grid is being set up.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Last answer from gf_NavigateRecord, tested for Yes, No or Cancel.
    ''' </summary>
    Private lngMessage As MsgBoxResult

#Region "Form Events"
    Private Sub Trx_ConvertingRule_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        blnDirty = False
        pclsConvertingRuleSetupBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch)

        ' Ticking this box raises chkShowAll_CheckedChanged, which ticks every row's Select cell
        ' and marks the form Changed.
        chkShowAll.Checked = True

        ' Reset after the show-all handler above, so a freshly opened form counts as unmodified.
        mblnDirty = clsData.Modified.NoChanged ' flag that record has not been modified

        dgvDetails.Enabled = True

        blnDirty = True 'show reminder message when user modify existing rules, ADDED ON 4.1.2008

        ' Checks if the user group may view this form
        If gf_ValidateAllowViewForm("TBConverter", UserGroupId, False) <> True Then
            ' Unload the form
            Me.Close()
        End If

    End Sub

#End Region

#Region "Period Lookup Events"
    ''' <summary>
    ''' Tailors the lookup grid's columns to the field the period lookup returns. Each case hides
    ''' its key columns and renames headers; any other ReturnValue leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        Select Case cboPeriod.ReturnValue
            Case "FiscalYear"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Year_Code").Visible = False
                dgv.Columns("FiscalYear").HeaderText = "Financial Year"
                dgv.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("RowNo").Visible = False
                dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgv.Columns("FiscalPeriod").Width = 105
        End Select
        dgv = Nothing
    End Sub
#End Region

#Region "cboBatch_Validated,TextChanged"

    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated

        ' With exactly eight grid columns the handler does nothing; the radio-button handlers
        ' likewise touch RuleCode and RuleDesc only above eight columns.
        If dgvDetails.Columns.Count = 8 Then Exit Sub
        ' Check if text box is blank
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' Re-validating the same name, for example on a mere focus change, neither reloads nor
        ' prompts.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            Dim status As String = ""
            Dim blnProceed As Boolean
            Dim blnVerify As Boolean
            Dim blnNew As Boolean

            With pclsConvertingRuleSetupBatch
                ' An unmodified form goes straight to loading the new name. A modified one first
                ' settles its pending edits.
                If mblnDirty = clsData.Modified.NoChanged Then
                    blnProceed = True
                Else
                    'check dirtyflag and previous entity name before update
                    If sBatchName <> "" Then
                        blnVerify = True
                    Else
                        'save record
                        If .gf_SaveRecord(dgvDetails, cboBatch, txtDefaultLocation, cboPeriod, True, Me.Name) = True Then
                            blnVerify = True
                        Else
                            blnVerify = False
                        End If
                    End If

                    'check if need to verify field changes
                    If sBatchName <> "" Then
                        If blnVerify = True Then

                            ' The newly typed name is parked in status and the box is rewound to
                            ' the old name, so validation and save act on the batch being left.
                            ' The new name is put back only after a successful save.
                            status = cboBatch.Text
                            'recover previous record for modification
                            cboBatch.Text = sBatchName

                            'check if record has been modified
                            lngMessage = gf_NavigateRecord(mblnDirty)
                            ' Yes saves the old batch, then moves on. No discards and moves on.
                            ' Cancel stays on the old name. A failed permission check behaves like
                            ' Cancel. A failed validation or save leaves the old name shown and
                            ' blnProceed False.
                            If lngMessage = MsgBoxResult.Yes Then
                                'check validation and security
                                If .gf_ValidateUserSecurities(True) = True Then

                                    If .gf_Validate(ErrorProvider, dgvDetails, txtDefaultLocation, cboPeriod, cboBatch, btnBrowse, "Save") = True Then
                                        If .gf_SaveRecord(dgvDetails, cboBatch, txtDefaultLocation, cboPeriod, False, Me.Name) = True Then
                                            cboBatch.Text = status 'recovery orginal value
                                            blnProceed = True
                                        End If
                                    End If
                                Else
                                    cboBatch.Text = sBatchName 'recover previous value
                                    blnProceed = False
                                End If
                            ElseIf lngMessage = MsgBoxResult.No Then
                                cboBatch.Text = status
                                blnProceed = True
                            ElseIf lngMessage = MsgBoxResult.Cancel Then
                                cboBatch.Text = sBatchName 'recover previous value
                                blnProceed = False
                            End If
                        End If
                    End If
                End If

                ' Retrieval runs twice. The True call decides whether anything matches; the False
                ' call, after the current cell is cleared and show-all unticked, loads the
                ' details.
                If blnProceed = True Then
                    'filter the details with batch text
                    If .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultLocation, cboPeriod, blnNew, chkShowAll, True) = True Then
                        dgvDetails.SuspendLayout()
                        dgvDetails.CurrentCell = Nothing
                        ' Unticking raises chkShowAll_CheckedChanged, which clears every Select
                        ' cell, unticks ChkAll and marks Changed. The flag is then overwritten
                        ' just below.
                        chkShowAll.Checked = False
                        'load master detail
                        .gf_RetrieveRecord(dgvDetails, cboBatch, ChkAll, txtDefaultLocation, cboPeriod, blnNew, chkShowAll, False)

                        ' A new batch starts as unmodified. An existing one is deliberately
                        ' flagged Changed, so leaving it will prompt.
                        If blnNew = True Then
                            ChkAll.Checked = False 'clear all checkbox value
                            mblnDirty = clsData.Modified.NoChanged 'flag record
                        Else
                            mblnDirty = clsData.Modified.Changed 'flag record
                        End If
                        dgvDetails.ResumeLayout()
                        dgvDetails.Visible = True
                    Else

                        ' When nothing is retrieved, only a trimmed name different from the last
                        ' loaded one marks the form Changed.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Changed
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Changed 'flag record
                    End If
                End If

                ' Every path records the box's final text, including Cancel, where the old name
                ' was restored.
                sBatchName = cboBatch.Text

            End With
        Finally
            ' There is no Catch, so an exception still restores the cursor and pumps pending
            ' messages before reaching the caller.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try

    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Any edit to the batch name clears the validation marks left by gf_Validate.
        ErrorProvider.Clear()
    End Sub

#End Region

#Region "Grid Events"

    ''' <summary>
    ''' Outside export mode, entering a FileName cell opens a spreadsheet picker rooted at the
    ''' default folder. Only the bare file name is written back, so the chosen file is expected in
    ''' that folder. Nothing opens while the folder box is empty.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails
            If rbtnExport.Checked = False Then
                If .Columns.Item(e.ColumnIndex).Name = "FileName" Then
                    If blnDirty = False Then Exit Sub
                    If txtDefaultLocation.Text = "" Then Exit Sub

                    OpenDialog.InitialDirectory = txtDefaultLocation.Text
                    OpenDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                    OpenDialog.DefaultExt = "xls"
                    OpenDialog.FilterIndex = 1
                    OpenDialog.RestoreDirectory = False
                    ' Pre-selects the file already named in the cell.
                    If .Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then OpenDialog.FileName = .Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value

                    If OpenDialog.ShowDialog(Me) = DialogResult.OK Then
                        ' Focus returns to the grid before writing, and the value goes into
                        ' CurrentCell. Writing it raises CellValueChanged, which marks the form
                        ' dirty.
                        dgvDetails.Select()
                        .CurrentCell.Value = System.IO.Path.GetFileName(OpenDialog.FileName)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Changes to any column except Progress and Status mark the form modified. If either column is
    ''' absent, the lookup throws, the exception is swallowed and the flag is left as it was.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    If Not e.ColumnIndex = .Columns.Item("Progress").Index And Not e.ColumnIndex = .Columns.Item("Status").Index Then
                        mblnDirty = clsData.Modified.Changed
                    End If
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub
#End Region

#Region "Form Toolbar"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm gets the dirty flag. A Yes answer goes through save-and-close, which closes
        ' only when the save succeeds. Any other answer ends this handler.
        If gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Closes only when permission, validation and save all pass. Exceptions are reported and the
    ''' form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsConvertingRuleSetupBatch
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(ErrorProvider, dgvDetails, txtDefaultLocation, cboPeriod, cboBatch, btnBrowse, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, txtDefaultLocation, cboPeriod, False, Me.Name) = True Then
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
    ''' <summary>
    ''' After a successful save the form is cleared and re-initialised with the grid hidden. The
    ''' flag is reset last, because clearForm's show-all tick marks it Changed. sBatchName is
    ''' emptied so the next name counts as a fresh load.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsConvertingRuleSetupBatch
                If .gf_ValidateUserSecurities(True) = True Then


                    If .gf_Validate(ErrorProvider, dgvDetails, txtDefaultLocation, cboPeriod, cboBatch, btnBrowse, "Save") = True Then
                        If .gf_SaveRecord(dgvDetails, cboBatch, txtDefaultLocation, cboPeriod, False, Me.Name) = True Then

                            clearForm()
                            dgvDetails.Visible = False
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch)
                            dgvDetails.Visible = True
                            mblnDirty = clsData.Modified.NoChanged
                            sBatchName = ""
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' A batch name is required.
        If cboBatch.Text = "" Then Exit Sub

        Dim blnDelete As Integer

        ' The result is kept as an Integer; zero, which equals False, ends the handler, and
        ' otherwise the value is passed on to gf_DeleteTrans.
        blnDelete = pclsConvertingRuleSetupBatch.gf_RetrieveDeleteRecord(cboBatch.Text)
        If blnDelete = False Then Exit Sub

        Dim tempThread As Thread
        Dim i As Integer
        Dim ErrorProvider As New ErrorProvider

        'create the thread as a background thread
        tempThread = Nothing
        ' BackgroundProcessBar runs on its own thread while the delete works on the UI thread.
        ' IsBackground keeps that thread from holding the process open on exit.
        tempThread = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        'Set priority to highest possible for quickest result.
        tempThread.Priority = ThreadPriority.Highest
        tempThread.IsBackground = True
        tempThread.Start()

        Try
            With pclsConvertingRuleSetupBatch
                If .gf_ValidateUserSecurities(False) = True Then
                    If gf_DeleteTrans(blnDelete) = Windows.Forms.DialogResult.Yes Then
                        ' Every row's Select cell is cleared before the save with the True flag.
                        For i = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows.Item(i).Cells("Select").Value = False
                        Next
                        'update field after collapse in grid display 
                        If .gf_SaveRecord(dgvDetails, cboBatch, txtDefaultLocation, cboPeriod, True, Me.Name) = True Then
                            .gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, cboBatch)
                            clearForm()
                            mblnDirty = clsData.Modified.NoChanged 'flag record

                            ' Cleared after clearForm so the next batch name is treated as a first
                            ' load.
                            sBatchName = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
            Me.Cursor = Cursors.Default
            Windows.Forms.Application.DoEvents()
            ' The finally block turns off the loading indicator whatever the outcome.
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Permission is checked before the form is disabled or the progress thread starts.
        If gf_ValidateAllowProcessForm("TBConverter", UserGroupId) = False Then Exit Sub


        Dim i As Integer
        Dim tempThread As Thread

        ' Disable the form while processing
        Me.Enabled = False

        'bring the processing forms on the top for access
        Me.BringToFront()

        'Refresh the form object
        Me.Refresh()

        'Initialize everything before running the background process
        tempThread = Nothing

        'create the thread as a background thread
        tempThread = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        'Set priority to highest possible for quickest result.
        tempThread.Priority = ThreadPriority.Highest
        tempThread.IsBackground = True
        tempThread.Start()

        Try
            With dgvDetails
                ' Selects the Select cell of the first visible row, scanning past hidden rows. If
                ' no row is visible, nothing is selected.
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i = 0 To .RowCount - 1 'process to take first visible row as current cell 
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End With

            ChkAll.Checked = False 'to release the records from all checked and disabled state to enabled state
            ' Called directly so the hiding pass also runs when ChkAll was already clear and no
            ' CheckedChanged event fires. If the box was ticked, the pass runs twice.
            chkAll_CheckedChanged(Nothing, Nothing)

            With pclsConvertingRuleSetupBatch
                ' The mode decides both the validation keyword, Import or Export, and which helper
                ' runs.
                If rbtnImport.Checked Then
                    If .gf_Validate(ErrorProvider, dgvDetails, txtDefaultLocation, cboPeriod, cboBatch, btnBrowse, "Import") = True Then
                        Me.BringToFront()

                        .gf_ImportFromExcel(dgvDetails, txtDefaultLocation, chkReImport, cboPeriod, Me.Name)
                        Me.BringToFront()
                    End If

                Else
                    If .gf_Validate(ErrorProvider, dgvDetails, txtDefaultLocation, cboPeriod, cboBatch, btnBrowse, "Export") = True Then
                        Me.BringToFront()

                        .gf_ExportToExcel(dgvDetails, txtDefaultLocation, lblPeriod, cboPeriod, Me.Name)
                        Me.BringToFront()
                    End If
                End If
            End With


            Windows.Forms.Application.DoEvents()

            Me.BringToFront() 'show process profile first
            Me.Activate()
            ' Pauses the UI thread for one second after the work before re-enabling the form.
            Thread.Sleep(1000)


            Me.Enabled = True 'enable form 
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested on the UI thread, ResetAbort stops the
            ' ThreadAbortException from re-raising at the end of the Catch. The cleanup and the
            ' error report then still run.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Repeats the restore unconditionally, so the form is re-enabled on success and
            ' failure alike.
            Me.Cursor = Cursors.Default
            Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub
#End Region

#Region "Directory Upload"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog starts at the desktop and pre-selects the typed folder only when it exists on
        ' disk.
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtDefaultLocation.Text) <> "" Then
            If Directory.Exists(txtDefaultLocation.Text) = True Then FolderBrowserDialog.SelectedPath = txtDefaultLocation.Text
        End If

        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtDefaultLocation.Text = FolderBrowserDialog.SelectedPath
        End If


    End Sub
#End Region

#Region "Header Textbox"
    ''' <summary>
    ''' Only non-empty text marks the form modified, so clearing the folder box never raises the
    ''' flag.
    ''' </summary>
    Private Sub txtDefaultLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLocation.TextChanged
        If txtDefaultLocation.Text <> "" Then mblnDirty = Modified.Changed
    End Sub
    ''' <summary>
    ''' Handles the same event as txtDefaultLocation_TextChanged with the same effect.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLocation.TextChanged
        If txtDefaultLocation.Text <> "" Then mblnDirty = Modified.Changed
    End Sub
    ''' <summary>
    ''' Setting show-all True raises its handler, which marks the form Changed, so both callers
    ''' reset mblnDirty afterwards. Emptying the batch box also clears the error marks through
    ''' cboBatch_TextChanged.
    ''' </summary>
    Private Sub clearForm()
        cboBatch.Text = ""
        txtDefaultLocation.Text = ""
        chkShowAll.Checked = True

    End Sub
#End Region

#Region "Show All"
    ''' <summary>
    ''' Copies the box's state into every row's Select cell and mirrors it into ChkAll, which runs
    ''' chkAll_CheckedChanged. For example, unticking clears all Select cells. ChkAll then finds
    ''' nothing ticked and hides no further rows. Every call marks the form Changed; errors are
    ''' swallowed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows.Item(i).Cells("Select").Value = chkShowAll.Checked
            Next
            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If
            mblnDirty = clsData.Modified.Changed
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Ticked shows every row. Unticked hides each row whose Select cell is False, but only when at
    ''' least one row is ticked, so this handler never hides the whole grid. For example, with five
    ''' rows and rows 1 and 3 ticked, rows 0, 2 and 4 are hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            Dim blnFlag As Boolean
            If ChkAll.Checked = True Then
                For i As Integer = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows.Item(i).Visible = True
                Next
            Else
                'uncheck all header and its respective group to perform a sorting
                dgvDetails.CurrentCell = Nothing

                For i As Integer = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnFlag = True
                        Exit For
                    End If
                Next

                If blnFlag = True Then
                    For i As Integer = 0 To dgvDetails.RowCount - 1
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

#Region "Radio button"
    ''' <summary>
    ''' Import mode shows Save &amp; Close, Save &amp; New and Delete again and unlocks the batch lookup and
    ''' re-import. RuleCode and RuleDesc are touched only when the grid has more than 8 columns.
    ''' </summary>
    Private Sub rdnImport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged
        If rbtnImport.Checked = True Then
            tlbBsForm.SuspendLayout()
            tlbBsForm.ShowSaveNCloseButton = True
            tlbBsForm.ShowSaveNNewButton = True
            tlbBsForm.ShowDeleteButton = True

            chkReImport.Enabled = True
            cboBatch.Enabled = True
            If dgvDetails.ColumnCount > 8 Then
                dgvDetails.Columns("RuleCode").Visible = True
                dgvDetails.Columns("RuleDesc").Visible = True
            End If
            tlbBsForm.ResumeLayout(True)
            Me.Refresh()
        End If
    End Sub
    Private Sub rbtnExport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged
        ' The reverse of import mode: the save and delete buttons are hidden and the batch lookup
        ' and re-import are locked. Above eight columns, RuleCode and RuleDesc are also hidden.
        ' Process then runs the export.
        If rbtnExport.Checked = True Then
            tlbBsForm.SuspendLayout()
            tlbBsForm.ShowSaveNCloseButton = False
            tlbBsForm.ShowSaveNNewButton = False
            tlbBsForm.ShowDeleteButton = False

            chkReImport.Enabled = False
            cboBatch.Enabled = False
            If dgvDetails.ColumnCount > 8 Then
                dgvDetails.Columns("RuleCode").Visible = False
                dgvDetails.Columns("RuleDesc").Visible = False
            End If
            tlbBsForm.ResumeLayout(True)
            Me.Refresh()
        End If
    End Sub
#End Region
End Class
