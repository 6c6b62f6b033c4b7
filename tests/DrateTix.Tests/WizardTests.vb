' Tests the wizard's page navigation using three pages that are added both as child controls and
' to Pages, with the wizard starting on the first. Handlers on a page's close and show events can
' redirect the next move, block it through IsValidating, or cancel a move back.
Imports DrateTix.UI.Wizard

Public Class WizardTests

    Private Function MakeWizard(ByRef pages() As WizardPage) As Wizard
        Dim wiz As New Wizard
        pages = New WizardPage() {New WizardPage, New WizardPage, New WizardPage}
        For Each p As WizardPage In pages
            wiz.Controls.Add(p)
        Next
        wiz.Pages.AddRange(pages)
        wiz.NextTo(pages(0))
        Return wiz
    End Function

    <Fact>
    Public Sub Next_RaisesCloseThenShow_AndGoesWhereTheHandlerSays()
        Dim pages() As WizardPage = Nothing
        Dim wiz As Wizard = MakeWizard(pages)
        Dim log As New List(Of String)
        AddHandler pages(0).CloseFromNext, Sub(s, e)
                                               log.Add("close0")
                                               ' Calling NextTo inside CloseFromNext redirects the
                                               ' move, so page 1 is skipped and its ShowFromNext
                                               ' never fires; Back from page 2 then lands on page
                                               ' 1, not page 0.
                                               wiz.NextTo(pages(2))
                                           End Sub
        AddHandler pages(1).ShowFromNext, Sub(s, e) log.Add("show1")
        AddHandler pages(2).ShowFromNext, Sub(s, e) log.Add("show2")
        AddHandler pages(2).CloseFromBack, Sub(s, e) log.Add("back2")

        Assert.True(wiz.Next())
        Assert.Same(pages(2), wiz.Page)
        Assert.True(wiz.Back())

        Assert.Equal(New String() {"close0", "show2", "back2"}, log.ToArray())
        Assert.Same(pages(1), wiz.Page)
    End Sub

    <Fact>
    Public Sub Next_StaysOnThePage_WhenTheHandlerFailsItsCheck()
        Dim pages() As WizardPage = Nothing
        Dim wiz As Wizard = MakeWizard(pages)
        Dim shown As Boolean = False
        Dim pass As Boolean = False
        ' When the close handler sets IsValidating to False, the wizard stays on page 0 and Next
        ' returns False; setting it True lets the same call move on.
        AddHandler pages(0).CloseFromNext, Sub(s, e) pages(0).IsValidating = pass
        AddHandler pages(1).ShowFromNext, Sub(s, e) shown = True
        AddHandler pages(1).CloseFromBack, Sub(s, e) e.Cancel = True

        Assert.False(wiz.Next())
        Assert.Same(pages(0), wiz.Page)
        Assert.False(shown)

        pass = True
        Assert.True(wiz.Next())
        Assert.True(shown)
        Assert.False(wiz.Back())
        Assert.Same(pages(1), wiz.Page)
    End Sub
End Class
