' Draws its whole surface itself: a header strip with the text, a button and an optional pin, and
' below it a panel part that exists only while open. The open state in blnIsOpen is changed only
' by OpenDropDown and CloseDropDown, which resize the control and raise DropDown. The IsOpen
' setter, OnCreateControl (applying StartUpState at run time) and header clicks all go through
' those two methods. OnPaint and OnMouseClick use the same pf_ButtonRectangle and pf_PinRectangle
' geometry, so the drawn pin and the clickable pin stay in the same place. Padding keeps docked
' child controls below the header.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Panel that folds up under a header. The header, HeaderWidth wide, shows Text and a button
''' (ButtonShape, GraphicWidth wide); a click on it opens or closes the panel below, whose size is
''' PanelSize, and raises DropDown. The controls added to it stand in the panel part, under the
''' header. StartUpState says whether it starts open or closed; a pinned panel (PushPinState
''' Pushed) is not closed by a click on the header.
''' </summary>
Public Class Fmerge_DropDownPanel
    Inherits System.Windows.Forms.Panel

    Public Enum eGradientType
        None = 0
        Solid = 1
        LeftToRight = 2
    End Enum

    ''' <summary>
    ''' Read only in OnCreateControl, outside design mode, so it decides the state once, when the
    ''' control is created.
    ''' </summary>
    Public Enum eStartUpState
        Close = 0
        Expanded = 1
    End Enum

    ''' <summary>
    ''' Pushed only stops a header click from closing the panel; a closed panel still opens on a
    ''' click, and CloseDropDown or IsOpen = False still close it.
    ''' </summary>
    Public Enum ePushPinState
        UnPin = 0
        Pushed = 1
    End Enum

    ''' <summary>
    ''' ps_DrawButton draws Square, and any value it does not list, as a plain rectangle.
    ''' </summary>
    Public Enum eButtonShape
        Square = 0
        RoundedRectangle = 1
        Circle = 2
    End Enum

    ''' <summary>
    ''' Raised after the panel opens or closes; IsOpen is the new state.
    ''' </summary>
    Public Event DropDown(ByVal sender As Object, ByVal IsOpen As Boolean)

    ''' <summary>
    ''' Sets the header height, the top of the padding, the automatic button width and the pin size,
    ''' so changing it moves all four together.
    ''' </summary>
    Private Const HeaderHeight As Integer = 21

    ''' <summary>
    ''' Starts True so the designer shows the panel open; at run time OnCreateControl replaces it
    ''' according to StartUpState.
    ''' </summary>
    Private blnIsOpen As Boolean = True
    ''' <summary>
    ''' Stores the panel part's own height, not the control's; e.g. 200x100 opens the control to
    ''' 200x121.
    ''' </summary>
    Private szPanel As New Size(200, 100)
    Private intHeaderWidth As Integer = 200
    ''' <summary>
    ''' With the default 0 the padding is (0, 21, 0, 0), just clearing the header.
    ''' </summary>
    Private intAutoControlMargin As Integer
    Private blnGraphicAutoWidth As Boolean
    Private intGraphicWidth As Integer = 30
    Private imgGraphic As Image
    Private clrGraphicBorder As Color = Color.Gray
    Private enmButtonShape As eButtonShape = eButtonShape.Square
    Private enmStartUpState As eStartUpState = eStartUpState.Close
    Private enmPushPinState As ePushPinState = ePushPinState.UnPin
    Private blnShowPushPin As Boolean
    Private clrPanelA As Color = Color.Transparent
    Private clrPanelB As Color = Color.Transparent
    Private clrPanelBorder As Color = Color.Transparent
    Private enmPanelGradient As eGradientType = eGradientType.None
    Private clrTextBoxA As Color = Color.Transparent
    Private clrTextBoxB As Color = Color.Transparent
    Private clrTextBoxBorder As Color = Color.Transparent
    Private enmTextBoxGradient As eGradientType = eGradientType.None
    Private blnBackgroundImage As Boolean
    Private blnBackgroundImageLayout As Boolean
    Private blnBorderStyle As Boolean

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or _
                 ControlStyles.SupportsTransparentBackColor, True)
        ps_SetPadding()
    End Sub

