' Shows the base form, removes its first tab, and checks that the details tab is selected and that
' both it and the toolbar stay visible.
Imports DrateTix

Public Class bsFormTests

    <Fact>
    Public Sub RemovingTheSummaryPage_LeavesTheDetailsPageShown()
        Using frm As New bsForm
            frm.Show()
            frm.tabInfomation.TabPages.RemoveAt(0)
            frm.tabInfomation.SelectTab("tabpDetails")
            Assert.Same(frm.tabpDetails, frm.tabInfomation.SelectedTab)
            Assert.True(frm.tabpDetails.Visible)
            Assert.True(frm.tlbBsForm.Visible)
        End Using
    End Sub
End Class
