Namespace UI.Wizard

    Public Delegate Sub PageEventHandler(ByVal sender As Object, ByVal e As PageEventArgs)

    ''' <summary>
    ''' Handed to CloseFromNext and CloseFromBack. Page is the page the wizard is about to show;
    ''' setting Cancel keeps the wizard on the page it is leaving.
    ''' </summary>
    Public Class PageEventArgs
        Inherits System.EventArgs

        Private mPage As WizardPage
        Private mCancel As Boolean

        Public Sub New(ByVal page As WizardPage)
            mPage = page
        End Sub

        Public Property Page() As WizardPage
            Get
                Return mPage
            End Get
            Set(ByVal value As WizardPage)
                mPage = value
            End Set
        End Property

        Public Property Cancel() As Boolean
            Get
                Return mCancel
            End Get
            Set(ByVal value As Boolean)
                mCancel = value
            End Set
        End Property
    End Class

End Namespace
