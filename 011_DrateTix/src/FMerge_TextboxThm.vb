' Lays out a caption label and an FMerge_TextBox inside one user control and paints a vertical
' gradient behind them. The constructor docks the label on the left and lets the box fill the
' rest. LabelText sets the caption, while Text, DataType, MaxLength, Multiline and PasswordChar
' read and write the inner box directly. BackColor2 and DecimalPoint are kept in this control's
' own fields, and BackColor2 feeds OnPaintBackground.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
''' <summary>
''' Themed text box: a caption label in front of an FMerge_TextBox on a background shaded from
''' BackColor to BackColor2. The text box properties are passed through to the inner box.
''' </summary>
Public Class FMerge_TextboxThm
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblCaption As New Label
    Friend WithEvents txtValue As New FMerge_TextBox

    Private clrBackColor2 As Color = Color.Empty
    ''' <summary>
    ''' Unlike DataType, this value stays in the field and is not passed to txtValue.
    ''' </summary>
    Private intDecimalPoint As Short

    Public Sub New()
        ' Transparent back-colour support lets BackColor be Color.Transparent. ResizeRedraw
        ' repaints the whole gradient when the height changes, not only the newly exposed strip.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
        lblCaption.AutoSize = True
        ' Transparent so the gradient shows behind the caption.
        lblCaption.BackColor = Color.Transparent
        lblCaption.Dock = DockStyle.Left
        lblCaption.TextAlign = ContentAlignment.MiddleLeft
        txtValue.Dock = DockStyle.Fill
        ' Docking is laid out from the last added control to the first. The label, added after the
        ' box, therefore takes its left strip first, and the Fill box gets what is left; adding
        ' them the other way round would put the box under the label.
        Controls.Add(txtValue)
        Controls.Add(lblCaption)
    End Sub

    <Category("FMerge_Custom")> _
    Public Property LabelText() As String
        Get
            Return lblCaption.Text
        End Get
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property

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
    Public Property DataType() As FMerge_TextBox.intDataType
        Get
            Return txtValue.DataType
        End Get
        Set(ByVal Value As FMerge_TextBox.intDataType)
            txtValue.DataType = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property DecimalPoint() As Short
        Get
            Return intDecimalPoint
        End Get
        Set(ByVal Value As Short)
            intDecimalPoint = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property MaxLength() As Integer
        Get
            Return txtValue.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txtValue.MaxLength = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property Multiline() As Boolean
        Get
            Return txtValue.Multiline
        End Get
        Set(ByVal Value As Boolean)
            txtValue.Multiline = Value
        End Set
    End Property

    <Category("FMerge_Custom")> _
    Public Property PasswordChar() As Char
        Get
            Return txtValue.PasswordChar
        End Get
        Set(ByVal Value As Char)
            txtValue.PasswordChar = Value
        End Set
    End Property

    ''' <summary>
    ''' Browsable puts Text back in the designer. The property reads and writes the inner box, so
    ''' the caption is set through LabelText, not Text.
    ''' </summary>
    <Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return txtValue.Text
        End Get
        Set(ByVal Value As String)
            txtValue.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Shades the background from BackColor at the top to BackColor2 at the bottom. With either
    ''' colour empty the plain background is drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The size checks keep an empty rectangle from reaching the gradient brush.
        If BackColor.IsEmpty OrElse clrBackColor2.IsEmpty OrElse Width = 0 OrElse Height = 0 Then
            MyBase.OnPaintBackground(e)
            Exit Sub
        End If
        Using brBack As New LinearGradientBrush(ClientRectangle, BackColor, clrBackColor2, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brBack, ClientRectangle)
        End Using
    End Sub
End Class
