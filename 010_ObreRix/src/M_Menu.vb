''' <summary>
''' Menu form that fills its parent container and has clsMain build a task pane on itself when
''' loaded.
''' </summary>
Public Class M_Menu
    Dim pclsMain As New clsMain
    Dim pclsSelectListingReport As New FMergeBusiness.clsSelectListingReport
    Private mblnInitialize As FMergeBusiness.clsData.FormInitialize

    Private Sub M_Menu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Dock = DockStyle.Fill
        pclsMain.CreateTaskPane(Me)
    End Sub

End Class
