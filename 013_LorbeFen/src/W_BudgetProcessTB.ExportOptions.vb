' Handlers for the budget trial-balance form switch it between import and export mode, send a
' report to a chosen destination, and store a default folder. Switching mode enables or disables
' the import inputs and relabels btnNextImport. The export handler picks its destination from the
' file type of txtLocation. sConsoleDefaultDir is shared state: the default-folder handler writes
' it, and the export folder dialog starts from it.
Imports DrateTix
Imports FMergeBusiness
Imports System.IO

Partial Public Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This runs for both buttons, including the one being unchecked, and tests state rather than
    ''' sender, so only the final checked state decides the result.
    ''' </summary>
    Private Sub rbtnImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        If rbtnImport.Checked Then
            cboEntity.Enabled = True
            cboPlan.Enabled = True
            cboPeriod.Enabled = True
            btnBrowse.Enabled = True
            btnSetDefaultDir.Enabled = True
            txtPLCurRate.Enabled = True
            txtCurRate.Enabled = True
            rbtnCM.Enabled = True
            rbtnYTD.Enabled = True
            txtLocation.Enabled = True
            btnNextImport.Text = "Next"
        End If
        If rbtnExport.Checked Then
            cboEntity.Enabled = False
            cboPlan.Enabled = False
            cboPeriod.Enabled = False
            btnBrowse.Enabled = False
            btnSetDefaultDir.Enabled = False
            txtPLCurRate.Enabled = False
            txtCurRate.Enabled = False
            rbtnCM.Enabled = False
            rbtnYTD.Enabled = False
            txtLocation.Enabled = False
            btnNextImport.Text = "Export"
        End If
    End Sub
    Private Sub btnExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        Dim sFileType As String
        With pclsWProcessTB
            sFileType = .gf_GetImportFileType(txtLocation.Text)
        End With
        Select Case sFileType
            ' This file type asks for a folder and loads with the first flag True; every other
            ' type uses txtLocation's text as it stands.
            Case "Fingroup.bz"
                Dim bfShowDiaLog As New FolderBrowserDialog
                clsExtended.CheckFolderExists(sConsoleDefaultDir)
                bfShowDiaLog.RootFolder = Environment.SpecialFolder.Desktop
                Dim ReportLocation As String = ""
                ' A new dialog's SelectedPath starts empty, so the dialog opens at
                ' sConsoleDefaultDir.
                If bfShowDiaLog.SelectedPath = "" Then
                    bfShowDiaLog.SelectedPath = sConsoleDefaultDir
                Else
                    bfShowDiaLog.SelectedPath = bfShowDiaLog.SelectedPath
                End If
                If bfShowDiaLog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ReportLocation = bfShowDiaLog.SelectedPath
                    pclsWProcessTB.gf_LoadReport(cboEntity, ReportLocation, dgvErrorList, True, False)
                Else
                    ' Cancelling leaves without loading anything.
                    Exit Sub
                End If
            Case Else
                pclsWProcessTB.gf_LoadReport(cboEntity, txtLocation.Text, dgvErrorList, False, False)
        End Select
    End Sub
    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        With pclsWBudgetProcessTB
            ' If validation fails, nothing is saved.
            If Not .gf_Validate(ErrorProvider, txtLocation) Then Return
        End With
        ' For a file path, DirectoryName gives its parent, so C:\Data\tb.xlsx is stored as
        ' C:\Data.
        Dim fi As New FileInfo(txtLocation.Text)
        ' A folder, as Load fills the box, is stored as it is.
        Dim sDir As String = If(Directory.Exists(txtLocation.Text), txtLocation.Text, fi.DirectoryName)
        ' The folder is saved under this form's name and the assembly's name.
        clsData.gf_SetDefaultDir(sDir, Me.Name, currentAssemblyFullName)
        ' The module variable and the open dialog are updated as well, so the next browse or
        ' export starts there.
        sConsoleDefaultDir = sDir
        OpenFileDialog.InitialDirectory = sConsoleDefaultDir
    End Sub

End Class
