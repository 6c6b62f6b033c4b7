' Stand-in for TaskBarNotifier, the popup that rises above the taskbar with a title and a text:
' it shows on its skin bitmap at the bottom right of the screen, fades in, stays, fades out and
' closes, raising CloseButtonClick, TitleClick or TextClick when those parts are clicked.

Public Class TaskBarNotifier
    Inherits Form

    Private Enum TaskbarStates
        Hidden
        Appearing
        Visible
        Disappearing
    End Enum

    Private mState As TaskbarStates = TaskbarStates.Hidden
    Private mTitle As String = ""
    Private mContent As String = ""
    Private mBackground As Bitmap
    Private mCloseBitmap As Bitmap
    Private mCloseLocation As Point
    Private mTimeToShow As Integer
    Private mTimeToStay As Integer
    Private mTimeToHide As Integer
    Private mMouseOver As Boolean
    Private mMouseOverTitle As Boolean
    Private mMouseOverText As Boolean
    Private WithEvents tmrAnimation As New Timer

    Public Event CloseButtonClick As EventHandler
    Public Event TitleClick As EventHandler
    Public Event TextClick As EventHandler

    Public Property TitleRectangle() As Rectangle
    Public Property TextRectangle() As Rectangle
    Public Property NormalTitleColor() As Color = Color.Black
    Public Property HoverTitleColor() As Color = Color.Black
    Public Property NormalContentColor() As Color = Color.Black
    Public Property HoverContentColor() As Color = Color.Black
    Public Property CloseButtonClickEnabled() As Boolean = True
    Public Property TitleClickEnabled() As Boolean
    Public Property TextClickEnabled() As Boolean = True
    Public Property DrawTextFocusRect() As Boolean = True
    Public Property KeepVisibleOnMouseOver() As Boolean = True
    Public Property ReShowOnMouseOver() As Boolean

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>
    ''' The popup takes the size of its skin; the transparency colour is cut out of it.
    ''' </summary>
    Public Sub SetBackgroundBitmap(ByVal image As Image, ByVal transparencyColor As Color)
        mBackground = New Bitmap(image)
        TransparencyKey = transparencyColor
        ClientSize = mBackground.Size
    End Sub

    Public Sub SetCloseBitmap(ByVal image As Image, ByVal transparencyColor As Color, ByVal position As Point)
        mCloseBitmap = New Bitmap(image)
        mCloseBitmap.MakeTransparent(transparencyColor)
        mCloseLocation = position
    End Sub

    Private ReadOnly Property CloseRectangle() As Rectangle
        Get
            If mCloseBitmap Is Nothing Then Return Rectangle.Empty
            Return New Rectangle(mCloseLocation, mCloseBitmap.Size)
        End Get
    End Property

    ''' <summary>
    ''' Shows the popup: it appears over nTimeToShow ms, stays nTimeToStay ms and disappears over
    ''' nTimeToHide ms, then closes.
    ''' </summary>
    Public Overloads Sub Show(ByVal strTitle As String, ByVal strContent As String, ByVal nTimeToShow As Integer, ByVal nTimeToStay As Integer, ByVal nTimeToHide As Integer)
        mTitle = strTitle
        Text = strTitle
        mContent = strContent
        mTimeToShow = nTimeToShow
        mTimeToStay = nTimeToStay
        mTimeToHide = nTimeToHide
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(area.Right - Width, area.Bottom - Height)
        Opacity = 0
        mState = TaskbarStates.Appearing
        tmrAnimation.Interval = Math.Max(1, mTimeToShow \ 10)
        tmrAnimation.Start()
        MyBase.Show()
        Invalidate()
    End Sub

    Private Sub tmrAnimation_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnimation.Tick
        Select Case mState
            Case TaskbarStates.Appearing
                ' Appearing raises the opacity a tenth per tick, so ten ticks of about nTimeToShow
                ' / 10 ms each, and Disappearing lowers it the same way. The library's popup does
                ' not fade in this stub's way: it rises from the bottom of the working area by
                ' growing its height each tick, and it shrinks back the same way when it hides.
                Opacity = Math.Min(1.0, Opacity + 0.1)
                If Opacity >= 1.0 Then
                    mState = TaskbarStates.Visible
                    tmrAnimation.Interval = Math.Max(1, mTimeToStay)
                End If
            Case TaskbarStates.Visible
                If Not (KeepVisibleOnMouseOver AndAlso mMouseOver) Then
                    mState = TaskbarStates.Disappearing
                    tmrAnimation.Interval = Math.Max(1, mTimeToHide \ 10)
                End If
            Case TaskbarStates.Disappearing
                If ReShowOnMouseOver AndAlso mMouseOver Then
                    Opacity = 1.0
                    mState = TaskbarStates.Visible
                    tmrAnimation.Interval = Math.Max(1, mTimeToStay)
                Else
                    Opacity = Math.Max(0.0, Opacity - 0.1)
                    If Opacity <= 0.0 Then
                        mState = TaskbarStates.Hidden
                        tmrAnimation.Stop()
                        Close()
                    End If
                End If
        End Select
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        mMouseOver = True
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        mMouseOver = False
        mMouseOverTitle = False
        mMouseOverText = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        mMouseOver = True
        mMouseOverTitle = TitleClickEnabled AndAlso TitleRectangle.Contains(e.Location)
        mMouseOverText = TextClickEnabled AndAlso TextRectangle.Contains(e.Location)
        Cursor = If(mMouseOverTitle OrElse mMouseOverText OrElse (CloseButtonClickEnabled AndAlso CloseRectangle.Contains(e.Location)), Cursors.Hand, Cursors.Default)
        Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        If CloseButtonClickEnabled AndAlso CloseRectangle.Contains(e.Location) Then
            RaiseEvent CloseButtonClick(Me, EventArgs.Empty)
            tmrAnimation.Stop()
            Close()
        ElseIf TitleClickEnabled AndAlso TitleRectangle.Contains(e.Location) Then
            RaiseEvent TitleClick(Me, EventArgs.Empty)
        ElseIf TextClickEnabled AndAlso TextRectangle.Contains(e.Location) Then
            RaiseEvent TextClick(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If mBackground IsNot Nothing Then e.Graphics.DrawImage(mBackground, 0, 0, mBackground.Width, mBackground.Height)
        If mCloseBitmap IsNot Nothing Then e.Graphics.DrawImage(mCloseBitmap, CloseRectangle)
        TextRenderer.DrawText(e.Graphics, mTitle, New Font(Font, FontStyle.Bold), TitleRectangle, If(mMouseOverTitle, HoverTitleColor, NormalTitleColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        TextRenderer.DrawText(e.Graphics, mContent, Font, TextRectangle, If(mMouseOverText, HoverContentColor, NormalContentColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        If DrawTextFocusRect AndAlso mMouseOverText Then ControlPaint.DrawFocusRectangle(e.Graphics, TextRectangle)
        MyBase.OnPaint(e)
    End Sub
End Class
