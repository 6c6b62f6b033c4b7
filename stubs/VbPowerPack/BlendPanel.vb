' Stand-in for VbPowerPack's BlendPanel, BlendFill and BlendStyle: a panel that paints its
' background as a blend from a start colour to a finish colour.
Imports System.Drawing.Drawing2D

''' <summary>
''' The direction of a blend. The designers spell the same few directions in several ways; each
''' spelling is a member with the value of the direction it names.
''' </summary>
Public Enum BlendStyle
    Horizontal = 0
    Vertical = 1
    ForwardDiagonal = 2
    BackwardDiagonal = 3
    Radial = 4

    RightToLeft = Horizontal
    StartToEnd = Horizontal
    SimpleVertical = Vertical
    FromTopToBottom = Vertical
    VerticalCenter = Vertical
    Fade = Vertical
    [Shadow] = Vertical
    DiagonalDown = ForwardDiagonal
    Center = Radial
End Enum

''' <summary>
''' How a BlendPanel fills its background.
''' </summary>
Public Class BlendFill
    Private mStyle As BlendStyle
    Private mStartColor As Color
    Private mFinishColor As Color

    Public Sub New(ByVal style As BlendStyle, ByVal startColor As Color, ByVal finishColor As Color)
        mStyle = style
        mStartColor = startColor
        mFinishColor = finishColor
    End Sub

    ''' <summary>
    ''' Paints the blend over the rectangle.
    ''' </summary>
    Public Sub Paint(ByVal g As Graphics, ByVal rect As Rectangle)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        If mStyle = BlendStyle.Radial Then
            Using path As New GraphicsPath()
                path.AddEllipse(rect)
                Using edge As New SolidBrush(mFinishColor)
                    g.FillRectangle(edge, rect)
                End Using
                Using brush As New PathGradientBrush(path)
                    brush.CenterColor = mStartColor
                    brush.SurroundColors = New Color() {mFinishColor}
                    g.FillPath(brush, path)
                End Using
            End Using
        Else
            Using brush As New LinearGradientBrush(rect, mStartColor, mFinishColor, CType(mStyle, LinearGradientMode))
                g.FillRectangle(brush, rect)
            End Using
        End If
    End Sub
End Class

''' <summary>
''' A panel whose background is its Blend.
''' </summary>
Public Class BlendPanel
    Inherits Panel

    Private mBlend As New BlendFill(BlendStyle.Vertical, SystemColors.InactiveCaption, SystemColors.Window)

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public Property Blend() As BlendFill
        Get
            Return mBlend
        End Get
        Set(ByVal value As BlendFill)
            mBlend = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If mBlend Is Nothing Then
            MyBase.OnPaintBackground(e)
        Else
            mBlend.Paint(e.Graphics, ClientRectangle)
        End If
    End Sub
End Class
