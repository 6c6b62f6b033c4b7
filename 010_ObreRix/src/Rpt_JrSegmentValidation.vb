' Exports a journal segment validation report to a folder the user chooses. Load reads a saved
' default export folder keyed by the form name and the executing assembly's name, and Shown closes
' the form when the user's group lacks view rights. Process validates the file-name inputs, starts
' a progress-bar thread, then runs the report on the calling thread. The folder held in
' sConsoleDefaultDir is shared by Load, Browse and Set Default, and Set Default updates it after
' saving.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended

Public Class Rpt_JrSegmentValidation
    Inherits bsFormSingle

    Dim pclsRptJrSegmentValidation As New clsRptJrSegmentValidation
    ''' <summary>
    ''' A separate mdiMain instance, used here only for its ErrorProvider, and disposed when this
    ''' form is disposed.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    Dim sConsoleDefaultDir As String = ""
    Dim currentAssemblyFullName As String = ""

    Private Sub Rpt_JrSegmentValidation_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_JrSegmentValidation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        ' The box is disabled, so the folder can only change through the Browse dialog.
        With txtExportLocation
            .Text = sConsoleDefaultDir
            .Enabled = False
        End With

        chkDefaultName.Checked = True

    End Sub

    Private Sub Rpt_JrSegmentValidation_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim result As Boolean
        ' The rights check uses the "JrEntryErrorTrack" key; on failure the form closes before the
        ' user can act.
        result = gf_ValidateAllowViewForm("JrEntryErrorTrack", UserGroupId, False)
        If result = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim m_Thread As System.Threading.Thread

        Try
            mdiMain.Cursor = Cursors.WaitCursor
            m_Thread = Nothing
            ' The thread is created up front but started only if validation passes; otherwise it
            ' is dropped unstarted.
            m_Thread = New Threading.Thread(AddressOf BackgroundProcessBar)

            With pclsRptJrSegmentValidation
                If .gf_Validate(fMdiForm.ErrorProvider, chkDefaultName, txtFileName) = True Then
                    m_Thread.Priority = Threading.ThreadPriority.Highest
                    m_Thread.IsBackground = True
                    m_Thread.Start()

                    ' Runs synchronously, so the splash animation is switched off only after the
                    ' report returns.
                    .gf_ProcessReport(fMdiForm.ErrorProvider, txtExportLocation.Text, txtFileName.Text)

                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            mdiMain.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            ' On any failure the spinner and the cursor are reset before the error is reported, so
            ' the screen is not left looking busy.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            mdiMain.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        ' A path picked earlier while this form is open is kept; otherwise the export box is used
        ' if it names an existing folder, else the saved default.
        If FolderBrowserDialog.SelectedPath = "" Then
            If IsDBStrNull(txtExportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtExportLocation.Text) = True Then
                    FolderBrowserDialog.SelectedPath = txtExportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    Private Sub chkDefaultName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged

        ' Both branches clear the name, so toggling the box always discards any typed name.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.Text = ""
        End If

    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        ' Rejected keys are swallowed by setting Handled. Besides the listed characters, the codes
        ' also block the period and the apostrophe, so no extension can be typed.
        Try
            'This section is use for making form filename no invalid charactors
            'invalid characters :  \ / : * ? " < > |
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or _
                Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The saved default changes only when the export folder passes validation;
        ' sConsoleDefaultDir is then updated so Browse falls back to the new folder.
        If pclsRptJrSegmentValidation.gf_Validate(mdiMain.ErrorProvider, txtExportLocation) = True Then
            gf_SetDefaultDir(txtExportLocation.Text, Me.Name, currentAssemblyFullName)

            sConsoleDefaultDir = txtExportLocation.Text
        End If
    End Sub
End Class
