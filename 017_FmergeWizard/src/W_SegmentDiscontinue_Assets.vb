Partial Public Class W_SegmentDiscontinue_Assets


    ''' <summary>
    ''' Only the fixed segment type stays checked, so the report always uses that type.
    ''' </summary>
    Private Sub W_SegmentDiscontinue_Assets_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'hide all radio button and select that radio button
        rbtnBusiness.Visible = False
        rbtnCustomer.Visible = False
        rbtnAssets.Visible = False
        ' Checked stays true while hidden, so the report always receives the Assets segment type.
        rbtnAssets.Checked = True
    End Sub
End Class
