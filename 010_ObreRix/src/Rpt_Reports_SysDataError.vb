''' <summary>
''' A report form where the user picks a system data type and an export folder and file name, then
''' runs the report through pclsRptSysDataError. Load fills the combo, shows the saved default
''' folder in a read-only box and restores earlier settings, and Shown closes the form if the user's
''' group may not view it. Process validates the inputs, starts a background thread running
''' BackgroundProcessBar and runs the report on the UI thread. sConsoleDefaultDir and
''' currentAssemblyFullName are set in Load and reused by the browse and set-default handlers, and
''' closing saves the combo setting when asked.
''' </summary>
Public Class Rpt_Reports_SysDataError
    Inherits DrateTix.bsFormSingle

    Dim pclsRptSysDataError As New FMergeBusiness.clsRptSysDataError

    ''' <summary>
    ''' A separate mdiMain instance, used here for its ErrorProvider during Process and disposed
    ''' together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain

    ''' <summary>
    ''' Load passes sConsoleDefaultDir to gf_LoadLocalSaveFormDefaultDir and then shows its value,
    ''' and it is updated whenever a new default folder is set.
    ''' </summary>
    Dim sConsoleDefaultDir As String = "", currentAssemblyFullName As String = ""

    Private Sub Rpt_Reports_SysDataError_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any failure while saving is swallowed, so closing the form is never blocked.
        Try
            If Me.chkSaveUponClosing.Checked = True Then
                Call FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_SysDataError(Me.Name, Me.cboSystemDataType)
                Call FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Reports_SysDataError_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_SysDataError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call pclsRptSysDataError.gf_IntializeForm(Me.cboSystemDataType)
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        ' The executing assembly's name goes into the default-folder lookup together with the form
        ' name.
        Call FMergeBusiness.clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        With txtExportLocation
            .Text = sConsoleDefaultDir
            ' The folder can only be changed through the Browse dialog, not by typing.
            .Enabled = False
        End With

        ' If this changes the value, chkDefaultName_Click runs and disables and clears
        ' txtFileName.
        chkDefaultName.Checked = True

        Call FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
        ' This runs after the defaults above, so any stored previous settings override them.
        Call FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

    End Sub

    Private Sub Rpt_Reports_SysDataError_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bIsValidToOpenForm As Boolean = True
        ' The permission check happens in Shown, so the form is already displayed before it may
        ' close itself.
        bIsValidToOpenForm = FMergeBusiness.clsData.gf_ValidateAllowViewForm("SysDataError", FMergeBusiness.clsData.UserGroupId, False)
        If Not bIsValidToOpenForm Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboSystemDataType_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSystemDataType.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = cboSystemDataType.frmLookUpDGV.dgvLookUp
        ' The lookup grid is only complete after binding, so ParameterID can be hidden only here.
        dgv.Columns("ParameterID").Visible = False
    End Sub


    '*************************** ToolbarEvent ***************************
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim t As Threading.Thread = Nothing
        Try
            mdiMain.Cursor = Cursors.WaitCursor
            t = Nothing
            ' The thread is created before validation but started only if validation passes.
            t = New System.Threading.Thread(AddressOf BackgroundProcessBar)

            With pclsRptSysDataError
                If .gf_Validate(fMdiForm.ErrorProvider, Me.cboSystemDataType, Me.chkDefaultName, Me.txtFileName) Then

                    t.Priority = System.Threading.ThreadPriority.Highest
                    t.IsBackground = True
                    t.Start()

                    ' The report runs synchronously on the UI thread while the background thread
                    ' runs, and the loading circle is switched off once it returns.
                    .gf_ProcessReport(fMdiForm.ErrorProvider, Me.cboSystemDataType, Me.txtExportLocation.Text, Me.txtFileName.Text)
                    SplashFrom.LoadingCircle1.Active = False
                End If

            End With
            mdiMain.Cursor = Cursors.Default
            ' Pending window messages are processed so the restored cursor takes effect at once.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            mdiMain.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        '1) Check the console Default Export Dir Drive Exists
        FMergeBusiness.clsExtended.CheckFolderExists(Me.sConsoleDefaultDir)
        Me.FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop

        ' An empty SelectedPath means the dialog hasn't been used yet. For example, if the export
        ' box holds an existing folder the dialog starts there, otherwise it starts at the default
        ' folder, and later opens keep the last choice.
        If Me.FolderBrowserDialog.SelectedPath = "" Then
            '2) Initial Last Selected Dir For Browse
            If FMergeBusiness.clsExtended.IsDBStrNull(Me.txtExportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(Me.txtExportLocation.Text) = True Then
                    Me.FolderBrowserDialog.SelectedPath = Me.txtExportLocation.Text
                Else
                    Me.FolderBrowserDialog.SelectedPath = Me.sConsoleDefaultDir
                End If
            Else
                Me.FolderBrowserDialog.SelectedPath = Me.sConsoleDefaultDir
            End If
        Else
            Me.FolderBrowserDialog.SelectedPath = Me.FolderBrowserDialog.SelectedPath
        End If

        ' On cancel the export location stays unchanged.
        If Me.FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtExportLocation.Text = Me.FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    Private Sub chkDefaultName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' Both branches clear the name, and only an unchecked box lets the user type one.
        If Me.chkDefaultName.Checked = True Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.Text = ""
        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.Text = ""
        End If
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Blocks typed characters by ASCII code: " : ? | \ / > . ' < *. Blocking the period
            ' also stops the user from typing an extension.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        With pclsRptSysDataError
            ' Only the export folder is validated before it is saved as the default.
            If .gf_Validate(mdiMain.ErrorProvider, Me.txtExportLocation) = False Then Exit Sub
            Call FMergeBusiness.clsData.gf_SetDefaultDir(Me.txtExportLocation.Text, Me.Name, currentAssemblyFullName)
            ' The cached default is updated so that later browses fall back to the new folder.
            Me.sConsoleDefaultDir = Me.txtExportLocation.Text
        End With


    End Sub
End Class
