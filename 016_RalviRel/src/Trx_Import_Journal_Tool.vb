' Imports journal entries from a chosen Excel file, or exports a journal template to a folder,
' optionally filled with records from a from/to year and period range. Load sets up the period and
' year lookups, the transaction date, the saved default folder and the view-permission check. The
' radio buttons set blnImport, which the Process button reads to choose between import and export.
' The lookup handlers shape the period grids and rebuild each period lookup when its year changes.
' Set Default stores the chosen folder so the browse dialogs and later loads start from it.
Imports DralaNorBusiness

Public Class Trx_Import_Journal_Tool
    Inherits bsFormSingle

#Region "Declaration"
    ''' <summary>
    ''' Shared helper for this form: it initializes the lookups, validates input, imports and
    ''' exports, and supplies pgTransactionYearType and sFirstYearCode to the period lookups.
    ''' </summary>
    Dim pclsImportJournalTool As New clsImportJournalTool
    Dim pclsRptJournalTransaction_BYCOA As New clsRptJournalTransaction_BYCOA
    Dim pclsJournal As New clsJournalEntry
    Dim pclsPeriod As New clsPeriod
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Set only by the radio handler: True for import, False for export. Process passes it to
    ''' gf_Validate and uses it to pick the branch.
    ''' </summary>
    Dim blnImport As Boolean
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' True until Load finishes, and passed to gf_InitializePeriodLookUp so that year changes fired
    ''' while the form is being set up are told apart from user changes.
    ''' </summary>
    Dim bIsFromLoad As Boolean = True
    ''' <summary>
    ''' Marked menuDirty by edits to the location and default-name box, and reset to menuSave near
    ''' the end of Load.
    ''' </summary>
    Dim mblnDirty As Object = clsData.Modified.menuSave
    ''' <summary>
    ''' Saved default folder: the start folder for both browse dialogs and the initial export
    ''' location. Set Default updates it.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds only the assembly's short name, not its full name. Together with Me.Name it keys the
    ''' saved default folder.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""
#End Region

