''' <summary>
''' All layout is in the designer part: summary grid, details toolbar.
''' </summary>
Public Class bsForm

    Private Sub tabInfomation_ControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles tabInfomation.ControlRemoved
        ' Screens remove the summary page and open on the details page. The page left at the
        ' selected index is shown, as Mono keeps that index without showing its new page.
        Dim i As Integer = tabInfomation.SelectedIndex
        If i >= 0 AndAlso i < tabInfomation.TabCount AndAlso tabInfomation.TabPages(i) IsNot e.Control Then tabInfomation.TabPages(i).Show()
    End Sub
End Class
