' Sets up the wizard form for sub-group processing: Load fixes the mode and shows the shareholding
' and report controls, then Shown limits the file dialog to *.Fingroup.bz files.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class W_ProcessTB_SubGroup

    Private Sub W_ProcessTB_SubGroup_Load(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtLocation.Text = System.Windows.Forms.Application.StartupPath
        Me.OpenFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath & "\Export"

        Me.lblPercentageShareholding.Visible = True
        With Me.cboPercentageShareholding
            .Visible = True
            .TabStop = True
        End With
        With Me.btnReport
            .Visible = True
            .TabStop = True
        End With
        ' Checking sub-group and disabling the other two options leaves it as the only usable
        ' mode.
        Me.rbtnSubGroup.Checked = True
        Me.rbtnSubGroup.Visible = True
        Me.rbtnExcelFile.Enabled = False
        Me.rbtnTBRawData.Enabled = False
    End Sub

    Private Sub W_ProcessTB_SubGroup_Shown(ByVal sender As Object, _
                 ByVal e As System.EventArgs) _
                Handles MyBase.Shown
        ' Load has already pointed this dialog at the Export folder under the startup path.
        With Me.OpenFileDialog
            .Filter = "XML Files|*.Fingroup.bz"
            .DefaultExt = "bz"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With
    End Sub


End Class
