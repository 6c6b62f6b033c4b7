' A Windows form that, for a period picked in cboPeriod, either imports a currency schedule from
' an Excel file or exports a template into a folder. The two radio buttons set blnImport and reset
' the location, file name and default-name fields. btnBrowse fills txtDefaultLoc with a file in
' import mode or a folder in export mode. The Process button validates, runs the import or the
' export while a second thread shows progress, and then re-enables the form. btnSetDefaultDir
' stores the chosen folder under this form's name and the assembly name, and Load and each mode
' switch read it back.
Imports System.IO
Imports DralaNorBusiness

Public Class Trx_Automation_CurrencySchedule

#Region "Methods/Functions"

    '-- Declare variable --
    Private pclsAutomationCurrencySchedule As New clsAutomationCurrencySchedule

    ''' <summary>
    ''' Passed to each gf_Validate call so validation can flag the failing control.
    ''' </summary>
    Dim objError As New ErrorProvider

    ''' <summary>
    ''' True for import and False for export; set only by the radio handler, and read by the Process
    ''' and Set-default buttons to choose their branch.
    ''' </summary>
    Private blnImport As Boolean

    ''' <summary>
    ''' Kept as a field so SelectedPath survives between Browse clicks; an empty SelectedPath tells
    ''' btnBrowse to seed it from the text box or the default folder.
    ''' </summary>
    Dim form As New FolderBrowserDialog()

    ''' <summary>
    ''' Default folder stored per form name and assembly name; reloaded on every mode switch and
    ''' replaced when the user sets a new default.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    Dim currentAssemblyFullName As String = ""
    Dim mblnDirty = clsData.Modified.None

#End Region

#Region "Form Event"

    Private Sub Trx_Automation_CurrencySchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '-- Intialize Form
        pclsAutomationCurrencySchedule.gf_IntializeForm(Me.cboPeriod, Me.lblPeriod)

        '-- Removing of tab pages --
        tabInfomation.TabPages.Remove(tabpSummary)

        '-- For import --
        Me.rbtnImport.Checked = True

        ' The assembly name is used with Me.Name as the key for storing and loading the default
        ' folder.
        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly.GetName.Name

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        Me.txtDefaultLoc.Text = sConsoleDefaultDir

        mblnDirty = clsData.Modified.None

        ' If the user's group may not view "Currency", the form closes once Load has finished its
        ' setup.
        Dim blnOK As Boolean = clsData.gf_ValidateAllowViewForm("Currency", clsData.UserGroupId, False)
        If blnOK = False Then Me.Close()
    End Sub

#End Region

