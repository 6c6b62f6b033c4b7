''' <summary>
''' When first shown, it shows the import and delete pre-acquisition choices with import checked and
''' hides both acquisition choices. It checks the new-acquisition one only for that exact title,
''' otherwise the add one.
''' </summary>
Public Class W_ProcessPreAcqTB 'used for pre acquisition trial balance only


    Private Sub W_ProcessPreAcqTB_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        rbtnImportPreAcq.Visible = True
        rbtnDeletePreAcq.Visible = True

        rbtnImportPreAcq.Checked = True
        rbtnNewAcq.Visible = False
        rbtnAddAcq.Visible = False

        If Me.Text = "Import Acquisition Trial Balance" Then
            rbtnNewAcq.Checked = True
        Else
            rbtnAddAcq.Checked = True
        End If


    End Sub
End Class
