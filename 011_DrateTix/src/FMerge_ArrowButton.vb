Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Block arrow drawn between two steps of a work flow (clsMain.pf_CreateWorkFlowStep). It points
''' up at Rotation 0 and turns clockwise by Rotation degrees, so 90 points right. It is filled with
''' NormalStartColor shading into ControlDark.
''' </summary>
Public Class FMerge_ArrowButton
    Inherits System.Windows.Forms.Control

    Private clrNormalStart As Color = Color.White
    Private intRotation As Integer

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or _
                 ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    <Category("FMerge_Custom")> _
    Public Property NormalStartColor() As Color
        Get
            Return clrNormalStart
        End Get
        Set(ByVal Value As Color)
            clrNormalStart = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property Rotation() As Integer
        Get
            Return intRotation
        End Get
        Set(ByVal Value As Integer)
            intRotation = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim sngSize As Single = Math.Min(ClientSize.Width, ClientSize.Height) * 0.8F
        Dim sngHalf As Single = sngSize / 2

        MyBase.OnPaint(e)
        If sngSize < 4 Then Exit Sub
        ' The arrow is laid out pointing up round (0,0), then turned and moved to the centre.
        Using path As New GraphicsPath
            path.AddPolygon(New PointF() { _
                New PointF(0, -sngHalf), New PointF(sngHalf, 0), New PointF(sngHalf / 2, 0), _
                New PointF(sngHalf / 2, sngHalf), New PointF(-sngHalf / 2, sngHalf), _
                New PointF(-sngHalf / 2, 0), New PointF(-sngHalf, 0)})
            Using mtx As New Matrix
                mtx.Translate(ClientSize.Width / 2.0F, ClientSize.Height / 2.0F)
                mtx.Rotate(intRotation)
                path.Transform(mtx)
            End Using
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Using brsFill As New LinearGradientBrush(ClientRectangle, clrNormalStart, SystemColors.ControlDark, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillPath(brsFill, path)
            End Using
            Using penBorder As New Pen(SystemColors.ControlDarkDark)
                e.Graphics.DrawPath(penBorder, path)
            End Using
        End Using
    End Sub
End Class
