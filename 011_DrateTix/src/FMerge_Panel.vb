' Paints the panel as a rounded rectangle, filled either solid or with a gradient and then
' outlined, and clips the panel and its children to the same shape. Every property setter
' invalidates. Curvature and each resize also rebuild the Region through pf_SetRegion. OnPaint and
' pf_SetRegion both take their outline from pf_RoundedPath: OnPaint passes a rectangle one pixel
' smaller, and pf_SetRegion passes the full size.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Panel with rounded corners (Curvature is the corner radius), a two-colour fill from BackColor
''' to BackColor2 along GradientMode, and a BorderColor outline.
''' </summary>
Public Class FMerge_Panel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Left empty, it makes OnPaint fill with BackColor alone.
    ''' </summary>
    Private clrBackColor2 As Color = Color.Empty
    Private clrBorderColor As Color = Color.DimGray
    Private intCurvature As Integer
    Private enmGradientMode As LinearGradientMode = LinearGradientMode.Horizontal

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole panel on resize, because the gradient and the corners
        ' depend on the full size; double buffering keeps that repaint from flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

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
    Public Property BorderColor() As Color
        Get
            Return clrBorderColor
        End Get
        Set(ByVal Value As Color)
            clrBorderColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Radius of the corners in pixels; 0 keeps them square.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property Curvature() As Integer
        Get
            Return intCurvature
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are stored as 0.
            intCurvature = Math.Max(0, Value)
            pf_SetRegion()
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

    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        pf_SetRegion()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' One pixel less in each direction keeps the right and bottom edges of the one-pixel
        ' border inside the visible area.
        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)

        ' This check also keeps an empty rectangle from reaching the gradient brush.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using path As GraphicsPath = pf_RoundedPath(rect)
            If clrBackColor2.IsEmpty Then
                Using brsBack As New SolidBrush(BackColor)
                    e.Graphics.FillPath(brsBack, path)
                End Using
            Else
                Using brsBack As New LinearGradientBrush(rect, BackColor, clrBackColor2, CType(enmGradientMode, Drawing2D.LinearGradientMode))
                    e.Graphics.FillPath(brsBack, path)
                End Using
            End If
            Using penBorder As New Pen(clrBorderColor)
                e.Graphics.DrawPath(penBorder, path)
            End Using
        End Using
        ' Called last so that Paint event handlers draw over the fill and the border.
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' The outline of rect with corners of radius Curvature (square when it is 0).
    ''' </summary>
    Private Function pf_RoundedPath(ByVal rect As Rectangle) As GraphicsPath
        Dim path As New GraphicsPath
        ' Curvature 10 on a 99 by 49 rectangle gives min(20, 49) = 20; Curvature 40 on 99 by 29
        ' gives 29, so the short ends become half circles.
        Dim intDiameter As Integer = Math.Min(intCurvature * 2, Math.Min(rect.Width, rect.Height))

        If intDiameter <= 0 Then
            path.AddRectangle(rect)
        Else
            ' The arcs run clockwise from the top-left corner; the path joins each arc to the next
            ' with a straight edge, and CloseFigure adds the edge up the left side.
            path.AddArc(rect.X, rect.Y, intDiameter, intDiameter, 180, 90)
            path.AddArc(rect.Right - intDiameter, rect.Y, intDiameter, intDiameter, 270, 90)
            path.AddArc(rect.Right - intDiameter, rect.Bottom - intDiameter, intDiameter, intDiameter, 0, 90)
            path.AddArc(rect.X, rect.Bottom - intDiameter, intDiameter, intDiameter, 90, 90)
            path.CloseFigure()
        End If
        Return path
    End Function

    ''' <summary>
    ''' Clips the panel and its children to the rounded outline.
    ''' </summary>
    Private Sub pf_SetRegion()
        If intCurvature > 0 AndAlso Width > 0 AndAlso Height > 0 Then
            ' The full size is used here, not one pixel less, so the clip still includes the
            ' border pixels that OnPaint draws at the right and bottom.
            Using path As GraphicsPath = pf_RoundedPath(New Rectangle(0, 0, Width, Height))
                Region = New Region(path)
            End Using
        Else
            ' Nothing gives back the plain rectangular panel.
            Region = Nothing
        End If
    End Sub
End Class
