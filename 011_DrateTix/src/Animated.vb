''' <summary>
''' The progress screen of the parts' long jobs: their BackgroundProcessBar shows it with ShowDialog
''' on a thread of its own, and the job ends it by setting LoadingCircle1.Active to False.
''' </summary>
Public Class Animated

    ''' <summary>
    ''' A job that ended before the screen came up has already turned the circle off.
    ''' </summary>
    Private Sub Animated_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not LoadingCircle1.Active Then Me.Close()
    End Sub

    ''' <summary>
    ''' The busy bar of the screen. It runs while Active; turning it off, from any thread, closes the
    ''' screen it is on.
    ''' </summary>
    Public Class LoadingCircle
        Inherits ProgressBar

        Private blnActive As Boolean = True

        Public Sub New()
            Style = ProgressBarStyle.Marquee
            MarqueeAnimationSpeed = 30
        End Sub

        Public Property Active() As Boolean
            Get
                Return blnActive
            End Get
            Set(ByVal Value As Boolean)
                blnActive = Value
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ApplyActive))
            End Set
        End Property

        Private Sub ApplyActive()
            MarqueeAnimationSpeed = If(blnActive, 30, 0)
            If Not blnActive AndAlso FindForm() IsNot Nothing Then FindForm().Close()
        End Sub
    End Class

End Class
