' Exports data to a folder the user picks, with the form's saved default folder as the starting
' point. On load, the default folder stored for this form and assembly is read into
' sConsoleDefaultDir and passed with the location textbox to clsExport. Export runs only after the
' batch security and system network checks pass, and the call to ExportData sits between
' gs_UpdateM_SystemSetting(True) and gs_UpdateM_SystemSetting(False). Saving a validated location
' also updates sConsoleDefaultDir, so later browse clicks start from it.
Imports FMergeBusiness

Public Class T_Export
    Inherits bsFormSingle

    Private pclsExport As New clsExport
    Private pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Filled through gf_LoadLocalSaveFormDefaultDir at load and replaced by btnSetDefaultDir. It
    ''' is the browse dialog's fallback start folder.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""

#Region "Properties"
    Private currentAssemblyFullName As String = ""
#End Region
#Region "Form Event"
    Private Sub T_Export_Load(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load

        ' The assembly name is passed together with Me.Name both when loading and when saving the
        ' default folder.
        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly.GetName.Name

        'Load Local save form default dir
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, _
                                        currentAssemblyFullName)

        pclsExport.gf_IntializeForm(txtExportLocation, Me.Text, sConsoleDefaultDir)
    End Sub

    Private Sub T_Export_Shown(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles Me.Shown
        ' If the user's group may not view "BackUp", the form closes right after it is shown.
        If Not gf_ValidateAllowViewForm("BackUp", UserGroupId, False) Then
            Me.Close()
        End If
    End Sub
#End Region

    Private Sub btnBrowse_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnBrowse.Click
        CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        ' The dialog's SelectedPath is seeded only while empty. Then the textbox path is used if
        ' that folder exists, else the default folder. For example, a textbox holding a missing
        ' "D:\Exp" falls back to sConsoleDefaultDir.
        If FolderBrowserDialog.SelectedPath = "" Then
            If IsDBStrNull(txtExportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtExportLocation.Text) Then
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

        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        With pclsExport
            ' If either check fails, nothing is exported and no system setting is changed.
            If .gf_ValidateBatchProcessUserSecurities() Then
                If pclsCommonUseCode.gf_ValidateSystemNetwork(0) Then
                    'Export data if user is on the system network
                    .gs_UpdateM_SystemSetting(True)

                    .ExportData(txtExportLocation, chkWithoutCompress, PgrBarExportJournal, Me)
                    'End of exporting data

                    .gs_UpdateM_SystemSetting(False)
                End If
            End If
        End With
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' Only a location that passes validation, with errors shown through the main form's
        ' ErrorProvider, is saved as the new default.
        If pclsExport.gf_Validate(mdiMain.ErrorProvider, txtExportLocation) Then
            gf_SetDefaultDir(txtExportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtExportLocation.Text
        End If
    End Sub
End Class
