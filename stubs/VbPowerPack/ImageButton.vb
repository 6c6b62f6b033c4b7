' Stand-in for VbPowerPack's ImageButton and ImageButtonSizeMode: a button that shows its image and
' its text and raises Click.

''' <summary>
''' How an ImageButton places its image. The designers spell the same few modes in several ways;
''' each spelling is a member with the value of the mode it names.
''' </summary>
Public Enum ImageButtonSizeMode
    Normal = 0
    StretchImage = 1
    AutoSize = 2
    CenterImage = 3
    Zoom = 4

    NormalImageFixedSize = Normal
    Stretch = StretchImage
    Streched = StretchImage
    SizeToImage = AutoSize
    AutosizeToImage = AutoSize
    SizeToContent = AutoSize
    Centered = CenterImage
End Enum

''' <summary>
''' A button drawn as its image, with its text placed by TextAlign. A click sets the form's
''' DialogResult to the button's, as a Button does.
''' </summary>
Public Class ImageButton
    Inherits Control
    Implements IButtonControl

    Private mNormalImage As Image
    Private mSizeMode As ImageButtonSizeMode = ImageButtonSizeMode.Normal
    Private mTextAlign As ContentAlignment = ContentAlignment.BottomCenter
    Private mShowFocusRect As Boolean = True
    Private mDialogResult As DialogResult = DialogResult.None
    Private mPressed As Boolean

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        Cursor = Cursors.Hand
    End Sub

    Public Property NormalImage() As Image
        Get
            Return mNormalImage
        End Get
        Set(ByVal value As Image)
            mNormalImage = value
            If mSizeMode = ImageButtonSizeMode.AutoSize Then FitToImage()
            Invalidate()
        End Set
    End Property

    Public Property SizeMode() As ImageButtonSizeMode
        Get
            Return mSizeMode
        End Get
        Set(ByVal value As ImageButtonSizeMode)
            mSizeMode = value
            If mSizeMode = ImageButtonSizeMode.AutoSize Then FitToImage()
            Invalidate()
        End Set
    End Property

    Public Property TextAlign() As ContentAlignment
        Get
            Return mTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            mTextAlign = value
            Invalidate()
        End Set
    End Property

    Public Property ShowFocusRect() As Boolean
        Get
            Return mShowFocusRect
        End Get
        Set(ByVal value As Boolean)
            mShowFocusRect = value
            Invalidate()
        End Set
    End Property

    Public Property DialogResult() As DialogResult Implements IButtonControl.DialogResult
        Get
            Return mDialogResult
        End Get
        Set(ByVal value As DialogResult)
            mDialogResult = value
        End Set
    End Property

    Public Sub NotifyDefault(ByVal value As Boolean) Implements IButtonControl.NotifyDefault
    End Sub

    Public Sub PerformClick() Implements IButtonControl.PerformClick
        If CanSelect Then OnClick(EventArgs.Empty)
    End Sub

    Private Sub FitToImage()
        If mNormalImage IsNot Nothing Then Size = mNormalImage.Size
    End Sub

    ''' <summary>
    ''' The screens handle an image button's Click with the sender alone.
    ''' </summary>
    Public Shadows Event Click(ByVal sender As Object)

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Dim frm As Form = FindForm()
        If frm IsNot Nothing AndAlso mDialogResult <> DialogResult.None Then frm.DialogResult = mDialogResult
        MyBase.OnClick(e)
        RaiseEvent Click(Me)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then PerformClick()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        mPressed = (e.Button = MouseButtons.Left)
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        mPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

    ''' <summary>
    ''' The rectangle the image is drawn in for the current size mode.
    ''' </summary>
    Private Function ImageBounds() As Rectangle
        Dim client As Rectangle = ClientRectangle
        Dim img As Size = mNormalImage.Size
        Select Case mSizeMode
            Case ImageButtonSizeMode.StretchImage
                Return client
            Case ImageButtonSizeMode.Zoom
                Dim ratio As Double = Math.Min(client.Width / img.Width, client.Height / img.Height)
                Dim w As Integer = CInt(img.Width * ratio), h As Integer = CInt(img.Height * ratio)
                Return New Rectangle((client.Width - w) \ 2, (client.Height - h) \ 2, w, h)
            Case ImageButtonSizeMode.CenterImage
                Return New Rectangle((client.Width - img.Width) \ 2, (client.Height - img.Height) \ 2, img.Width, img.Height)
            Case Else
                Return New Rectangle(Point.Empty, img)
        End Select
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If mNormalImage IsNot Nothing AndAlso mNormalImage.Width > 0 AndAlso mNormalImage.Height > 0 Then
            Dim rect As Rectangle = ImageBounds()
            If mPressed Then rect.Offset(1, 1)
            e.Graphics.DrawImage(mNormalImage, rect)
        End If
        If Text <> "" Then
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFlags(mTextAlign))
        End If
        If Focused AndAlso mShowFocusRect Then
            ControlPaint.DrawFocusRectangle(e.Graphics, ClientRectangle)
        End If
    End Sub

    Private Shared Function TextFlags(ByVal align As ContentAlignment) As TextFormatFlags
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak
        Select Case align
            Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                flags = flags Or TextFormatFlags.Right
        End Select
        Select Case align
            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                flags = flags Or TextFormatFlags.VerticalCenter
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                flags = flags Or TextFormatFlags.Bottom
        End Select
        Return flags
    End Function
End Class
