' Draws a twelve-spoke busy ring and steps the lit spoke with a WinForms timer. The timer runs
' only while the control is visible outside the designer, and each tick goes through the
' TransistionSegment setter, which wraps the index and invalidates. OnPaint then redraws every
' spoke from intTransistionSegment and blnBehindIsActive. Changing AutoIncrementFrequency only
' resets the timer interval, so the ring keeps its place.
Imports System.ComponentModel

''' <summary>
''' Busy sign: a ring of segments in which one segment, TransistionSegment, is lit and moves on round
''' the ring every AutoIncrementFrequency milliseconds while the control is shown. With
''' BehindTransistionSegmentIsActive the segments behind it stay lit, so the ring fills up and
''' starts again.
''' </summary>
Public Class FMerge_CircularProgress
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Spokes sit 30 degrees apart; both the wrap in TransistionSegment and the spoke angles in
    ''' OnPaint use this count.
    ''' </summary>
    Private Const SegmentCount As Integer = 12

    Private WithEvents tmrIncrement As New System.Windows.Forms.Timer
    Private intTransistionSegment As Integer
    Private dblAutoIncrementFrequency As Double = 100
    Private blnBehindIsActive As Boolean = False

    Public Sub New()
        MyBase.New()
        ' All drawing is double-buffered and happens in OnPaint, and the whole ring redraws on
        ' each resize so its radius follows the client size.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or _
                 ControlStyles.SupportsTransparentBackColor, True)
        tmrIncrement.Interval = CInt(dblAutoIncrementFrequency)
    End Sub

    ''' <summary>
    ''' The lit segment, 0 to 11.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property TransistionSegment() As Integer
        Get
            Return intTransistionSegment
        End Get
        Set(ByVal Value As Integer)
            ' VB Mod keeps the sign of the left operand, so adding SegmentCount and taking Mod
            ' again maps any integer into 0 to 11: -1 gives (-1 + 12) Mod 12 = 11, and 13 gives (1
            ' + 12) Mod 12 = 1.
            intTransistionSegment = ((Value Mod SegmentCount) + SegmentCount) Mod SegmentCount
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds between two steps of the lit segment.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property AutoIncrementFrequency() As Double
        Get
            Return dblAutoIncrementFrequency
        End Get
        Set(ByVal Value As Double)
            dblAutoIncrementFrequency = Value
            ' Timer.Interval rejects values below 1, so the interval is clamped while the field
            ' keeps the value given: 0.4 rounds to 0 and the timer runs at 1 ms.
            tmrIncrement.Interval = Math.Max(1, CInt(Value))
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property BehindTransistionSegmentIsActive() As Boolean
        Get
            Return blnBehindIsActive
        End Get
        Set(ByVal Value As Boolean)
            blnBehindIsActive = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The ring only turns while it can be seen.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Both this override and OnHandleCreated apply the same test, so the one that runs last
        ' decides whether the ring turns; in the designer it stands still.
        tmrIncrement.Enabled = Visible AndAlso Not DesignMode
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        tmrIncrement.Enabled = Visible AndAlso Not DesignMode
    End Sub

    Private Sub tmrIncrement_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrIncrement.Tick
        ' Going through the property makes 11 wrap to 0 and repaints the control.
        TransistionSegment = intTransistionSegment + 1
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' A 50 by 40 client area gives radius 40 / 2 - 2 = 18 and centre (25, 20).
        Dim sngRadius As Single = Math.Min(ClientSize.Width, ClientSize.Height) / 2.0F - 2
        Dim ptCentre As New PointF(ClientSize.Width / 2.0F, ClientSize.Height / 2.0F)
        Dim intSegment As Integer
        Dim dblAngle As Double
        Dim blnLit As Boolean

        MyBase.OnPaint(e)
        ' A control at most 8 pixels across gets only the base painting.
        If sngRadius <= 2 Then Exit Sub
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Pen width is a fifth of the radius but at least 2, so radius 18 gives 3.6.
        Using penLit As New Pen(Color.SteelBlue, Math.Max(2.0F, sngRadius / 5)), _
              penDim As New Pen(Color.Gainsboro, Math.Max(2.0F, sngRadius / 5))
            penLit.StartCap = Drawing2D.LineCap.Round
            penLit.EndCap = Drawing2D.LineCap.Round
            penDim.StartCap = Drawing2D.LineCap.Round
            penDim.EndCap = Drawing2D.LineCap.Round
            For intSegment = 0 To SegmentCount - 1
                ' Segment 0 points up; the ring turns clockwise.
                dblAngle = (intSegment * 360.0 / SegmentCount - 90) * Math.PI / 180
                blnLit = intSegment = intTransistionSegment OrElse (blnBehindIsActive AndAlso intSegment < intTransistionSegment)
                ' Each spoke runs from half to nine tenths of the radius (9 to 16.2 pixels out for
                ' radius 18), leaving the centre empty.
                e.Graphics.DrawLine(If(blnLit, penLit, penDim), _
                                    ptCentre.X + CSng(Math.Cos(dblAngle) * sngRadius * 0.5), _
                                    ptCentre.Y + CSng(Math.Sin(dblAngle) * sngRadius * 0.5), _
                                    ptCentre.X + CSng(Math.Cos(dblAngle) * sngRadius * 0.9), _
                                    ptCentre.Y + CSng(Math.Sin(dblAngle) * sngRadius * 0.9))
            Next
        End Using
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then tmrIncrement.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
