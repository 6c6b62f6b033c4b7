' On load, sets the location box to the startup folder, configures the import file dialog and
' makes the shareholding percentage picker visible and reachable by Tab.
Imports DrateTix
Imports GraphLibrary

Public Class W_ProcessOBTB_SubGroup


    Private Sub W_ProcessOBTB_SubGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.txtLocation.Text = Application.StartupPath
        Dim openFileDialogImport As OpenFileDialog = OpenFileDialog

        With openFileDialogImport
            ' Browsing starts in the Export subfolder of the startup folder and lists only files
            ' ending in .Fingroup.bz.
            .InitialDirectory = Application.StartupPath & "\Export"
            .Filter = "XML Files|*.Fingroup.bz"
            .DefaultExt = "bz"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        Me.lblPercentageShareholding.Visible = True
        With Me.cboPercentageShareholding
            .Visible = True
            .TabStop = True
        End With

    End Sub
End Class
