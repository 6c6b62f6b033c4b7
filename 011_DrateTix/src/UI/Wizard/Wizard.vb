' Shows one WizardPage at a time, chosen from the Pages collection, and drives page changes from
' the Back, Next and Cancel buttons. Next and Back first pick a default target by position in
' Pages. RaiseClose then raises the current page's close event, with mMove set so that NextTo or
' BackTo inside a handler only retarget the move. ActivatePage then adds the target as a child
' control, swaps which page is visible, updates Back and the Next/Finish caption, and raises the
' new page's show event. Leaving a finish page with Next closes the hosting form instead.
Imports System.ComponentModel

Namespace UI.Wizard

    ''' <summary>
    ''' Holds the WizardPages of a wizard screen and moves between them with Back and Next.
    ''' Leaving a page raises its CloseFromNext or CloseFromBack; a handler stops the move with
    ''' e.Cancel or by setting the page's IsValidating to False, and may pick the page to go to
    ''' with NextTo. The page shown then raises ShowFromNext or ShowFromBack.
    ''' </summary>
    Public Class Wizard
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' The order of Pages gives the default Next and Back targets and decides whether Back is
        ''' enabled.
        ''' </summary>
        Private mPages As New PageCollection
        ''' <summary>
        ''' The page shown now; it stays Nothing until OnLoad, NextTo or BackTo activates a page.
        ''' </summary>
        Private mPage As WizardPage
        ''' <summary>
        ''' Set only while RaiseClose runs a close handler; this is what lets NextTo and BackTo tell
        ''' a redirect from a direct jump.
        ''' </summary>
        Private mMove As PageEventArgs
        Private mIsCancel As Boolean

        Private pnlButtons As New Panel
        Private WithEvents btnBack As New Button
        Private WithEvents btnNext As New Button
        Private WithEvents btnCancel As New Button

        Public Sub New()
            pnlButtons.Dock = DockStyle.Bottom
            ' LayoutButtons puts the buttons 12 pixels above the panel's bottom: 67 - 23 - 12 =
            ' 32.
            pnlButtons.Height = 67
            btnBack.Text = "< &Back"
            btnNext.Text = "&Next >"
            btnCancel.Text = "Cancel"
            For Each btn As Button In New Button() {btnBack, btnNext, btnCancel}
                btn.Size = New Size(75, 23)
                btn.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                btn.UseVisualStyleBackColor = True
                pnlButtons.Controls.Add(btn)
            Next
            Controls.Add(pnlButtons)
            Size = New Size(400, 300)
            ' Layout is recomputed in OnResize, because the button positions come from the panel's
            ' width.
            LayoutButtons()
        End Sub

        Public Class PageCollection
            Inherits System.Collections.ObjectModel.Collection(Of WizardPage)

            Public Sub AddRange(ByVal pages() As WizardPage)
                For Each p As WizardPage In pages
                    Add(p)
                Next
            End Sub
        End Class

        ''' <summary>
        ''' Content serialization makes the designer write the pages into this read-only collection
        ''' instead of trying to assign the property.
        ''' </summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Pages() As PageCollection
            Get
                Return mPages
            End Get
        End Property

        ''' <summary>The page shown now.</summary>
        <Browsable(False)> _
        Public ReadOnly Property Page() As WizardPage
            Get
                Return mPage
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property PageIndex() As Integer
            Get
                ' Gives -1 while no page is shown, or when the shown page was activated without
                ' being in Pages.
                Return mPages.IndexOf(mPage)
            End Get
        End Property

        ''' <summary>True once the wizard is under way, so Cancel asks before it closes the screen.</summary>
        <DefaultValue(False)> _
        Public Property IsCancel() As Boolean
            Get
                Return mIsCancel
            End Get
            Set(ByVal value As Boolean)
                mIsCancel = value
            End Set
        End Property

        ''' <summary>
        ''' ActivatePage never touches Next's Enabled state, so a value set here lasts across page
        ''' changes; BackEnabled is overwritten on every page change.
        ''' </summary>
        Public Property NextEnabled() As Boolean
            Get
                Return btnNext.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnNext.Enabled = value
            End Set
        End Property

        Public Property BackEnabled() As Boolean
            Get
                Return btnBack.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnBack.Enabled = value
            End Set
        End Property

        Public Property CancelEnabled() As Boolean
            Get
                Return btnCancel.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnCancel.Enabled = value
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is WizardPage Then
                ' Pages fill what the button bar leaves.
                e.Control.BringToFront()
                ' A page added by ActivatePage is hidden here for a moment, because mPage is still
                ' the old page, and is made visible straight after.
                e.Control.Visible = e.Control Is mPage
            End If
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' Only the first page is shown automatically, and only if nothing was activated before
            ' the load; it gets ShowFromNext.
            If mPage Is Nothing AndAlso mPages.Count > 0 Then ActivatePage(mPages(0), True)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutButtons()
        End Sub

        Private Sub LayoutButtons()
            ' For a 400-pixel-wide panel, Cancel sits at x 313, Next at 226 and Back at 151, so
            ' Back adjoins Next with no gap.
            Dim top As Integer = pnlButtons.Height - 23 - 12
            btnCancel.Location = New Point(pnlButtons.Width - 75 - 12, top)
            btnNext.Location = New Point(btnCancel.Left - 75 - 12, top)
            btnBack.Location = New Point(btnNext.Left - 75, top)
        End Sub

        ''' <summary>
        ''' Called from a CloseFromNext or CloseFromBack handler, names the page the move goes to;
        ''' called at any other time, shows that page at once.
        ''' </summary>
        Public Sub NextTo(ByVal page As WizardPage)
            If mMove IsNot Nothing Then
                ' A redirect to Nothing makes Next or Back return False and stay put, unless the
                ' page being left is a finish page.
                mMove.Page = page
            Else
                ActivatePage(page, True)
            End If
        End Sub

        Public Sub BackTo(ByVal page As WizardPage)
            If mMove IsNot Nothing Then
                mMove.Page = page
            Else
                ' Unlike NextTo, a direct jump raises ShowFromBack on the target.
                ActivatePage(page, False)
            End If
        End Sub

        ''' <summary>
        ''' Leaves the page for the next one, or closes the screen from a finish page. Returns
        ''' False when a handler stopped the move.
        ''' </summary>
        Public Function [Next]() As Boolean
            If mPage Is Nothing Then Return False
            Dim idx As Integer = mPages.IndexOf(mPage)
            Dim target As WizardPage = Nothing
            If idx + 1 < mPages.Count Then target = mPages(idx + 1)
            Dim e As PageEventArgs = RaiseClose(target, True)
            If e Is Nothing Then Return False
            ' This is checked only after the close event has passed, and it closes the form
            ' whatever e.Page holds.
            If mPage.IsFinishPage Then
                Dim frm As Form = FindForm()
                If frm IsNot Nothing Then frm.Close()
                Return True
            End If
            If e.Page Is Nothing Then Return False
            ActivatePage(e.Page, True)
            Return True
        End Function

        ''' <summary>Leaves the page for the one before it. Returns False when a handler stopped the move.</summary>
        Public Function Back() As Boolean
            If mPage Is Nothing Then Return False
            Dim idx As Integer = mPages.IndexOf(mPage)
            Dim target As WizardPage = Nothing
            ' On the first page there is no default target, so Back stops unless a handler names
            ' one.
            If idx > 0 Then target = mPages(idx - 1)
            Dim e As PageEventArgs = RaiseClose(target, False)
            If e Is Nothing OrElse e.Page Is Nothing Then Return False
            ActivatePage(e.Page, False)
            Return True
        End Function

        Private Function RaiseClose(ByVal target As WizardPage, ByVal fromNext As Boolean) As PageEventArgs
            Dim e As New PageEventArgs(target)
            ' The Finally clears mMove even when a handler throws, so a later NextTo still jumps
            ' directly.
            mMove = e
            Try
                If fromNext Then
                    mPage.OnCloseFromNext(Me, e)
                    ' IsValidating is read only on Next, and nothing here sets it back to True; a
                    ' page that set it to False stays blocked until its own handler resets it.
                    If e.Cancel OrElse Not mPage.IsValidating Then Return Nothing
                Else
                    mPage.OnCloseFromBack(Me, e)
                    If e.Cancel Then Return Nothing
                End If
            Finally
                mMove = Nothing
            End Try
            Return e
        End Function

        Private Sub ActivatePage(ByVal page As WizardPage, ByVal fromNext As Boolean)
            ' A Nothing target changes nothing and raises no event.
            If page Is Nothing Then Exit Sub
            If page.Parent IsNot Me Then Controls.Add(page)
            Dim old As WizardPage = mPage
            mPage = page
            page.Visible = True
            page.BringToFront()
            ' The old page is hidden only after the new one is visible and in front.
            If old IsNot Nothing AndAlso old IsNot page Then old.Visible = False
            ' A page outside Pages gets index -1, which disables Back just as the first page does.
            btnBack.Enabled = mPages.IndexOf(page) > 0
            btnNext.Text = IIf(page.IsFinishPage, "&Finish", "&Next >")
            ' The show event runs last, after the buttons are updated, so its handler can override
            ' BackEnabled or NextEnabled.
            If fromNext Then
                page.OnShowFromNext(Me)
            Else
                page.OnShowFromBack(Me)
            End If
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            ' The result is ignored; a stopped move just leaves the current page shown.
            [Next]()
        End Sub

        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
            Back()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            Dim frm As Form = FindForm()
            If frm Is Nothing Then Exit Sub
            ' Confirmation is asked only when IsCancel is True; any answer but Yes keeps the form
            ' open.
            If mIsCancel AndAlso MsgBox("Cancel this wizard?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            frm.Close()
        End Sub
    End Class

End Namespace
