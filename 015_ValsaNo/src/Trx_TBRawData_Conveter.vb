' Form for configuring and running a batch that converts raw data files: the user names a batch in
' cboBatch, sets import and export folders, column letters, a prefix and threshold values, ticks
' files in dgvDetails, then saves the batch, deletes it or runs the conversion. The shared
' clsTrxTBRawDataConveter instance does the loading, validating, saving, deleting and converting,
' and it is handed the form's controls to read and fill directly. Edits set mblnDirty to
' Modified.Yes. The batch box, close, delete and save handlers read or reset that flag, so leaving
' a changed batch offers to save it before another one loads. sBatchName records the batch last
' accepted by cboBatch_Validated and is cleared whenever the form is reset. The Process and Delete
' buttons start a background thread running BackgroundProcessBar and switch off
' SplashFrom.LoadingCircle1 when they finish.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Public Class Trx_TBRawData_Conveter

    ''' <summary>
    ''' Holds a Modified value rather than a Boolean, because gf_NavigateRecord and gf_CloseForm
    ''' receive it to decide whether to prompt about unsaved changes; many change handlers below
    ''' raise it to Modified.Yes.
    ''' </summary>
    Public mblnDirty As Object = Modified.No

    ''' <summary>
    ''' One business object serves the whole form, so every load, validation, save, delete and
    ''' conversion call works on these same controls.
    ''' </summary>
    Dim pclsTrxTBRawDataConveter As New clsTrxTBRawDataConveter
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode

    ''' <summary>
    ''' Separate from mblnDirty: it only gates the file picker in dgvDetails_CellEnter, staying
    ''' False while Load initialises the grid so no dialog pops up during setup.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Name of the batch last accepted by cboBatch_Validated; comparing against it skips reloading
    ''' when the box is left unchanged, and it is reset to empty after a delete or a save-and-new.
    ''' </summary>
    Private sBatchName As String = ""

    ''' <summary>
    ''' Shared by the validation calls and cleared by many edit handlers, so an error icon
    ''' disappears as soon as the user starts correcting input.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Reused on every entry into a FileName cell; its filter and start folder are reset each time
    ''' before it is shown.
    ''' </summary>
    Dim OpenDialog As New OpenFileDialog

    ''' <summary>
    ''' Receives the answer from gf_NavigateRecord when the user leaves a changed batch for another
    ''' one.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    'default directory
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds the executing assembly's simple name, which is passed with the form name to load and
    ''' store the default import directory.
    ''' </summary>
    Private currentAssemblyFullName As String = ""

    ''' <summary>
    ''' Order matters here: blnDirty stays False while gf_IntializeForm builds the grid, and
    ''' mblnDirty is reset last because clearForm's text assignments fire the TextChanged handlers
    ''' that mark the form changed.
    ''' </summary>
    Private Sub Trx_TBRawData_Conveter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnDirty = False

        pclsTrxTBRawDataConveter.gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.Name)
        Me.dgvDetails.Enabled = True
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName().Name

        blnDirty = True
        clearForm()

        chkAll.Checked = True
        mblnDirty = Modified.No
    End Sub

    ''' <summary>
    ''' Runs after the form is visible: it closes the form when gf_checkOpeningYear reports an
    ''' opening year, after the user acknowledges the message, and also when
    ''' gf_ValidateAllowViewForm refuses view rights for TBRawData.
    ''' </summary>
    Private Sub Trx_TBRawData_Conveter_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim blnOpeningYear As Boolean = False
        Dim Ret As Boolean
        Dim strMessage As String = ""
        Dim msg As DialogResult

        blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear
        If blnOpeningYear Then
            strMessage = resourcesError.GetString("OpeningYearNotAllowTrans")
            msg = MessageBox.Show(strMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

            If msg = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End If

        Ret = gf_ValidateAllowViewForm("TBRawData", UserGroupId, False)
        If Ret = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Formats the period lookup grid once its data is bound; which columns are hidden and
    ''' relabelled depends on the field cboPeriod returns, and any other ReturnValue leaves the grid
    ''' untouched.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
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
    ''' Switching batches: when the form has unsaved changes for a previous batch, the user is
    ''' prompted to save it before the newly typed batch is loaded; blnCanSave decides whether the
    ''' new batch is loaded at all.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnRetrieve As Boolean
        Dim Ret As Boolean
        Dim blnCanSave As Boolean
        Dim sOldBatchName As String

        ' The handler does nothing while the grid has exactly eight columns, or when the box is
        ' empty or still shows the batch accepted last time, so leaving the box without a change
        ' triggers no reload.
        If Me.dgvDetails.Columns.Count = 8 Then Exit Sub

        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub

        Try

            ' Ret starts False; with changes pending but no previous batch, Ret stays False
            ' whatever gf_RetrieveRecord returns, so no prompt is shown and blnCanSave stays
            ' False.
            sOldBatchName = ""
            With pclsTrxTBRawDataConveter
                'Check needs to save previous record
                If mblnDirty = Modified.No Then
                    blnCanSave = True
                Else
                    If sBatchName <> "" Then
                        Ret = True
                        blnCanSave = False
                    Else
                        If Not pclsTrxTBRawDataConveter.gf_RetrieveRecord(cboBatch, Me.Name, _
                                                chkAll, dgvDetails, txtImportLocation, txtExportLocation, chkSameAsImport, btnBrowseExport, _
                                                 txtStartRow, txtAccountCode, txtDescription, txtDebit, txtCredit, txtPrefix, _
                                                    chkExcludeZeroAmtNotRE, chkDoNotExport, txtMinThres, txtMaxThres, _
                                                    blnRetrieve, chkUseTBFormatProfile, chkShowAll, True) Then
                            Ret = False
                        End If
                    End If

                    If Ret = True Then
                        ' The previous batch name is put back into the box before prompting,
                        ' because gf_SaveRecordDefault takes cboBatch and so saves under that
                        ' name; the newly typed name waits in sOldBatchName.
                        sOldBatchName = cboBatch.Text
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)

                        ' Yes saves the previous batch after the security check and validation,
                        ' then restores the new name; if validation or the save fails, blnCanSave
                        ' stays False and the previous batch stays shown. No drops the changes and
                        ' switches. Cancel stays on the previous batch.
                        Select Case lngMessage
                            Case MsgBoxResult.Yes
                                If pclsTrxTBRawDataConveter.gf_ValidateUserSecurities(True, "TBRawData") = True Then

                                    If .gf_Validate(ErrorProvider, dgvDetails, txtImportLocation, cboBatch, _
                                                     txtExportLocation, txtStartRow, txtAccountCode, txtDescription, _
                                                      txtDebit, txtCredit, txtPrefix, cboPeriod, btnBrowseExport, _
                                                       btnBrowseImport, "Save", txtMinThres, txtMaxThres, _
                                                        chkUseTBFormatProfile) Then
                                        If .gf_SaveRecordDefault(dgvDetails, cboBatch, txtImportLocation, txtExportLocation, _
                                                                    chkSameAsImport, txtStartRow, txtAccountCode, txtDescription, _
                                                                      txtDebit, txtCredit, txtPrefix, _
                                                                      chkExcludeZeroAmtNotRE, chkDoNotExport, txtMinThres, txtMaxThres, Me.Name, _
                                                                      chkUseTBFormatProfile) Then
                                            cboBatch.Text = sOldBatchName
                                            blnCanSave = True
                                        End If
                                    End If
                                Else
                                    'disallow user to click other batch after SaveRecord
                                    cboBatch.Text = sBatchName
                                    blnCanSave = False
                                End If

                            Case MsgBoxResult.No
                                cboBatch.Text = sOldBatchName
                                blnCanSave = True
                            Case MsgBoxResult.Cancel
                                cboBatch.Text = sBatchName
                                blnCanSave = False
                        End Select
                    End If
                End If


                'Retrieve Record after save
                If blnCanSave = True Then
                    ' The batch is loaded twice: the first call's result decides whether loading
                    ' succeeded, then chkShowAll is unchecked and a second call is made with the
                    ' last argument False; blnRetrieve from that call decides the dirty state.
                    If .gf_RetrieveRecord(Me.cboBatch, Me.Name, _
                                    Me.chkAll, Me.dgvDetails, Me.txtImportLocation, Me.txtExportLocation, Me.chkSameAsImport, Me.btnBrowseExport, _
                                     Me.txtStartRow, Me.txtAccountCode, Me.txtDescription, Me.txtDebit, Me.txtCredit, Me.txtPrefix, _
                                        Me.chkExcludeZeroAmtNotRE, Me.chkDoNotExport, Me.txtMinThres, Me.txtMaxThres, blnRetrieve, _
                                        chkUseTBFormatProfile, Me.chkShowAll, True) Then
                        Me.dgvDetails.SuspendLayout()
                        Me.dgvDetails.CurrentCell = Nothing
                        ' Unchecking chkShowAll runs its handler, which clears every Select cell
                        ' and marks the form changed, so mblnDirty has to be set again after the
                        ' second retrieve.
                        Me.chkShowAll.Checked = False
                        .gf_RetrieveRecord(Me.cboBatch, Me.Name, _
                                    Me.chkAll, Me.dgvDetails, Me.txtImportLocation, Me.txtExportLocation, Me.chkSameAsImport, Me.btnBrowseExport, _
                                     Me.txtStartRow, Me.txtAccountCode, Me.txtDescription, Me.txtDebit, Me.txtCredit, Me.txtPrefix, _
                                        Me.chkExcludeZeroAmtNotRE, Me.chkDoNotExport, Me.txtMinThres, Me.txtMaxThres, blnRetrieve, _
                                        chkUseTBFormatProfile, Me.chkShowAll, False)
                        If blnRetrieve Then
                            chkAll.Checked = False
                            mblnDirty = Modified.No
                        Else
                            mblnDirty = Modified.Yes
                        End If
                        Me.dgvDetails.ResumeLayout()
                        Me.dgvDetails.Visible = True
                    Else
                        ' A failed load of a name that differs from the previous batch is treated
                        ' as a new, unsaved batch.
                        If Me.cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.Yes
                        End If
                    End If

                    ' Keeps the checkbox consistent with the loaded paths, for example import and
                    ' export both "C:\Data" gives checked, which also disables the export box and
                    ' its browse button through chkSameAsImport_CheckedChanged.
                    If txtExportLocation.Text.Trim = txtImportLocation.Text.Trim Then
                        chkSameAsImport.Checked = True
                    Else
                        chkSameAsImport.Checked = False
                    End If
                Else
                    ' When the switch was refused or the save failed, the form stays marked as
                    ' changed so the next attempt prompts again.
                    If Me.cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.Yes 'try to change another record but wish to save previous record
                    End If
                End If

                ' Clearing SelectedPath makes the import browse dialog start from the loaded
                ' batch's import folder instead of the last folder picked; sBatchName then takes
                ' whichever name the box ends on.
                FolderBrowserDialog.SelectedPath = ""
                sBatchName = cboBatch.Text
            End With
        Finally
            ' The finally block restores the cursor on every path, including early failures from
            ' the business calls.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Entering a FileName cell opens the file picker immediately rather than allowing typing; this
    ''' is skipped during form load (blnDirty False) and when no import folder is set, since that
    ''' folder is the picker's start directory.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails
            If .Columns(e.ColumnIndex).Name = "FileName" Then
                If blnDirty = False Then Exit Sub
                If txtImportLocation.Text = "" Then Exit Sub

                OpenDialog.InitialDirectory = txtImportLocation.Text
                OpenDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenDialog.DefaultExt = "xls"
                ' FilterIndex 1 selects the first filter entry, so .xls files are listed by
                ' default and .xlsx must be chosen in the dialog.
                OpenDialog.FilterIndex = 1
                OpenDialog.RestoreDirectory = False

                ' A non-empty cell value is preselected as the dialog's file name so the user sees
                ' the current choice.
                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "" Then
                    OpenDialog.FileName = CType(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
                End If

                If OpenDialog.ShowDialog(Me) = DialogResult.OK Then
                    dgvDetails.Select()
                    ' Only the file name is stored, not the folder, so the chosen file is tied to
                    ' txtImportLocation. Cancelling the dialog keeps the cell as it was.
                    .CurrentCell.Value = System.IO.Path.GetFileName(OpenDialog.FileName)
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Any grid edit marks the form changed, except changes to the Progress and Status columns; an
    ''' exception here, such as a missing column, is ignored and leaves the flag unchanged.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                Try
                    If e.ColumnIndex <> .Columns("Progress").Index And _
                        e.ColumnIndex <> .Columns("Status").Index Then
                        mblnDirty = Modified.Yes
                    End If
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Before an edit starts, the first selected cell's column is passed to
    ''' gf_AdvTBDatagridLookupColumn; with no selected cell the edit is cancelled. An exception is
    ''' shown in a message box and the edit goes ahead.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With Me.dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsTrxTBRawDataConveter.gf_AdvTBDatagridLookupColumn(Me.dgvDetails, .SelectedCells(0).ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' gf_CloseForm receives the dirty flag; a Yes answer sends the form through Save and Close, so
    ''' it only closes if that save succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim RetValue As DialogResult

        RetValue = gf_CloseForm(Me, mblnDirty)

        If RetValue = Windows.Forms.DialogResult.Yes Then Call tlbBsForm_ToolBarbtnSaveNClose_Click()

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngValue As Integer
        ' gf_RetrieveDeleteRecord returns 0 when there is nothing to delete for this batch, and
        ' the handler then stops before starting the progress thread.
        If cboBatch.Text = "" Then Exit Sub

        lngValue = pclsTrxTBRawDataConveter.gf_RetrieveDeleteRecord(cboBatch.Text, Me.Name)

        If lngValue = 0 Then Exit Sub

        Dim ErrorProvider As New ErrorProvider
        Dim BgThr As Threading.Thread = Nothing

        ' The progress display runs on a high-priority background thread so the process does not
        ' wait for it at exit; the finally block switches off SplashFrom.LoadingCircle1 again.
        BgThr = New Threading.Thread(AddressOf BackgroundProcessBar)

        Cursor = Cursors.WaitCursor
        BgThr.Priority = Threading.ThreadPriority.Highest
        BgThr.IsBackground = True
        BgThr.Start()

        Try
            With pclsTrxTBRawDataConveter
                If .gf_ValidateUserSecurities(False, "TBRawData") Then
                    ' After the security check and the confirmation from gf_DeleteTrans, every
                    ' row's Select flag is cleared and the record is saved with
                    ' gf_SaveRecordDefault; only when that save succeeds is the form reset to a
                    ' blank batch.
                    If gf_DeleteTrans(lngValue) = DialogResult.Yes Then
                        Dim Index As Integer
                        For Index = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(Index).Cells("Select").Value = False
                        Next

                        If pclsTrxTBRawDataConveter.gf_SaveRecordDefault(dgvDetails, cboBatch, txtImportLocation, txtExportLocation, _
                                                           chkSameAsImport, txtStartRow, txtAccountCode, txtDescription, _
                                                             txtDebit, txtCredit, txtPrefix, _
                                                             chkExcludeZeroAmtNotRE, chkDoNotExport, txtMinThres, txtMaxThres, Me.Name, _
                                                             chkUseTBFormatProfile) Then


                            pclsTrxTBRawDataConveter.gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.Name)

                            clearForm()
                            mblnDirty = Modified.No

                            ' Clearing sBatchName lets the next batch typed in cboBatch load, even
                            ' one with the deleted batch's name.
                            sBatchName = ""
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

    ''' <summary>
    ''' Also reached from the close button when gf_CloseForm answers Yes, so unsaved changes pass
    ''' through the same security check, validation and save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrxTBRawDataConveter
                If .gf_ValidateUserSecurities(True, "TBRawData") Then
                    If .gf_Validate(ErrorProvider, dgvDetails, txtImportLocation, cboBatch, _
                                     txtExportLocation, txtStartRow, txtAccountCode, txtDescription, _
                                      txtDebit, txtCredit, txtPrefix, cboPeriod, btnBrowseExport, _
                                       btnBrowseImport, "Save", txtMinThres, txtMaxThres, _
                                        chkUseTBFormatProfile) Then
                        If .gf_SaveRecordDefault(dgvDetails, cboBatch, txtImportLocation, txtExportLocation, _
                                                    chkSameAsImport, txtStartRow, txtAccountCode, txtDescription, _
                                                      txtDebit, txtCredit, txtPrefix, _
                                                      chkExcludeZeroAmtNotRE, chkDoNotExport, txtMinThres, txtMaxThres, Me.Name, _
                                                      chkUseTBFormatProfile) Then
                            ' The form closes only when the security check, validation and save
                            ' all succeed. An exception is shown and the form stays open.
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
    ''' Saves the current batch, then resets the form for a new one. The grid stays hidden while
    ''' gf_IntializeForm rebuilds it, and mblnDirty is reset only after clearForm because its text
    ''' assignments mark the form changed.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxTBRawDataConveter
                If .gf_ValidateUserSecurities(True, "TBRawData") Then
                    If .gf_Validate(ErrorProvider, dgvDetails, txtImportLocation, cboBatch, _
                                     txtExportLocation, txtStartRow, txtAccountCode, txtDescription, _
                                      txtDebit, txtCredit, txtPrefix, cboPeriod, btnBrowseExport, _
                                       btnBrowseImport, "Save", txtMinThres, txtMaxThres, _
                                        chkUseTBFormatProfile) Then
                        If .gf_SaveRecordDefault(dgvDetails, cboBatch, txtImportLocation, txtExportLocation, _
                                                    chkSameAsImport, txtStartRow, txtAccountCode, txtDescription, _
                                                      txtDebit, txtCredit, txtPrefix, _
                                                      chkExcludeZeroAmtNotRE, chkDoNotExport, txtMinThres, txtMaxThres, Me.Name, _
                                                      chkUseTBFormatProfile) Then
                            Call clearForm()

                            Me.dgvDetails.Visible = False

                            pclsTrxTBRawDataConveter.gf_IntializeForm(Me.dgvDetails, Me.cboPeriod, Me.lblPeriod, Me.cboBatch, Me.Name)

                            Me.dgvDetails.Visible = True
                            mblnDirty = Modified.No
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

    ''' <summary>
    ''' The dialog's start folder is picked in order: the folder chosen last in this dialog, else
    ''' the import box if that directory exists, else the saved default directory. For example, an
    ''' import box naming a deleted folder falls back to sConsoleDefaultDir.
    ''' </summary>
    Private Sub btnBrowseImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseImport.Click
        ErrorProvider.Clear()

        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If FolderBrowserDialog.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(Me.txtImportLocation.Text) <> "" Then
                If IO.Directory.Exists(Me.txtImportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = Me.txtImportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtImportLocation.Text = FolderBrowserDialog.SelectedPath
            ' With "same as import" ticked, the export box follows every new import folder,
            ' because the export box itself is disabled then.
            If chkSameAsImport.Checked Then
                Me.txtExportLocation.Text = FolderBrowserDialog.SelectedPath
            End If
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A separate folder dialog is used for exports; it is preset only when the export box names an
    ''' existing directory, otherwise it opens at its own last selection.
    ''' </summary>
    Private Sub btnBrowseExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseExport.Click
        ErrorProvider.Clear()

        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(Me.txtExportLocation.Text) <> "" Then
            If IO.Directory.Exists(Me.txtExportLocation.Text) Then
                FolderBrowserDialog1.SelectedPath = Me.txtExportLocation.Text
            End If
        End If

        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath > "" Then
            Me.txtExportLocation.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' The whole form is disabled during processing so no edits happen while gf_ConvertTB reads the
    ''' controls; the finally block re-enables it even after an error.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim BgThr As Threading.Thread = Nothing
        Dim lRow As Integer

        BgThr = New Threading.Thread(AddressOf BackgroundProcessBar)

        Cursor = Cursors.WaitCursor
        BgThr.Priority = Threading.ThreadPriority.Highest
        BgThr.IsBackground = True
        BgThr.Start()

        Try
            ' The Select cell of the first visible row is selected before validation, skipping
            ' rows hidden by the chkAll filter. For example, with rows 0 and 1 hidden, row 2's
            ' cell is selected, so the grid has a selected cell when processing starts.
            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For lRow = 0 To .RowCount - 1
                            If .Rows(lRow).Visible = True Then
                                .Rows(lRow).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End With

            With pclsTrxTBRawDataConveter
                'Check The User Rights
                If .gf_ValidateBatchProcessUserSecurities("TBRawData") Then
                    If .gf_Validate(ErrorProvider, dgvDetails, txtImportLocation, cboBatch, _
                                                  txtExportLocation, txtStartRow, txtAccountCode, txtDescription, _
                                                  txtDebit, txtCredit, txtPrefix, cboPeriod, btnBrowseExport, _
                                                  btnBrowseImport, "Process", txtMinThres, txtMaxThres, _
                                                  chkUseTBFormatProfile) Then
                        If gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                            Me.BringToFront()
                            .gf_ConvertTB(Me.dgvDetails, ErrorProvider, Me.txtImportLocation.Text, Me.txtExportLocation.Text, _
                                                                Me.cboPeriod, Me.txtAccountCode, Me.txtDescription, Me.txtDebit, _
                                                                Me.txtCredit, Me.txtStartRow, Me.txtPrefix, Me.txtMinThres, Me.chkExcludeZeroAmtNotRE, _
                                                                Me.chkDoNotExport, Me.txtMaxThres, Me.Name, "TB", chkUseTBFormatProfile)
                            Me.BringToFront()
                        End If
                    End If
                End If
            End With

            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            ' A one-second pause before re-enabling, after DoEvents has processed pending window
            ' messages.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If the thread has an abort request pending, ResetAbort stops the abort from being
            ' raised again when the catch block ends, so the error handler and the cleanup can
            ' finish.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Column boxes accept only letters A–Z and a–z, space (to allow several codes) and backspace.
    ''' For example, '5' (code 53) is blocked; backspace (code 8) first fails the letter test and is
    ''' marked handled, then is let through again.
    ''' </summary>
    Private Sub ColumnKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    txtAccountCode.KeyPress, txtDescription.KeyPress, txtDebit.KeyPress, txtCredit.KeyPress

        ErrorProvider.Clear()

        'Allow only Letters
        If (Asc(e.KeyChar) < 65 Or Asc(e.KeyChar) > 90) And (Asc(e.KeyChar) < 97 Or Asc(e.KeyChar) > 122) Then
            'Allow space for multiple code
            If Asc(e.KeyChar) <> 32 Then
                e.Handled = True
            End If

            'Allow backspace
            If Asc(e.KeyChar) = 8 Then e.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Any non-empty value in the prefix, import or export box marks the form changed; emptying all
    ''' three does not reset the flag.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged, txtImportLocation.TextChanged, txtExportLocation.TextChanged
        If Me.txtPrefix.Text <> "" _
            Or Me.txtImportLocation.Text <> "" _
            Or Me.txtExportLocation.Text <> "" _
            Then


            mblnDirty = Modified.Yes

        End If

    End Sub

    ''' <summary>
    ''' Threshold edits always mark the form changed, even when the value is set by code such as
    ''' clearForm or a record load.
    ''' </summary>
    Private Sub NumberBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxThres.TextChanged, txtMinThres.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.Yes
    End Sub

#Region "ClearForm"
    ''' <summary>
    ''' Resets every field to the defaults for a new batch: prefix "TB", thresholds -10.00 and
    ''' 10.00, start row 0, "same as import" and "exclude zero amounts" ticked. The import box is
    ''' filled from the stored default directory only if that folder still exists.
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        cboBatch.Text = ""

        Call gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        If IO.Directory.Exists(sConsoleDefaultDir) = True Then
            Me.txtImportLocation.Text = sConsoleDefaultDir
        End If

        ' The export box is emptied before chkSameAsImport is ticked; the copy from the import box
        ' only happens if ticking actually changes the box's state and so fires its handler.
        Me.txtExportLocation.Text = ""

        Me.txtStartRow.Text = 0
        Me.txtStartRow.Enabled = True
        Me.txtAccountCode.Text = ""
        Me.txtAccountCode.Enabled = True
        Me.txtDescription.Text = ""
        Me.txtDescription.Enabled = True
        Me.txtDebit.Text = ""
        Me.txtDebit.Enabled = True
        Me.txtCredit.Text = ""
        Me.txtCredit.Enabled = True
        Me.txtPrefix.Text = "TB"
        Me.chkSameAsImport.Checked = True
        Me.txtMinThres.Text = "-10.00"
        Me.txtMaxThres.Text = "10.00"
        Me.chkDoNotExport.Checked = False
        Me.chkDoNotExport.Enabled = True
        Me.chkExcludeZeroAmtNotRE.Checked = True
        Me.chkExcludeZeroAmtNotRE.Enabled = True
        Me.chkUseTBFormatProfile.Checked = False
        Me.chkAll.Checked = True
    End Sub
#End Region

    ''' <summary>
    ''' Ticks or unticks every row's Select cell, then mirrors the state into chkAll, whose handler
    ''' shows all rows or hides the unticked ones.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim Index As Integer
        Try

            For Index = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(Index).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked = True Then
                Me.chkAll.Checked = True
            Else
                Me.chkAll.Checked = False
            End If
            mblnDirty = Modified.Yes
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ticked shows every row. Unticked hides rows whose Select cell is False, but only if at least
    ''' one row is ticked, so an empty selection never hides the whole grid. For example, with three
    ''' rows and only row 1 ticked, rows 0 and 2 are hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Dim Index As Integer
        Dim CheckAllIndex As Integer
        Dim View_Index As Integer
        Dim HasCheck As Boolean

        Try

            If Me.dgvDetails.Rows.Count <= 0 Then Exit Sub

            If Me.chkAll.Checked = True Then
                For Index = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(Index).Visible = True
                Next
            Else
                Me.dgvDetails.CurrentCell = Nothing
                For CheckAllIndex = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(CheckAllIndex).Cells("Select").Value = True Then
                        HasCheck = True
                        Exit For
                    End If
                Next

                If HasCheck = True Then
                    For View_Index = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(View_Index).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(View_Index).Visible = False
                        End If
                    Next

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ticking copies the import folder into the export box only when the import box is non-empty,
    ''' and locks the export box and its browse button; unticking unlocks them without changing the
    ''' text.
    ''' </summary>
    Private Sub chkSameAsImport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSameAsImport.CheckedChanged
        If chkSameAsImport.Checked = True Then
            If Me.txtImportLocation.Text <> "" Then
                Me.txtExportLocation.Text = Me.txtImportLocation.Text
            End If

            Me.txtExportLocation.Enabled = False
            Me.btnBrowseExport.Enabled = False
        Else
            Me.txtExportLocation.Enabled = True
            Me.btnBrowseExport.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A TB format profile replaces the manual column mapping, so ticking it sets the start row to
    ''' 0, empties the column boxes and locks them. Unticking only unlocks them; the cleared values
    ''' are not restored.
    ''' </summary>
    Private Sub chkUseTBFormatProfile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseTBFormatProfile.CheckedChanged
        If chkUseTBFormatProfile.Checked = True Then
            Me.txtStartRow.Text = 0
            Me.txtStartRow.Enabled = False
            Me.txtAccountCode.Text = ""
            Me.txtAccountCode.Enabled = False
            Me.txtDescription.Text = ""
            Me.txtDescription.Enabled = False
            Me.txtDebit.Text = ""
            Me.txtDebit.Enabled = False
            Me.txtCredit.Text = ""
            Me.txtCredit.Enabled = False
        Else
            Me.txtStartRow.Enabled = True
            Me.txtAccountCode.Enabled = True
            Me.txtDescription.Enabled = True
            Me.txtDebit.Enabled = True
            Me.txtCredit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Hands the import folder, its browse button, the grid and chkAll to gf_AISelect.
    ''' </summary>
    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrxTBRawDataConveter.gf_AISelect(ErrorProvider, Me.txtImportLocation, Me.btnBrowseImport, Me.dgvDetails, Me.chkAll)
    End Sub

    ''' <summary>
    ''' Opens the profile setup form modally and disposes it once the dialog returns.
    ''' </summary>
    Private Sub btnUseTBFormatProfile_Click(ByVal sender As System.Object) Handles btnUseTBFormatProfile.Click
        Dim FrmUseTBFProfile As New M_TBRawData_Profile
        With FrmUseTBFProfile
            .StartPosition = FormStartPosition.CenterScreen
            .FormBorderStyle = FormBorderStyle.FixedSingle
            .Text = "TB Format Profile Setup"
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Stores the import folder as the default directory only after validation, and updates
    ''' sConsoleDefaultDir so later resets and the import browse dialog use the new folder.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(sender As System.Object, e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsTrxTBRawDataConveter.gf_Validate(ErrorProvider, Me.txtImportLocation, Me.btnBrowseImport) Then
            gf_SetDefaultDir(Trim(Me.txtImportLocation.Text), Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = Me.txtImportLocation.Text
        End If
    End Sub
End Class