#Region "Properties"

    <Category("FMerge_Custom"), DefaultValue(True)> _
    Public Property IsOpen() As Boolean
        Get
            Return blnIsOpen
        End Get
        Set(ByVal Value As Boolean)
            ' Always calls one of the two methods, so DropDown is raised even when the value
            ' equals the current state.
            If Value Then OpenDropDown() Else CloseDropDown()
        End Set
    End Property

    ''' <summary>
    ''' Size of the whole control while open, header included in its height.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property PanelSize() As Size
        Get
            Return szPanel
        End Get
        Set(ByVal Value As Size)
            szPanel = Value
            ' While closed the new size is only stored, and OpenDropDown applies it later; e.g.
            ' 300x150 opens to 300x171.
            If blnIsOpen Then Size = New Size(szPanel.Width, HeaderHeight + szPanel.Height)
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property HeaderWidth() As Integer
        Get
            Return intHeaderWidth
        End Get
        Set(ByVal Value As Integer)
            intHeaderWidth = Value
            ' While open the control keeps PanelSize.Width; the header width then only limits
            ' where the header and button are drawn and where clicks count.
            If Not blnIsOpen Then Width = intHeaderWidth
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Margin kept round the panel part for docked controls.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property AutoControlMargin() As Integer
        Get
            Return intAutoControlMargin
        End Get
        Set(ByVal Value As Integer)
            intAutoControlMargin = Value
            ' Padding is recomputed at once, so docked children move without a reopen.
            ps_SetPadding()
        End Set
    End Property

    ''' <summary>
    ''' True makes the button as wide as the header is high instead of GraphicWidth.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property GraphicAutoWidth() As Boolean
        Get
            Return blnGraphicAutoWidth
        End Get
        Set(ByVal Value As Boolean)
            blnGraphicAutoWidth = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property GraphicWidth() As Integer
        Get
            Return intGraphicWidth
        End Get
        Set(ByVal Value As Integer)
            intGraphicWidth = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Picture on the button in place of the drawn arrow.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property GraphicImage() As Image
        Get
            Return imgGraphic
        End Get
        Set(ByVal Value As Image)
            imgGraphic = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property GraphicBorderColor() As Color
        Get
            Return clrGraphicBorder
        End Get
        Set(ByVal Value As Color)
            clrGraphicBorder = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property ButtonShape() As eButtonShape
        Get
            Return enmButtonShape
        End Get
        Set(ByVal Value As eButtonShape)
            enmButtonShape = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property StartUpState() As eStartUpState
        Get
            Return enmStartUpState
        End Get
        Set(ByVal Value As eStartUpState)
            ' Neither resizes nor repaints; OnCreateControl reads it only when the control is
            ' created.
            enmStartUpState = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PushPinState() As ePushPinState
        Get
            Return enmPushPinState
        End Get
        Set(ByVal Value As ePushPinState)
            ' Changes only the pin drawing and click behaviour; it neither opens nor closes the
            ' panel.
            enmPushPinState = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shows the pin at the left of the button; a click on it pins or unpins the panel.
    ''' </summary>
    <Category("FMerge_Custom")> _
    Public Property ShowPushPin() As Boolean
        Get
            Return blnShowPushPin
        End Get
        Set(ByVal Value As Boolean)
            blnShowPushPin = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PanelBackColorA() As Color
        Get
            Return clrPanelA
        End Get
        Set(ByVal Value As Color)
            clrPanelA = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PanelBackColorB() As Color
        Get
            Return clrPanelB
        End Get
        Set(ByVal Value As Color)
            clrPanelB = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PanelBorderColor() As Color
        Get
            Return clrPanelBorder
        End Get
        Set(ByVal Value As Color)
            clrPanelBorder = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PanelGradientType() As eGradientType
        Get
            Return enmPanelGradient
        End Get
        Set(ByVal Value As eGradientType)
            enmPanelGradient = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property TextBoxBackColorA() As Color
        Get
            Return clrTextBoxA
        End Get
        Set(ByVal Value As Color)
            clrTextBoxA = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property TextBoxBackColorB() As Color
        Get
            Return clrTextBoxB
        End Get
        Set(ByVal Value As Color)
            clrTextBoxB = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property TextBoxBorderColor() As Color
        Get
            Return clrTextBoxBorder
        End Get
        Set(ByVal Value As Color)
            clrTextBoxBorder = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property TextBoxGradientType() As eGradientType
        Get
            Return enmTextBoxGradient
        End Get
        Set(ByVal Value As eGradientType)
            enmTextBoxGradient = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The control paints its own surface, so the panel's picture settings are only switches
    ''' here; True draws the outline round the whole control.
    ''' </summary>
    <Category("FMerge_Custom"), DefaultValue(False)> _
    Public Shadows Property BorderStyle() As Boolean
        Get
            Return blnBorderStyle
        End Get
        Set(ByVal Value As Boolean)
            blnBorderStyle = Value
            Invalidate()
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(False), Browsable(False)> _
    Public Shadows Property BackgroundImage() As Boolean
        Get
            Return blnBackgroundImage
        End Get
        Set(ByVal Value As Boolean)
            blnBackgroundImage = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(False), Browsable(False)> _
    Public Shadows Property BackgroundImageLayout() As Boolean
        Get
            Return blnBackgroundImageLayout
        End Get
        Set(ByVal Value As Boolean)
            blnBackgroundImageLayout = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Opens the panel to PanelSize under the header and raises DropDown.
    ''' </summary>
    Public Sub OpenDropDown()
        ' The flag is set before the resize so that any layout or paint caused by the new Size
        ' already sees the open state.
        blnIsOpen = True
        Size = New Size(szPanel.Width, HeaderHeight + szPanel.Height)
        Invalidate()
        RaiseEvent DropDown(Me, True)
    End Sub

    ''' <summary>
    ''' Folds the panel up to its header and raises DropDown.
    ''' </summary>
    Public Sub CloseDropDown()
        blnIsOpen = False
        ' Closed, the control is HeaderWidth wide, whatever PanelSize.Width is.
        Size = New Size(intHeaderWidth, HeaderHeight)
        Invalidate()
        RaiseEvent DropDown(Me, False)
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' In the designer the control keeps the size being edited instead of jumping to the
        ' start-up state.
        If DesignMode Then Exit Sub
        If enmStartUpState = eStartUpState.Expanded Then
            OpenDropDown()
        Else
            CloseDropDown()
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)
        ' Only clicks inside the header count: y below 21 and x left of HeaderWidth; clicks in the
        ' panel part or right of the header do nothing.
        If e.Y >= HeaderHeight OrElse e.X >= intHeaderWidth Then Exit Sub
        ' The pin is tested first, so a click on it toggles pinning and never opens or closes the
        ' panel.
        If blnShowPushPin AndAlso pf_PinRectangle().Contains(e.Location) Then
            PushPinState = If(enmPushPinState = ePushPinState.Pushed, ePushPinState.UnPin, ePushPinState.Pushed)
        ElseIf Not blnIsOpen Then
            OpenDropDown()
        ElseIf enmPushPinState <> ePushPinState.Pushed Then
            CloseDropDown()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Width and height are one less because DrawRectangle also paints the right and bottom
        ' edge pixels; Min keeps the header inside a control narrower than HeaderWidth.
        Dim rectHeader As New Rectangle(0, 0, Math.Min(intHeaderWidth, Width) - 1, HeaderHeight - 1)
        Dim rectButton As Rectangle = pf_ButtonRectangle()
        ' While closed this height works out to 21 - 21 - 1 = -1, which the check below and
        ' ps_Fill both skip.
        Dim rectPanel As New Rectangle(0, HeaderHeight, Width - 1, Height - HeaderHeight - 1)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        If blnIsOpen AndAlso rectPanel.Height > 0 Then
            ps_Fill(e.Graphics, rectPanel, clrPanelA, clrPanelB, clrPanelBorder, enmPanelGradient)
        End If
        ps_Fill(e.Graphics, rectHeader, clrTextBoxA, clrTextBoxB, clrTextBoxBorder, enmTextBoxGradient)
        ' The text box ends where the button starts; with HeaderWidth 200 and a 30-wide button the
        ' text runs from x 3, 167 wide.
        TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(3, 0, rectButton.Left - 3, HeaderHeight), ForeColor, _
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        ps_DrawButton(e.Graphics, rectButton)
        If blnShowPushPin Then ps_DrawPin(e.Graphics, pf_PinRectangle())
        ' The outline uses the button's border colour, not PanelBorderColor.
        If blnBorderStyle Then ControlPaint.DrawBorder(e.Graphics, ClientRectangle, clrGraphicBorder, ButtonBorderStyle.Solid)
    End Sub

    Private Function pf_ButtonRectangle() As Rectangle
        ' Auto width makes the button 21 wide, matching the header height.
        Dim intWidth As Integer = If(blnGraphicAutoWidth, HeaderHeight, intGraphicWidth)
        Dim intRight As Integer = Math.Min(intHeaderWidth, Width)
        ' Example: HeaderWidth 200, Width 200, GraphicWidth 30 gives x 170, y 1, 28x18; with Width
        ' 20 it gives x 0 and width 18, so the button never starts left of the control.
        Return New Rectangle(Math.Max(0, intRight - intWidth), 1, Math.Min(intWidth, intRight) - 2, HeaderHeight - 3)
    End Function

    Private Function pf_PinRectangle() As Rectangle
        Dim rectButton As Rectangle = pf_ButtonRectangle()
        ' An 18x18 square one header height left of the button: with the button at x 170 the pin
        ' sits at x 149.
        Return New Rectangle(rectButton.Left - HeaderHeight, 1, HeaderHeight - 3, HeaderHeight - 3)
    End Function

    ''' <summary>
    ''' None leaves the area unpainted, Solid fills it with the first colour, LeftToRight shades
    ''' from the first colour to the second.
    ''' </summary>
    Private Sub ps_Fill(ByVal g As Graphics, ByVal rect As Rectangle, ByVal clrA As Color, ByVal clrB As Color, _
                        ByVal clrBorder As Color, ByVal enmGradient As eGradientType)
        ' Empty areas are skipped; a LinearGradientBrush cannot be built on a zero-size rectangle.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        Select Case enmGradient
            Case eGradientType.Solid
                Using brs As New SolidBrush(clrA)
                    g.FillRectangle(brs, rect)
                End Using
            Case eGradientType.LeftToRight
                Using brs As New LinearGradientBrush(rect, clrA, clrB, Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(brs, rect)
                End Using
        End Select
        ' A fully transparent colour, the default, draws no border at all.
        If clrBorder.A > 0 Then
            Using pen As New Pen(clrBorder)
                g.DrawRectangle(pen, rect)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The button: its shape outlined in GraphicBorderColor, with GraphicImage or an arrow that
    ''' points down while closed and up while open.
    ''' </summary>
    Private Sub ps_DrawButton(ByVal g As Graphics, ByVal rect As Rectangle)
        Dim intMidX As Integer = rect.Left + rect.Width \ 2
        Dim intMidY As Integer = rect.Top + rect.Height \ 2
        ' Arrow half-width is a quarter of the button's smaller side, at least 2; a 28x18 button
        ' gives 4, so the triangle spans 8 across and 4 high.
        Dim intArrow As Integer = Math.Max(2, Math.Min(rect.Width, rect.Height) \ 4)

        ' The midpoints above are computed first but are harmless on an empty rectangle, since
        ' nothing is drawn past this check.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        Using pen As New Pen(clrGraphicBorder)
            Select Case enmButtonShape
                Case eButtonShape.Circle
                    ' The circle takes the smaller side and is centred, so a wide button still
                    ' gets a round outline.
                    Dim intSide As Integer = Math.Min(rect.Width, rect.Height)
                    g.DrawEllipse(pen, intMidX - intSide \ 2, intMidY - intSide \ 2, intSide - 1, intSide - 1)
                Case eButtonShape.RoundedRectangle
                    Using path As New GraphicsPath
                        ' Corner diameter is at most 8 and shrinks for tiny buttons so the four
                        ' arcs never overlap past the sides.
                        Dim intD As Integer = Math.Min(8, Math.Min(rect.Width, rect.Height))
                        path.AddArc(rect.Left, rect.Top, intD, intD, 180, 90)
                        path.AddArc(rect.Right - intD, rect.Top, intD, intD, 270, 90)
                        path.AddArc(rect.Right - intD, rect.Bottom - intD, intD, intD, 0, 90)
                        path.AddArc(rect.Left, rect.Bottom - intD, intD, intD, 90, 90)
                        path.CloseFigure()
                        g.DrawPath(pen, path)
                    End Using
                Case Else
                    g.DrawRectangle(pen, rect)
            End Select
        End Using
        ' The image is stretched over the whole button and drawn on top of the outline.
        If imgGraphic IsNot Nothing Then
            g.DrawImage(imgGraphic, rect)
        Else
            Using brs As New SolidBrush(ForeColor)
                ' Open, the apex is at the top (points up); closed, the apex is at the bottom.
                If blnIsOpen Then
                    g.FillPolygon(brs, New Point() {New Point(intMidX - intArrow, intMidY + intArrow \ 2), _
                                                    New Point(intMidX + intArrow, intMidY + intArrow \ 2), _
                                                    New Point(intMidX, intMidY - intArrow \ 2)})
                Else
                    g.FillPolygon(brs, New Point() {New Point(intMidX - intArrow, intMidY - intArrow \ 2), _
                                                    New Point(intMidX + intArrow, intMidY - intArrow \ 2), _
                                                    New Point(intMidX, intMidY + intArrow \ 2)})
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The pin stands upright while pushed and lies flat while not.
    ''' </summary>
    Private Sub ps_DrawPin(ByVal g As Graphics, ByVal rect As Rectangle)
        Dim intMidX As Integer = rect.Left + rect.Width \ 2
        Dim intMidY As Integer = rect.Top + rect.Height \ 2

        Using pen As New Pen(ForeColor)
            If enmPushPinState = ePushPinState.Pushed Then
                ' Upright: a 4-wide head on top, a cross bar just below the middle, and the needle
                ' running down to the bottom.
                g.DrawRectangle(pen, intMidX - 2, rect.Top + 2, 4, rect.Height \ 2)
                g.DrawLine(pen, intMidX - 4, intMidY + 1, intMidX + 4, intMidY + 1)
                g.DrawLine(pen, intMidX, intMidY + 1, intMidX, rect.Bottom - 1)
            Else
                ' Flat: the head on the left, a vertical bar at its right end, and the needle
                ' running right to the edge.
                g.DrawRectangle(pen, rect.Left + 2, intMidY - 2, rect.Width \ 2, 4)
                g.DrawLine(pen, rect.Left + 2 + rect.Width \ 2, intMidY - 4, rect.Left + 2 + rect.Width \ 2, intMidY + 4)
                g.DrawLine(pen, rect.Left + 2 + rect.Width \ 2, intMidY, rect.Right - 1, intMidY)
            End If
        End Using
    End Sub

    Private Sub ps_SetPadding()
        ' Top padding is header height plus margin, so docked children start below the header;
        ' e.g. margin 5 gives Padding(5, 26, 5, 5).
        Padding = New Padding(intAutoControlMargin, HeaderHeight + intAutoControlMargin, intAutoControlMargin, intAutoControlMargin)
    End Sub
End Class