#Region "Load Form"
    ''' <summary>
    ''' Order matters here. Lookups are initialized before the date is read. Import mode is
    ''' selected, and the radio handler clears the location. Then the range pickers are hidden, and
    ''' the dirty flag and bIsFromLoad are reset once those handlers have run. The saved folder is
    ''' loaded and shown. The permission check comes last and closes the form if viewing is not
    ''' allowed.
    ''' </summary>
    Private Sub Trx_Import_Journal_Tool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnOK As Boolean
        Call pclsImportJournalTool.gf_IntializeForm(cboPeriod, lblPeriod, cboFromYear, lblFromPeriod, cboToYear, lblToPeriod)
        Call pclsJournal.gf_RetrieveRecord(dtpDate)
        rbtnImport.Checked = True
        Call chkWithRecord_CheckedChangedDetail(False)
        mblnDirty = clsData.Modified.menuSave
        bIsFromLoad = False
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtDefaultLoc.Text = sConsoleDefaultDir
        blnOK = clsData.gf_ValidateAllowViewForm("JrEntryImpTool", clsData.UserGroupId, False)
        If blnOK = False Then
            Me.Close()
        End If

    End Sub
#End Region

#Region "Lookup combo "
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Call cboPeriodLookUp_DataCompleteBinding(cboPeriod)
    End Sub
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Leaving the period lookup resets the transaction date to that period's EndDate,
        ' overwriting any date picked earlier. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' Reads the period's EndDate through clsPeriod and converts it with CDate. A value that
        ' can't be converted throws here.
        dtpDate.Value = CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate"))
    End Sub
    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        Call cboYear_DataCompleteBinding(cboFromYear)
    End Sub
    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        Call cboYear_DataCompleteBinding(cboToYear)
    End Sub

    ''' <summary>
    ''' Year grids show only FiscalYear, headed "Financial Year", 105 wide. Each named column must
    ''' exist in the bound data, or Columns.Item throws.
    ''' </summary>
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As DrateTix.FMerge_LookUp)
        With cboYearLookUp.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Year_Code").Visible = False
            .Columns.Item("StartDate").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("FiscalYear").HeaderText = "Financial Year"
            .Columns.Item("FiscalYear").Width = 105
        End With
    End Sub

    Private Sub cboFromYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear.TextChanged
        Call cboYearTextChangedDetail(cboFromYear, cboFromPeriod, True)
    End Sub
    Private Sub cboToYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged
        Call cboYearTextChangedDetail(cboToYear, cboToPeriod, False)
    End Sub
    ''' <summary>
    ''' Rebuilds the paired period lookup whenever a year changes; bIsFrom is True for the From
    ''' pair. Any exception is caught and kept only in the local e, so it is never shown to the
    ''' user.
    ''' </summary>
    Private Sub cboYearTextChangedDetail(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, ByRef bIsFrom As Boolean)
        Dim e As Exception
        Try
            Call pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp(cboYearLookUp, cboPeriodLookUp, bIsFrom, bIsFromLoad, pclsImportJournalTool.pgTransactionYearType, pclsImportJournalTool.sFirstYearCode)
        Catch ex As Exception
            e = ex
        End Try
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Call cboPeriodLookUp_DataCompleteBinding(cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        Call cboPeriodLookUp_DataCompleteBinding(cboToPeriod)
    End Sub
    ''' <summary>
    ''' Grid layout depends on ReturnValue. A FiscalPeriod lookup, for example, hides
    ''' Fin_Period_Code and RowNo and shows "Financial Period" at width 105. A ReturnValue outside
    ''' the three cases keeps the grid's default columns.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            Select Case cboPeriodLookUp.ReturnValue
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
#End Region

#Region "Toolbar"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form is disabled with a wait cursor. Two gates follow, user security and then
    ''' gf_Validate, and nothing runs unless both pass. The BackgroundProcessBar thread starts
    ''' before the work, while the import or export itself runs on this UI thread.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thread As Threading.Thread
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            With pclsImportJournalTool
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(objError, txtDefaultLoc, blnImport, chkDefaultName, txtFileName, dtpDate, chkWithRecord, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod) = True Then
                        'Start background thread
                        thread = Nothing
                        thread = New Threading.Thread(AddressOf BackgroundProcessBar)
                        thread.Priority = Threading.ThreadPriority.Highest
                        thread.IsBackground = True
                        thread.Start()
                        ' After an import the progress bar goes back to 0 whether it succeeded or
                        ' not. Only a success shows the ImportSuccess message.
                        If blnImport = True Then
                            If .gf_ImportJournal(txtDefaultLoc, chkOverwrite, objError, ProgressBar, cboPeriod, dtpDate, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            'Validate File Location Exist
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) = True Then
                                If chkWithRecord.Checked = True Then
                                    ' With records selected, ReturnID is run on both period
                                    ' lookups before gf_ExportTemplate reads them.
                                    cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                                    cboToPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue)
                                End If
                                If .gf_ExportTemplate(txtDefaultLoc, txtFileName, chkDefaultName, Me.Name, chkWithRecord, cboFromPeriod, cboToPeriod) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If
                        End If
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With
            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Activate()
            ' Waits one second before the form is enabled again.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Refresh()
        Catch ex As Exception
            ' If this thread has an abort pending, ResetAbort cancels it so the error can be
            ' reported and the form restored.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Refresh()
            Exit Sub
        Finally
            ' Runs even after Exit Sub in the Catch, so the cursor is restored and the form
            ' re-enabled on every path.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Refresh()
        End Try

    End Sub

#End Region

