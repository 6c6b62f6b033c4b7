Imports System.ComponentModel
''' <summary>
''' Text box for numbers. Negatives are shown in red brackets after validation and turned back
''' into a leading minus on focus. F2 opens the calculator and Enter moves to the next control.
''' </summary>
Public Class FMerge_NumberBox
    Inherits System.Windows.Forms.TextBox

    Enum intDataType
        [Integer] = 0
        [Decimal] = 1
    End Enum
    ''' <summary>
    ''' Yes is 0, so a new box allows negatives until AllowNegative is set to No.
    ''' </summary>
    Enum intNegative
        Yes = 0
        No = 1
    End Enum

    Private intDecimalPoint As Integer
    Private intData As Integer
    Private intAllowNegative As Integer

    <Category("FMerge_Custom"), DefaultValue(0)> _
    Public Property DecimalPoint() As Integer
        Get
            Return intDecimalPoint
        End Get
        Set(ByVal Value As Integer)
            intDecimalPoint = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(GetType(intDataType), "Integer")> _
    Public Property DataType() As intDataType
        Get
            Return intData
        End Get
        Set(ByVal Value As intDataType)
            intData = Value
        End Set
    End Property

    <Category("FMerge_Custom"), DefaultValue(GetType(intNegative), "Yes")> _
    Public Property AllowNegative() As intNegative
        Get
            Return intAllowNegative
        End Get
        Set(ByVal Value As intNegative)
            intAllowNegative = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty text becomes 0 before formatting. For example, 1234.5 with DecimalPoint 2 gives
    ''' "1,234.50".
    ''' </summary>
    Private Sub FMerge_NumberBox_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Try
            If Text = "" Then Text = 0
            If intData = intDataType.Integer Then
                Text = CDbl(Text).ToString("N0")
            Else
                Text = CDbl(Text).ToString("N" & intDecimalPoint)
                If intDecimalPoint > 5 Then clsExtend.gf_NumBoxFormatNumber(Me, intDecimalPoint, True)
            End If
        Catch ex As Exception
            Text = "0"
        End Try
    End Sub

    Private Sub FMerge_NumberBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Red text marks a value that Validated put in brackets, so "(1,234.50)" becomes
        ' "-1,234.50" and can be edited and parsed again.
        If ForeColor = Color.Red Then
            ForeColor = Color.Black
            If Text.Contains("(") Then
                Text = "-" & Text.Trim.Trim("("c, ")"c)
            End If
        End If
        If Len(Text) > 0 Then SelectAll()
    End Sub

    Private Sub FMerge_NumberBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
            ShowCalculator()
        ElseIf e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Same key rules as the number box with the calculator button: digits only, one point for
    ''' Decimal with at most DecimalPoint places, and a minus only in front when negatives are
    ''' allowed.
    ''' </summary>
    Private Sub FMerge_NumberBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Back) Then Exit Sub
            If Not [ReadOnly] AndAlso Text <> "" AndAlso Text <> "-" AndAlso SelectionLength = 0 Then
                ' Length is measured on the number after conversion through Double, so group
                ' separators do not count.
                Dim str As String = CDbl(Text)
                If str.Length >= MaxLength Then
                    e.Handled = True
                    Exit Sub
                End If
            End If

            If e.KeyChar = "-" Then
                ' A minus is accepted only with the caret at position 0 and no minus already
                ' present.
                If intAllowNegative = intNegative.Yes AndAlso Text.IndexOf("-") < 0 AndAlso SelectionStart = 0 Then Exit Sub
                e.Handled = True
                Exit Sub
            End If
            If intData = intDataType.Decimal AndAlso e.KeyChar = "." Then
                If Text.IndexOf(".") >= 0 AndAlso SelectedText.IndexOf(".") < 0 Then
                    e.Handled = True
                ElseIf Text = "" OrElse SelectionLength = TextLength Then
                    ' A point typed into an empty box becomes "0." with the caret after it.
                    e.Handled = True
                    Text = "0."
                    SelectionStart = 2
                End If
                Exit Sub
            End If
            If Not Char.IsDigit(e.KeyChar) Then
                e.Handled = True
                Exit Sub
            End If
            ' Nothing may be typed in front of a leading minus.
            If Text.IndexOf("-") = 0 AndAlso SelectionStart = 0 AndAlso SelectionLength = 0 Then e.Handled = True
            ' With the caret after the point, digits are refused once DecimalPoint places exist.
            If SelectionLength = 0 AndAlso Text.IndexOf(".") >= 0 AndAlso SelectionStart > Text.IndexOf(".") _
                AndAlso TextLength - (Text.IndexOf(".") + 1) >= intDecimalPoint Then e.Handled = True
        Catch ex As Exception
            Text = "0"
        End Try
    End Sub

    Private Sub FMerge_NumberBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        FormatText()
    End Sub

    ''' <summary>
    ''' Formats the text as the box shows it after editing: group separators, DecimalPoint places
    ''' for Decimal and none for Integer, and a negative as "(1,234.50)" in red. A minus that got
    ''' in while negatives are not allowed, or text that is no number, resets the value to 0.
    ''' </summary>
    Public Sub FormatText()
        Try
            If intAllowNegative = intNegative.No AndAlso Text.Contains("-") Then
                Text = "0"
                Exit Sub
            End If
            If Len(Text) > 0 Then
                Dim dblValue As Double = CDbl(Text)
                If intData = intDataType.Integer Then
                    Text = dblValue.ToString("N0")
                Else
                    Text = dblValue.ToString("N" & intDecimalPoint)
                    If intDecimalPoint > 5 Then clsExtend.gf_NumBoxFormatNumber(Me, intDecimalPoint, True)
                End If
                If Text.IndexOf("-") = 0 Then
                    ForeColor = Color.Red
                    Text = "(" & Text.Substring(1) & ")"
                ElseIf ForeColor = Color.Red Then
                    ForeColor = Color.Black
                End If
            Else
                Text = "0"
            End If
        Catch ex As Exception
            Text = "0"
        End Try
    End Sub

    ''' <summary>
    ''' Opens the calculator below the box, or above it where it does not fit in the form. Only an
    ''' "Equal" close writes the result back, formatted as after editing.
    ''' </summary>
    Private Sub ShowCalculator()
        If [ReadOnly] OrElse Not Enabled Then Exit Sub
        Using frmCal As New frmFmerge_NumberBox
            With frmCal
                If Text = "" Then Text = 0
                .blnCal = False
                .decTotal = CDbl(Text)
                .strPreviosSign = ""
                .txtCalculator.Text = CDbl(Text)
                .txtCalculator.SelectAll()
                .Tag = "Activate"
                .StartPosition = FormStartPosition.Manual
                Dim frmParent As Form = FindForm()
                Dim ptBelow As Point = PointToScreen(New Point(-2, Height))
                If frmParent Is Nothing OrElse ptBelow.Y + .Height < frmParent.Bottom Then
                    .Location = ptBelow
                Else
                    .Location = PointToScreen(New Point(-2, -2 - .Height))
                End If
                .ShowDialog()
                If .Tag = "Equal" Then
                    Text = .decTotal
                    FormatText()
                End If
            End With
        End Using
        Focus()
    End Sub
End Class
