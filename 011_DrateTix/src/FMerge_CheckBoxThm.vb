' Draws a check box entirely by itself: the plain or two-colour background, then a label band, the
' check mark square and the caption. OnPaint places the mark from the bit value of CheckAlign and
' gives the caption the space left beside it. Every property setter except LabelText calls
' Invalidate, so the next paint shows the change.
Imports System.ComponentModel

''' <summary>
''' Check box on a two-colour background (BackColor to BackColor2 along GradientMode). The check mark
''' sits where CheckAlign puts it; the caption, LabelText, is the check box's Text and is drawn on
''' LabelColor beside it.
''' </summary>
Public Class FMerge_CheckBoxThm
    Inherits System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Place of the check mark. The values are those of ContentAlignment, so a designer may also
    ''' assign one of those.
    ''' </summary>
    Public Enum Align
        ''' <summary>
        ''' Each value is a single bit: OnPaint picks the column by masking and the row by comparing
        ''' against 16 and 256.
        ''' </summary>
        TopLeft = 1
        TopCenter = 2
        TopRight = 4
        MiddleLeft = 16
        MiddleCenter = 32
        MiddleRight = 64
        BottomLeft = 256
        BottomCenter = 512
        BottomRight = 1024
    End Enum

    ''' <summary>
    ''' Side in pixels of the check mark square, which OnPaint keeps 2 pixels in from the edge.
    ''' </summary>
    Private Const GlyphSize As Integer = 13

    Private clrBackColor2 As Color = Color.Empty
    Private enmGradientMode As LinearGradientMode = LinearGradientMode.Horizontal
    Private clrLabelColor As Color = Color.Transparent

    Public Sub New()
        MyBase.New()
        ' With UserPaint and AllPaintingInWmPaint set, the base check box draws nothing, so
        ' OnPaint must draw the mark, text and focus itself.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    <Category("FMerge_Custom")> _
    Public Shadows Property CheckAlign() As Align
        Get
            ' Casting both ways keeps the same number, since the values equal those of
            ' ContentAlignment.
            Return CType(MyBase.CheckAlign, Align)
        End Get
        Set(ByVal Value As Align)
            MyBase.CheckAlign = CType(Value, ContentAlignment)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Second colour of the background. Empty paints BackColor alone.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property BackColor2() As Color
        Get
            Return clrBackColor2
        End Get
        Set(ByVal Value As Color)
            clrBackColor2 = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property GradientMode() As LinearGradientMode
        Get
            Return enmGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            enmGradientMode = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The caption; the same as Text.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property LabelText() As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Colour behind the caption. Transparent leaves the background showing.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property LabelColor() As Color
        Get
            Return clrLabelColor
        End Get
        Set(ByVal Value As Color)
            clrLabelColor = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim rect As Rectangle = ClientRectangle
        Dim rectGlyph As Rectangle
        Dim rectText As Rectangle
        Dim intAlign As Integer = CInt(MyBase.CheckAlign)
        Dim clrText As Color

        ' BackColor, or the parent through a transparent BackColor, is laid down first; the
        ' gradient, if any, covers it.
        MyBase.OnPaintBackground(e)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        If Not clrBackColor2.IsEmpty Then
            Using brsBack As New Drawing2D.LinearGradientBrush(rect, BackColor, clrBackColor2, CType(enmGradientMode, Drawing2D.LinearGradientMode))
                e.Graphics.FillRectangle(brsBack, rect)
            End Using
        End If

        ' Columns: Left = 1, 16, 256; Center = 2, 32, 512; Right = 4, 64, 1024. Rows: Top < 16 <= Middle < 256 <= Bottom.
        rectGlyph = New Rectangle(0, 0, GlyphSize, GlyphSize)
        ' Right column, e.g. MiddleRight 64 on a 100-pixel-wide control: the mark starts at 85 and
        ' the caption gets 0 to 83.
        If (intAlign And (4 Or 64 Or 1024)) <> 0 Then
            rectGlyph.X = rect.Right - GlyphSize - 2
            rectText = New Rectangle(rect.Left, rect.Top, rectGlyph.X - rect.Left - 2, rect.Height)
        ElseIf (intAlign And (2 Or 32 Or 512)) <> 0 Then
            ' Centred mark: the caption keeps the whole width, under and around the mark.
            rectGlyph.X = rect.Left + (rect.Width - GlyphSize) \ 2
            rectText = rect
        Else
            rectGlyph.X = rect.Left + 2
            ' Left column, the default for any other value: on 100 pixels the mark covers 2 to 15
            ' and the caption starts at 17 with width 83.
            rectText = New Rectangle(rectGlyph.Right + 2, rect.Top, rect.Right - rectGlyph.Right - 2, rect.Height)
        End If
        ' Row from the value: BottomCenter 512 is at least 256, so the mark sits 15 pixels above
        ' the bottom edge.
        If intAlign < 16 Then
            rectGlyph.Y = rect.Top + 2
        ElseIf intAlign < 256 Then
            rectGlyph.Y = rect.Top + (rect.Height - GlyphSize) \ 2
        Else
            rectGlyph.Y = rect.Bottom - GlyphSize - 2
        End If

        ' A colour with alpha 0 paints no band, and a control too narrow to leave caption width
        ' skips it.
        If clrLabelColor.A > 0 AndAlso rectText.Width > 0 Then
            Using brsLabel As New SolidBrush(clrLabelColor)
                e.Graphics.FillRectangle(brsLabel, rectText)
            End Using
        End If
        ' ButtonState.Normal is 0, so an enabled, unchecked box is drawn as Flat alone.
        ControlPaint.DrawCheckBox(e.Graphics, rectGlyph, _
                                  If(Checked, ButtonState.Checked, ButtonState.Normal) Or _
                                  If(Enabled, ButtonState.Normal, ButtonState.Inactive) Or ButtonState.Flat)
        clrText = If(Enabled, ForeColor, SystemColors.GrayText)
        TextRenderer.DrawText(e.Graphics, Text, Font, rectText, clrText, _
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        ' The focus box frames the caption only, and only when keyboard cues are on.
        If Focused AndAlso ShowFocusCues AndAlso rectText.Width > 0 Then ControlPaint.DrawFocusRectangle(e.Graphics, rectText)
    End Sub
End Class
