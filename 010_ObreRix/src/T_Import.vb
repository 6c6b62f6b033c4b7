' Imports a company data file chosen by the user and restarts the application after a successful
' import. On load the shared import object receives the path box, password box, password checkbox,
' form title and file dialog, and later calls such as gf_Validate take no arguments of their own.
' The Import toolbar click checks the input, can back up the file beside itself under a
' timestamped name, reformats the XML, unpacks a ".bz" file, asks whether the company already
' exists and then imports. The shared CreateNewCo flag skips the existence check and is cleared
' when the form closes.
Imports ValsaNo
Imports DrateTix.FMerge_TextBox

Public Class T_Import
    ''' <summary>
    ''' Shared by every instance of the form. When True the import goes straight to ImportData with
    ''' no existence check or prompt.
    ''' </summary>
    Public Shared CreateNewCo As Boolean = False
    ''' <summary>
    ''' Read after checkCompanyExist, which receives it, and not reset by this form between
    ''' attempts.
    ''' </summary>
    Dim ErrorFound As Boolean = False
    Dim pclsImport As New FMergeBusiness.clsImport
    Dim pclsUFormatImportXML As New clsUFormatImportXML

    Private Sub T_Import_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the shared flag here means the next opening of the form starts in the normal
        ' existence-checking mode.
        CreateNewCo = False
    End Sub

    Private Sub T_Import_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsImport.gf_IntializeForm(txtImportLocation, txtImportPassword, chkSetPassword, Me.Text, OpenFileDialog)
        ' Backup of the chosen file is on by default.
        chkCreateCopy.Checked = True
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub chkSetPassword_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSetPassword.CheckedChanged
        If chkSetPassword.Checked = True Then
            txtImportPassword.Enabled = True
        Else
            txtImportPassword.Enabled = False
        End If
    End Sub


    Private Sub tlbBsForm_ToolBarbtnImport_Click() Handles tlbBsForm.ToolBarbtnImport_Click
        Dim lblnUnCompress As Boolean
        Dim strVersion As String
        ' A ticked password box with no text stops the import before any file is read, copied or
        ' changed.
        If chkSetPassword.Checked = True And txtImportPassword.Text = "" Then
            gclsError.gf_ErrorHandler("ImportPasswordReq", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            Exit Sub
        End If

        If txtImportLocation.Text <> "" Then

            If IO.File.Exists(txtImportLocation.Text) = True Then

                ' gf_Validate works from the controls passed in at load, so it sees the current
                ' path and password.
                If pclsImport.gf_Validate = False Then
                    gclsError.gf_ErrorHandler("InvalidRestore", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Exit Sub
                End If
                strVersion = Me.GetType.Assembly.GetName().Version.ToString
                strVersion = strVersion.Remove(strVersion.LastIndexOf("."c))

                If chkCreateCopy.Checked = True Then
                    Dim strImportLocation As String = txtImportLocation.Text
                    ' The path is split on backslashes. Every segment but the last is rebuilt into
                    ' a folder with a trailing "\", and the last segment is the file name. With no
                    ' backslash the file name stays empty and no copy is made. With two segments,
                    ' such as "C:\co.xml", the folder is the drive root.
                    Dim pSource As String() = strImportLocation.Split("\"c)
                    Dim strFolder As String = "", strFilename As String = "", strDestFile As String = ""
                    If pSource.Length > 0 Then
                        If pSource.Length - 1 > 0 Then
                            For i As Integer = 0 To pSource.Length - 2
                                strFolder = strFolder & pSource(i) & "\"
                            Next

                        End If

                        If pSource.Length - 1 > 0 Then strFilename = pSource(pSource.Length - 1)

                    End If
                    If strFilename.Length > 0 Then strDestFile = "BackUp_" & Date.Now.ToString("yyyyMMddHHmm") & "_" & strFilename

                    If strDestFile.Length > 0 Then
                        'Check Dir Exists
                        If FMergeBusiness.clsExtended.CheckFolderExists(strFolder) AndAlso Not System.IO.File.Exists(strFolder & strDestFile) Then
                            System.IO.File.Copy(txtImportLocation.Text, strFolder & strDestFile)
                        End If
                    End If

                End If

                ' The reformatting step also drives the progress bar and status label, which are
                ' cleared afterwards. A False result ends the click with no import.
                If pclsUFormatImportXML.ReformatXMLDataColumn(txtImportLocation, txtImportPassword, chkSetPassword, strVersion, ProgressBar, lblstatus) = False Then Exit Sub

                ProgressBar.Value = 0
                lblstatus.Text = ""

                System.Windows.Forms.Application.DoEvents()

                ' The test is case-sensitive, so a file ending in ".BZ" is not unpacked.
                lblnUnCompress = txtImportLocation.Text.EndsWith(".bz")

                If lblnUnCompress = True Then
                    FMergeBusiness.clsExtended.DecompressFile(txtImportLocation.Text)
                    ' Removing the three characters of ".bz" makes every later call use the
                    ' unpacked path.
                    txtImportLocation.Text = txtImportLocation.Text.Remove(txtImportLocation.Text.Length - 3)
                End If

                ' When the flag is False, the import first asks whether the company in the file
                ' already exists.
                If CreateNewCo = False Then
                    Dim blnResult As Boolean = pclsImport.checkCompanyExist(txtImportLocation, txtImportPassword, chkSetPassword, ErrorFound)
                    If blnResult = True Then
                        If ErrorFound = False Then

                            ' OK imports over the existing company. Any other answer returns at
                            ' once, before the ".bz" cleanup at the end of this method.
                            Select Case gclsError.gf_ErrorHandler("CompanyExist", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)

                                Case Windows.Forms.DialogResult.OK
                                    Me.BringToFront()
                                    System.Windows.Forms.Application.DoEvents()

                                    If pclsImport.ImportData(txtImportLocation, txtImportPassword, chkSetPassword, CreateNewCo, ProgressBar, lblstatus) = True Then

                                        System.Windows.Forms.Application.Restart()

                                    End If

                                Case Else
                                    Exit Sub

                            End Select
                        End If
                    Else
                        'this could happen if the Xml is corrupt, Don't delete any files then
                        If ErrorFound = False Then

                            ' The company was not found and no error was flagged, so the import
                            ' runs without a prompt.
                            If pclsImport.ImportData(txtImportLocation, txtImportPassword, chkSetPassword, CreateNewCo, ProgressBar, lblstatus) = True Then

                                System.Windows.Forms.Application.Restart()

                            End If

                        Else
                            ' A flagged error from the existence check is reported as a wrong
                            ' import password.
                            gclsError.gf_ErrorHandler("InvalidImportPassword", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        End If
                    End If
                Else
                    If pclsImport.ImportData(txtImportLocation, txtImportPassword, chkSetPassword, CreateNewCo, ProgressBar, lblstatus) = True Then

                        System.Windows.Forms.Application.Restart()

                    End If
                End If

                ' The unpacked copy is deleted and ".bz" is put back on the path, so the box shows
                ' the file the user picked.
                If lblnUnCompress = True Then
                    System.IO.File.Delete(txtImportLocation.Text)
                    txtImportLocation.Text = txtImportLocation.Text & ".bz"
                End If

            Else
                gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If
        Else
            gclsError.gf_ErrorHandler("SelectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End If

    End Sub

End Class