#Region "Radio Button&List"
    ''' <summary>
    ''' In export mode it picks a folder, otherwise an .xls or .xlsx file. Either way the choice
    ''' goes into txtDefaultLoc, and a cancel leaves it unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then
            Dim bIsDirectoryExists As Boolean = clsExtended.CheckFolderExists(sConsoleDefaultDir)
            form.RootFolder = Environment.SpecialFolder.Desktop
            ' The folder dialog is a field, so its last selection persists across clicks. Only the
            ' first browse chooses a start: txtDefaultLoc if that directory exists, otherwise the
            ' saved default.
            If form.SelectedPath = "" Then
                If clsExtended.IsDBStrNull(txtDefaultLoc.Text) <> "" Then
                    If System.IO.Directory.Exists(txtDefaultLoc.Text) = True Then
                        form.SelectedPath = txtDefaultLoc.Text
                    Else
                        form.SelectedPath = sConsoleDefaultDir
                    End If
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = form.SelectedPath
            End If
            If form.ShowDialog() = DialogResult.OK Then
                txtDefaultLoc.Text = form.SelectedPath
            Else
                Return
            End If
        Else
            With OpenFileDialog
                .InitialDirectory = sConsoleDefaultDir
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With
            If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.menuDirty
    End Sub
    ''' <summary>
    ''' Handles both radio buttons, so one switch runs it twice (one button unchecks, the other
    ''' checks). Each run first clears the location, file name and default-name box, then applies
    ''' the mode: export shows the saved folder and hides the progress bar, import leaves the
    ''' location blank.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False
        If rbtnExport.Checked = True Then
            pnlCheckBox.Visible = False
            blnImport = False
            ' Checking this box fires its handler, which disables and clears txtFileName.
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = sConsoleDefaultDir
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            pnlCheckBox.Visible = True
            blnImport = True
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' With the default name on, the file-name box is disabled, greyed and cleared. Either way the
    ''' form is marked dirty.
    ''' </summary>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.menuDirty
    End Sub
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Dim err As Exception
        Try
            ' Drops typed characters by ASCII code: " : ? | \ / > . ' < *. For example, typing a.b
            ' leaves ab. Any exception is kept locally and ignored.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True

            End If
        Catch ex As Exception
            err = ex
        End Try
    End Sub

#End Region

#Region "CheckBox"
    Private Sub chkWithRecord_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWithRecord.CheckedChanged
        Call chkWithRecord_CheckedChangedDetail(chkWithRecord.Checked)
    End Sub

    ''' <summary>
    ''' Shows or hides every from/to year and period control together. Load calls it with False, so
    ''' the range is hidden until With Record is checked.
    ''' </summary>
    Private Sub chkWithRecord_CheckedChangedDetail(ByRef blnCheck As Boolean)
        lblFromYear.Visible = blnCheck
        cboFromYear.Visible = blnCheck
        lblFromTo.Visible = blnCheck
        lblFromPeriod.Visible = blnCheck
        cboFromPeriod.Visible = blnCheck
        lblToYear.Visible = blnCheck
        cboToYear.Visible = blnCheck
        lblToTo.Visible = blnCheck
        lblToPeriod.Visible = blnCheck
        cboToPeriod.Visible = blnCheck
    End Sub
#End Region

#Region "Button"
    ''' <summary>
    ''' Saves the default folder only if validation passes. In export mode the location is saved as
    ''' a folder. In import mode the file's containing folder is saved, so C:\Data\jr.xls stores
    ''' C:\Data, which also becomes the open dialog's start.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsImportJournalTool.gf_Validate(objError, rbtnExport, txtDefaultLoc, btnBrowse) = True Then
            Dim dir As System.IO.FileInfo
            If rbtnExport.Checked = True Then
                clsData.gf_SetDefaultDir(txtDefaultLoc.Text, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = txtDefaultLoc.Text
            Else
                dir = New System.IO.FileInfo(txtDefaultLoc.Text)
                clsData.gf_SetDefaultDir(dir.DirectoryName, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = dir.DirectoryName
                OpenFileDialog.InitialDirectory = sConsoleDefaultDir
            End If
        End If
    End Sub

#End Region

End Class
