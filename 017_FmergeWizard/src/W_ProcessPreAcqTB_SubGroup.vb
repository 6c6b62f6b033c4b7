' When first shown, it sets the radio choices with import checked and hides the acquisition ones,
' picking new acquisition only for the exact sub-group title. It then fills the location box, sets
' up the import dialog and reveals the shareholding picker.
Imports DrateTix
Imports GraphLibrary

Public Class W_ProcessPreAcqTB_SubGroup

    Private Sub W_ProcessPreAcqTB_SubGroup_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        rbtnImportPreAcq.Visible = True
        rbtnDeletePreAcq.Visible = True

        rbtnImportPreAcq.Checked = True
        rbtnNewAcq.Visible = False
        rbtnAddAcq.Visible = False

        ' Any other title text, even a slight wording change, checks rbtnAddAcq instead.
        If Me.Text = "Import Acquisition Trial Balance Sub Group" Then
            rbtnNewAcq.Checked = True
        Else
            rbtnAddAcq.Checked = True
        End If

        Me.txtLocation.Text = Application.StartupPath
        ' OpenFileDialog is a reference type, so the settings below apply to that same dialog
        ' object.
        Dim openFileDialogImport As OpenFileDialog = OpenFileDialog

        With openFileDialogImport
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
