' Turns a Panel into one wizard step that carries two flags and four events. The Wizard raises the
' events through the Friend On methods: a close event while leaving the page, then a show event on
' the page it arrives at, with the wizard itself as sender. After CloseFromNext the Wizard reads
' IsValidating and IsFinishPage to decide whether to stay, move or close the form.
Imports System.ComponentModel

Namespace UI.Wizard

    ''' <summary>
    ''' One step of a Wizard. A CloseFromNext handler that sets IsValidating to False keeps the
    ''' wizard on this page; IsFinishPage turns Next into Finish.
    ''' </summary>
    Public Class WizardPage
        Inherits System.Windows.Forms.Panel

        Public Event ShowFromNext As EventHandler
        Public Event ShowFromBack As EventHandler
        Public Event CloseFromNext As PageEventHandler
        Public Event CloseFromBack As PageEventHandler

        Private mIsFinishPage As Boolean
        ''' <summary>
        ''' Starts True; the Wizard only reads it and never resets it, so a handler that blocks once
        ''' must set it back to True itself.
        ''' </summary>
        Private mIsValidating As Boolean = True

        <Category("Wizard"), DefaultValue(False)> _
        Public Property IsFinishPage() As Boolean
            Get
                Return mIsFinishPage
            End Get
            Set(ByVal value As Boolean)
                mIsFinishPage = value
            End Set
        End Property

        <Category("Wizard"), DefaultValue(True)> _
        Public Property IsValidating() As Boolean
            Get
                Return mIsValidating
            End Get
            Set(ByVal value As Boolean)
                mIsValidating = value
            End Set
        End Property

        ''' <summary>
        ''' Friend keeps these raisers inside the assembly, so page events come only from the Wizard
        ''' and never from forms that use the page.
        ''' </summary>
        Friend Sub OnShowFromNext(ByVal wiz As Wizard)
            RaiseEvent ShowFromNext(wiz, EventArgs.Empty)
        End Sub

        Friend Sub OnShowFromBack(ByVal wiz As Wizard)
            RaiseEvent ShowFromBack(wiz, EventArgs.Empty)
        End Sub

        Friend Sub OnCloseFromNext(ByVal wiz As Wizard, ByVal e As PageEventArgs)
            RaiseEvent CloseFromNext(wiz, e)
        End Sub

        Friend Sub OnCloseFromBack(ByVal wiz As Wizard, ByVal e As PageEventArgs)
            RaiseEvent CloseFromBack(wiz, e)
        End Sub
    End Class

End Namespace
