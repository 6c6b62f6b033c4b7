' A form for choosing a period and then either importing a currency schedule from an Excel file or
' exporting a template to a folder. Load sets up the period lookup, hides the summary tab, starts
' in import mode, restores the saved default directory and closes the form if the user group may
' not view "Currency". The radio buttons set blnImport, which decides what Browse picks, which
' branch Process takes and how Set default stores the location. Process checks security and
' inputs, starts a background progress thread, then calls the helper's import or export on the UI
' thread.
Imports DrateTix
Imports FMergeBusiness
Public Class Trx_Automation_BudgetCurrencySchedule
    Inherits bsForm

    ''' <summary>
    ''' Shared helper used by every handler for form setup, validation, import and export.
    ''' </summary>
    Private pclsAutomationCurrencySchedule As New clsAutomationCurrencySchedule

    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set only by the radio handler, true for import and false for export; passed to gf_Validate
    ''' and read by Process and Set default.
    ''' </summary>
    Private blnImport As Boolean

    ''' <summary>
    ''' Held as a field so SelectedPath carries over between Browse clicks in export mode.
    ''' </summary>
    Private form As New FolderBrowserDialog
    ''' <summary>
    ''' Saved per form name and assembly name; reloaded on each mode change and replaced by Set
    ''' default.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""

    Private currentAssemblyFullName As String = ""
    ''' <summary>
    ''' Text and checkbox handlers set this to Modified; Load resets it because filling
    ''' txtDefaultLoc raises TextChanged.
    ''' </summary>
    Private mblnDirty = clsData.Modified.Unmodified

    Private Sub Trx_Automation_BudgetCurrencySchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        pclsAutomationCurrencySchedule.gf_IntializeForm(cboPeriod, lblPeriod)
        tabInfomation.TabPages.Remove(tabpSummary)
        ' Import is the starting mode; blnImport and the location are filled by the CheckedChanged
        ' handler when the radio state changes.
        rbtnImport.Checked = True
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtDefaultLoc.Text = sConsoleDefaultDir
        ' Writing txtDefaultLoc above raised TextChanged, so the form is marked unmodified again
        ' here.
        mblnDirty = clsData.Modified.Unmodified

        ' The permission check runs after setup, so a refused user gets a form that closes
        ' straight from Load.
        If Not clsData.gf_ValidateAllowViewForm("Currency", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboPeriod)
    End Sub


    ''' <summary>
    ''' Picks column changes by the lookup's ReturnValue, e.g. for "FiscalPeriod" it hides
    ''' Fin_Period_Code and RowNo and shows the period as "Financial Period", 105 wide; any other
    ''' value leaves the grid unchanged.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As FMerge_LookUp)
        Dim dgvLookUp As DataGridView = cboPeriodLookUp.frmLookUpDGV.dgvLookUp
        Select Case cboPeriodLookUp.ReturnValue
            Case "FiscalYear"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Year_Code").Visible = False
                dgvLookUp.Columns("FiscalYear").HeaderText = "Financial Year"
                dgvLookUp.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("RowNo").Visible = False
                dgvLookUp.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgvLookUp.Columns("FiscalPeriod").Width = 105
        End Select
        dgvLookUp = Nothing
    End Sub

#Region "Toolbar Events"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub


    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled during the run and re-enabled in Finally, whether or not validation
        ' passes.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor

        Try
            With pclsAutomationCurrencySchedule
                If .gf_ValidateBatchProcessUserSecurities() Then

                    If .gf_Validate(objError, cboPeriod, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) Then

                        ' BackgroundProcessBar runs alongside the import or export done on this
                        ' thread; IsBackground stops it from keeping the process alive.
                        Dim objThread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        objThread.Priority = Threading.ThreadPriority.Highest
                        objThread.IsBackground = True
                        objThread.Start()

                        If blnImport Then

                            If .gf_ImportCurrencySchedule(txtDefaultLoc, objError, cboPeriod, True, ProgressBar, Me.Name) Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ' The progress bar is set back to 0 after import whether it
                                ' succeeds or fails.
                                ProgressBar.Value = 0

                            Else
                                ProgressBar.Value = 0
                            End If
                        Else

                            ' Export runs only when CheckFolderExists returns true for the chosen
                            ' location; otherwise nothing is reported.
                            If CheckFolderExists(txtDefaultLoc.Text) Then
                                If .gf_ExportTemplate(cboPeriod, txtDefaultLoc, txtFileName, chkDefaultName, True, Me.Name) Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If

                        End If

                        ' Turns off the splash loading circle once the work is done.
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With


            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception

            ' If an abort was requested on this thread, ResetAbort cancels it so the rest of the
            ' handler can restore the form.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Runs on every path, so the cursor and enabled state come back even after an
            ' exception.
            Me.Cursor = System.Windows.Forms.Cursors.Default

            Application.DoEvents()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub


#End Region

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        CheckFolderExists(sConsoleDefaultDir)

        ' Export needs a folder, so a folder dialog is shown; import needs a file, so an Excel
        ' file dialog is shown.
        If rbtnExport.Checked Then

            ' The starting folder comes from the last selection first, then the typed location if
            ' that directory exists, and otherwise the saved default.
            If form.SelectedPath = "" Then
                If IsDBStrNull(txtDefaultLoc.Text) <> "" Then
                    If System.IO.Directory.Exists(txtDefaultLoc.Text) Then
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

            If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtDefaultLoc.Text = form.SelectedPath
            Else
                ' Cancel leaves the typed location as it was.
                Exit Sub
            End If

        Else


            With OpenFileDialog
                .InitialDirectory = sConsoleDefaultDir
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                ' Filter 1 opens the dialog on .xls files.
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If

    End Sub


    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Both radios use this handler, so one toggle runs it twice; each run clears the inputs and
    ''' reloads the default directory, then follows rbtnExport.Checked, so both runs end in the same
    ''' state.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        If rbtnExport.Checked Then
            pnlCheckBox.Visible = False
            blnImport = False
            ' Checking this runs chkDefaultName_CheckedChanged, which disables and clears the file
            ' name box; export starts with the default name.
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = sConsoleDefaultDir
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            pnlCheckBox.Visible = True
            blnImport = True
            txtDefaultLoc.Text = sConsoleDefaultDir
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If


    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' Checked means the default name is used, so a typed name is cleared and cannot be edited.
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If

        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Any listed character code is marked handled, so it never reaches the file name box.
            If (Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42) Then
                e.Handled = True
            End If
        Catch exp As Exception
        End Try
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' Uses the gf_Validate overload that checks only the location box.
        If pclsAutomationCurrencySchedule.gf_Validate(objError, txtDefaultLoc) Then
            If blnImport AndAlso Not System.IO.Directory.Exists(txtDefaultLoc.Text) Then
                ' On import the path is usually a file, so only its folder is saved; otherwise the
                ' path already is the folder.
                Dim file As New System.IO.FileInfo(txtDefaultLoc.Text)
                clsData.gf_SetDefaultDir(file.DirectoryName, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = file.DirectoryName
            Else
                clsData.gf_SetDefaultDir(txtDefaultLoc.Text, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = txtDefaultLoc.Text
            End If

            ' Keeps the import dialog's starting folder in step with the new default.
            OpenFileDialog.InitialDirectory = sConsoleDefaultDir
        End If
    End Sub
End Class
