''' <summary>
''' Lets a user pick an export folder and file name, then exports mapping data for the group and
''' entity held in the three public fields, which must be set before Export is clicked. Load and
''' Export each check the user group's rights for "COAMapTool" first. Export runs the entry checks,
''' starts a background progress thread, then runs the export and the file copy in turn. The cursor
''' and loading circle are reset on both the normal and the error paths.
''' </summary>
Public Class T_MappingExport

#Region "Class"

    Dim pclsTMappingExport As New clsTMappingExport()
    Dim pclsMappingFormula As New clsMappingFormula()

#End Region

#Region "Property"

    Public sGroupCode As String
    Public sEntityCode As String
    Public sEntityDesc As String

#End Region

#Region "ControlEvents"
    Private Sub T_MappingExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lbln_Return As Boolean

        ' The default folder sits under the application's startup path, and the box is disabled so
        ' the path changes only through Browse.
        txtExportLocation.Text = Application.StartupPath + "\Export"
        txtExportLocation.Enabled = False

        ' Validate user access rights 
        lbln_Return = FMergeBusiness.clsData.gf_ValidateAllowViewForm( _
        "COAMapTool", FMergeBusiness.clsData.UserGroupId, False)
        If lbln_Return = False Then
            Close()
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' "\Export" is appended to the chosen folder, so picking C:\Data gives C:\Data\Export.
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath & "\Export"
        Else
            Exit Sub
        End If
    End Sub


#End Region

#Region "ToolbarEvents"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        Dim lblnPass As Boolean
        ' Validate user access rights 
        lblnPass = FMergeBusiness.clsData.gf_ValidateAllowProcessForm( _
        "COAMapTool", FMergeBusiness.clsData.UserGroupId)
        ' Returning here leaves the form unchanged, with no thread started and the cursor
        ' untouched.
        If lblnPass = False Then
            Exit Sub
        End If

        Dim thrBackground As Threading.Thread = Nothing
        thrBackground = New System.Threading.Thread( _
                        AddressOf GlobalModule.BackgroundProcessBar)

        Try

            With pclsTMappingExport
                If .gf_Validate(ErrorProvider, btnBrowse, sGroupCode, txtFileName) = True Then
                    Me.Cursor = Cursors.WaitCursor

                    thrBackground.Priority = Threading.ThreadPriority.Highest
                    thrBackground.IsBackground = True
                    ' The thread starts only after the checks pass, so a failed check never shows
                    ' progress.
                    thrBackground.Start()

                    If .ExportData(txtExportLocation, sGroupCode, sEntityCode, sEntityDesc, txtFileName, Me.Name) = True Then
                        ' The copy runs only after the export returns True, and the success
                        ' message needs both steps to return True.
                        If pclsMappingFormula.gf_CopyFile(txtExportLocation, txtFileName, sGroupCode, sEntityCode) = True Then

                            GlobalModule.gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

                        End If
                    End If

                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    ' Turning off the loading circle here and in the catch block keeps the spinner
                    ' from running on after either outcome.
                    SplashFrom.LoadingCircle1.Active = False

                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub

#End Region

End Class