#Region "Combo Event"

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(Me.cboPeriod)
    End Sub

    ''' <summary>
    ''' ReturnValue says which lookup the grid holds, so the code hides its key columns and gives
    ''' the visible column a readable header; any other value leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            Select Case cboPeriodLookUp.ReturnValue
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

#End Region

#Region "Tool bar button Click"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Locks the form, checks batch rights and inputs, then imports or exports. The Finally block
    ''' restores the cursor and re-enables the form on every path, including failed validation and
    ''' exceptions.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Put in try,catch, finally statement to hide the background if error occur
        Dim mythread As Threading.Thread

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        Try


            '-- Validation of data --
            If (pclsAutomationCurrencySchedule.gf_ValidateBatchProcessUserSecurities()) Then
                ' Receives blnImport so that it can check the fields the current mode needs; when
                ' it fails, nothing is processed and the form is just unlocked again.
                If pclsAutomationCurrencySchedule.gf_Validate(objError _
                                        , Me.cboPeriod _
                                        , Me.txtDefaultLoc _
                                        , blnImport _
                                        , Me.chkDefaultName _
                                        , Me.txtFileName) Then

                    'Show the background
                    mythread = Nothing
                    ' BackgroundProcessBar runs on its own thread while this UI thread does the
                    ' work; IsBackground keeps it from holding the process open after the form
                    ' closes.
                    mythread = New Threading.Thread(AddressOf BackgroundProcessBar)
                    mythread.Priority = System.Threading.ThreadPriority.Highest
                    mythread.IsBackground = True
                    mythread.Start()


                    If blnImport Then
                        If pclsAutomationCurrencySchedule.gf_ImportCurrencySchedule(Me.txtDefaultLoc, _
                                                                                    objError, _
                                                                                    Me.cboPeriod, _
                                                                                    False, _
                                                                                    Me.ProgressBar, _
                                                                                    Me.Name) Then

                            ' The success message appears only when the import returns True, but
                            ' the progress bar is reset to 0 on both outcomes.
                            gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                            ProgressBar.Value = 0

                        Else
                            ProgressBar.Value = 0

                        End If

                    Else
                        ' In export mode the template is written only when this folder check
                        ' returns True; otherwise the export is skipped with no message from this
                        ' form.
                        If clsExtended.CheckFolderExists(Me.txtDefaultLoc.Text) Then

                            If pclsAutomationCurrencySchedule.gf_ExportTemplate(Me.cboPeriod _
                                            , Me.txtDefaultLoc _
                                            , Me.txtFileName _
                                            , Me.chkDefaultName _
                                            , False _
                                            , Me.Name) Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                            End If

                        End If

                    End If

                    ' Stops the loading circle once the work is done, before the form is unlocked.
                    SplashFrom.LoadingCircle1.Active = False
                End If


            End If
            ' Lets pending paint and UI messages run before the form is brought back to the front.
            Application.DoEvents()


            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested on this thread, ResetAbort cancels it so that the handler
            ' can report the error and unlock the form.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            ' The splash may not exist if the exception came before the progress thread started.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub

#End Region

#Region "Control Event"

    ''' <summary>
    ''' Export mode picks a destination folder, and import mode picks a single Excel file.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        '---------------------------------
        '-- Create subdirectory if it's not exists --
        '---------------------------------
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        If rbtnExport.Checked Then


            ' The folder dialog starts at the previous selection when there is one, otherwise at
            ' the typed folder if it exists, otherwise at the stored default.
            If form.SelectedPath = "" Then
                If clsExtended.IsDBStrNull(Me.txtDefaultLoc.Text) <> "" Then
                    If IO.Directory.Exists(Me.txtDefaultLoc.Text) Then
                        form.SelectedPath = Me.txtDefaultLoc.Text
                    Else
                        form.SelectedPath = sConsoleDefaultDir
                    End If
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = form.SelectedPath
            End If


            ' Cancelling leaves txtDefaultLoc unchanged.
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtDefaultLoc.Text = form.SelectedPath
            Else
                Exit Sub
            End If

        Else
            With OpenFileDialog
                .InitialDirectory = sConsoleDefaultDir
                ' FilterIndex 1 makes the .xls filter active first; the user can switch to .xlsx.
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                ' Makes the dialog restore the process's current directory after it closes, so
                ' browsing doesn't change it.
                .RestoreDirectory = True
            End With

            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            End If

        End If


    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so one mode switch runs it twice; each run reads
    ''' rbtnExport.Checked, so both end in the same state.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged _
                                                                                                            , rbtnImport.CheckedChanged

        '-- Clearing of data --
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        If rbtnExport.Checked Then
            Me.pnlCheckBox.Visible = False
            blnImport = False
            Me.chkDefaultName.Checked = True
            Me.txtDefaultLoc.Text = sConsoleDefaultDir
            Me.lblLocation.Text = "Export location"
            Me.ProgressBar.Visible = False
        Else
            Me.pnlCheckBox.Visible = True
            blnImport = True
            Me.txtDefaultLoc.Text = sConsoleDefaultDir
            Me.lblLocation.Text = "Import location"
            Me.ProgressBar.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' When checked, the typed file name is cleared and locked, so the default name is used; when
    ''' unchecked, the user can type a name.
    ''' </summary>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If Me.chkDefaultName.Checked Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.BackColor = Color.WhiteSmoke
            Me.txtFileName.Text = ""
        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        'Block invalid key for window path
        Try
            '>  < | " / \ * ? : . '
            ' To test if a key is Invalid 
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or _
                Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or _
                Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                ' Setting Handled drops the keystroke, so the character never reaches txtFileName.
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the current location as this form's default folder after gf_Validate checks only
    ''' txtDefaultLoc.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim drinfo As IO.FileInfo
        '-- Validate --
        If pclsAutomationCurrencySchedule.gf_Validate(objError, _
                                    Me.txtDefaultLoc) Then
            ' In import mode the box usually holds a file, so its folder is stored instead; for
            ' example "C:\Data\rates.xlsx" stores "C:\Data".
            If blnImport AndAlso Not IO.Directory.Exists(Me.txtDefaultLoc.Text) Then
                '-- if import get only directory path --
                drinfo = New IO.FileInfo(Me.txtDefaultLoc.Text)
                clsData.gf_SetDefaultDir(drinfo.DirectoryName, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = drinfo.DirectoryName
            Else
                ' Here the text box already holds a folder, which is stored as it is.
                clsData.gf_SetDefaultDir(Me.txtDefaultLoc.Text, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = Me.txtDefaultLoc.Text
            End If
            ' The next import Browse opens the file dialog in the newly stored folder.
            OpenFileDialog.InitialDirectory = sConsoleDefaultDir
        End If

    End Sub

#End Region

End Class
