' Turns an inner text box (txtNumber) and a calculator button into a numeric entry control.
' KeyPress filters each keystroke by DataType, AllowNegative, DecimalPoint and MaxLength. On
' Validated the text is reformatted with group separators, and a negative is shown red in
' parentheses; GotFocus turns that back into a leading minus for editing. F2 or the button opens a
' dialog seeded with the current value, and its result is written back only when the dialog's Tag
' reads "Equal".
Imports System.ComponentModel
Public Class FMerge_NumberBox_ext
    Enum intDataType
        [Integer] = 0
        [Decimal] = 1
    End Enum
    Enum intNegative
        Yes = 0
        No = 1
    End Enum
    ''' <summary>
    ''' One dialog instance per control is reused on every calculator open, so btnCalculator_Click
    ''' resets its fields before each ShowDialog.
    ''' </summary>
    Dim frmCal As New frmDralanor_NumberBox

    'Properites for Display
    Private intDecimalPoint As Integer
    ''' <summary>
    ''' Holds the DataType enum as an Integer: 0 is integer mode and 1 is decimal mode, and the
    ''' handlers compare against these literals.
    ''' </summary>
    Private intData As Integer
    ''' <summary>
    ''' 0 (Yes) lets a leading minus be typed; 1 (No) rejects it and makes Validated reset any minus
    ''' entry to "0".
    ''' </summary>
    Private intAllowNegative As Integer
    ''' <summary>
    ''' Compared with the length of the CDbl-converted text, which includes any minus and decimal
    ''' point, so "-12.5" counts as 5.
    ''' </summary>
    Private intMaxLength As Integer = 15
    Private intText As Decimal
    Private BackColour As Color = Color.White
    ''' <summary>
    ''' Runs once the handle exists so a designer-set value shows formatted: empty becomes 0, and
    ''' integer mode rounds with "N0", e.g. 1234.6 becomes "1,235".
    ''' </summary>
    Private Sub DralaNor_NumberBox_ext_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        With txtNumber
            If .Text = "" Then .Text = 0
            If intData = 0 Then
                .Text = CDbl(.Text).ToString("N0")
            Else
                .Text = CDbl(.Text).ToString("N" & intDecimalPoint)
                ' Formatting for more than five decimal places is handed on to
                ' gf_NumBoxFormatNumber after the standard "N" format.
                If intDecimalPoint > 5 Then clsExtend.gf_NumBoxFormatNumber(Me, intDecimalPoint, True)
            End If
            .TextAlign = HorizontalAlignment.Right
        End With
    End Sub

    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Public Property DecimalPoint() As Integer
        Get
            Return intDecimalPoint
        End Get

        Set(ByVal Value As Integer)
            intDecimalPoint = Value

        End Set
    End Property

    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Public Property DataType() As intDataType
        Get
            Return intData
        End Get

        Set(ByVal Value As intDataType)
            intData = Value

        End Set
    End Property

    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Public Property AllowNegative() As intNegative
        Get
            Return intAllowNegative
        End Get

        Set(ByVal Value As intNegative)
            intAllowNegative = Value

        End Set
    End Property

    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Public Property MaxLength() As Integer
        Get
            Return intMaxLength
        End Get

        Set(ByVal Value As Integer)
            intMaxLength = Value
        End Set
    End Property

    <Category("DralaNor_Custom"), DefaultValue(GetType(Color), "White")> _
    Public Property TextboxBackColor() As Color
        Get
            Return BackColour
        End Get
        Set(ByVal Value As Color)
            BackColour = Value
            ' Pushed straight to the inner box; Invalidate repaints the design surface when the
            ' colour changes in the designer.
            txtNumber.BackColor = BackColour
            If Me.DesignMode = True Then Me.Invalidate()
        End Set
    End Property


    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Overrides Property Text() As String
        Set(ByVal Value As String)
            ' Resets the colour to black, so a value set from code loses red negative styling
            ' until the next Validated.
            txtNumber.ForeColor = Color.Black
            txtNumber.Text = Value
        End Set
        Get
            Try
                ' A string comparison against "" that is true for any non-empty text.
                If txtNumber.Text > "" Then
                    ' With 1 to 5 places FormatNumber alone is used, e.g. "1234.5" with 2 places
                    ' returns "1,234.50"; zero or more than five places first pass through
                    ' gf_NumBoxFormatNumber.
                    If intDecimalPoint > 0 And intDecimalPoint < 6 Then
                        Return FormatNumber(txtNumber.Text, intDecimalPoint)
                    Else
                        FormatNumber(txtNumber.Text, intDecimalPoint)
                        clsExtend.gf_NumBoxFormatNumber(txtNumber, intDecimalPoint)
                        Return FormatNumber(txtNumber.Text, intDecimalPoint)

                    End If
                Else
                    Return txtNumber.Text
                End If

            Catch ex As Exception
                ' Any conversion failure resets the box to "0" and returns that.
                txtNumber.Text = 0
                Return txtNumber.Text
            End Try
        End Get
    End Property
    Private Sub txtNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumber.GotFocus
        With txtNumber
            ' Red means Validated showed a negative as "(x)"; it is rebuilt as "-x", e.g.
            ' "(1,234.50)" becomes "-1,234.50", so the user edits a plain negative.
            If txtNumber.ForeColor = Color.Red Then
                .ForeColor = Color.Black
                If .Text.Contains("(") Then
                    Dim strNum() As String = Split(Trim(.Text), "(")
                    Dim strNum_1 As String = strNum(1)
                    Dim strNum_2() As String = Split(Trim(strNum_1), ")")
                    .Text = "-" & strNum_2(0)
                End If
            End If
            ' Selecting everything lets the next keystroke replace the whole value.
            If Len(.Text) > 0 Then .SelectAll()
        End With
    End Sub

    Private Sub txtNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNumber.KeyDown
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
            btnCalculator_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter moves focus to the next control by simulating Tab.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.OemPeriod Then
            Dim objArg As New KeyPressEventArgs("."c)
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs before the character is inserted; setting Handled rejects it.
    ''' </summary>
    Private Sub txtNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumber.KeyPress
        With txtNumber
            Try
                ' Backspace removes any selected text first, and later skips every other check
                ' through the jump to I.
                If e.KeyChar = ChrW(Keys.Back) Then
                    .Text = .Text.Remove(.SelectionStart, .SelectionLength)
                End If
                ' "", "-" and "-." are partial entries CDbl cannot convert, so the length limit
                ' applies only to convertible text, e.g. with MaxLength 15 a 15-digit value
                ' refuses further keys.
                If .Text <> "" And .Text <> "-" And .Text <> "-." Then
                    Dim str As String = CDbl(.Text)
                    If str.Length >= intMaxLength AndAlso e.KeyChar <> ChrW(Keys.Back) Then
                        e.Handled = True
                        GoTo I
                    End If
                End If

                If e.KeyChar = ChrW(Keys.Back) Then GoTo I
                If intData = 1 Then 'datatype decimal

                    ' A second point is refused once the text already holds one after its first
                    ' character.
                    If e.KeyChar = "." AndAlso (.Text.IndexOf(".") > 0) Then   'not Allow '.' when have existed '.'
                        e.Handled = True
                        Exit Sub
                    End If
                    If Not Char.IsDigit(e.KeyChar) Then
                        If e.KeyChar = "-" Then
                            ' A minus is accepted only when negatives are allowed, none is present
                            ' yet and the caret is at position 0.
                            If intAllowNegative = intNegative.Yes Then  'Allow Text Box to be negative number
                                If .Text.IndexOf("-") < 0 Then
                                    If .SelectionStart > 0 Then e.Handled = True
                                Else
                                    e.Handled = True
                                End If
                                Exit Sub
                            Else
                                e.Handled = True
                            End If
                        End If
                    End If
                    If Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "." OrElse e.KeyChar = "-" Then 'When Entries is -,Number and Full Stop only.
                        ' A point typed into empty text becomes "0." with the caret after it.
                        If e.KeyChar = "." AndAlso .Text = "" Then
                            e.Handled = True
                            .Text = "0."
                            .SelectionStart = 2
                        End If
                        ' Caps fractional digits when the caret is past the point, e.g.
                        ' DecimalPoint 2, text "3.14", caret at end: 4 - 2 = 2 >= 2, so the key is
                        ' refused.
                        If .Text.IndexOf(".") > 0 AndAlso .SelectionStart >= (.Text.IndexOf(".") + 1) AndAlso .TextLength - (.Text.IndexOf(".") + 1) >= intDecimalPoint Then 'Acoording to DecimalPoint
                            e.Handled = True
                        End If
                        ' Nothing may be inserted in front of a leading minus unless text is
                        ' selected.
                        If .Text.IndexOf("-") = 0 AndAlso .SelectionStart <= .Text.IndexOf("-") AndAlso .SelectionLength = 0 Then e.Handled = True 'not Negative number and position to next to '-'
                    Else
                        e.Handled = True
                    End If

                ElseIf intData = 0 Then
                    ' Integer mode takes only digits plus a minus allowed by the same rule, so a
                    ' point is always refused.
                    If Not Char.IsDigit(e.KeyChar) Then
                        If e.KeyChar = "-" Then
                            If intAllowNegative = intNegative.Yes Then  'Allow Text Box to be negative number
                                If .Text.IndexOf("-") < 0 Then
                                    If .SelectionStart > 0 Then e.Handled = True
                                Else
                                    e.Handled = True
                                End If
                                Exit Sub
                            Else
                                e.Handled = True
                                Exit Sub
                            End If
                        End If
                    End If
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                        Exit Sub
                    End If
                    If .Text.IndexOf("-") = 0 AndAlso .SelectionStart <= .Text.IndexOf("-") AndAlso .SelectionLength = 0 Then e.Handled = True 'not Negative number and position to next to '-'
                End If
' Jump target that ends the checks for backspace and over-length input.
I:
            Catch ex As Exception
                .Text = "0"
            End Try
        End With
    End Sub

    Private Sub txtNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumber.Validated
        With txtNumber
            Try
                ' A minus entry is reset to "0" when negatives are not allowed.
                If intAllowNegative = intNegative.No AndAlso .Text.Contains("-") Then
                    .Text = "0"
                    Exit Sub
                End If
                If Len(.Text) > 0 Then
                    If intData = 0 Then   'datatype integer
                        .Text = CDbl(.Text).ToString("N0")
                    Else ''datatype decimal
                        .Text = CDbl(.Text).ToString("N" & intDecimalPoint)
                        If intDecimalPoint > 5 Then clsExtend.gf_NumBoxFormatNumber(Me, intDecimalPoint, True)
                    End If

                    ' A leading minus is shown as red parentheses, e.g. "-1234.5" with 2 places
                    ' becomes "-1,234.50" and then "(1,234.50)".
                    If .Text.IndexOf("-") = 0 Then
                        .ForeColor = Color.Red
                        Dim strNum() As String = Split(Trim(.Text), "-")
                        .Text = "(" & strNum(1) & ")"
                    End If

                Else
                    ' Empty text becomes "0", so the box never stays blank after leaving it.
                    .Text = "0"
                End If
            Catch ex As Exception
                .Text = "0"
            End Try
        End With
    End Sub

    Private Sub btnCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculator.Click
        Dim intParentHeight As Integer = Me.ParentForm.Height

        With frmCal
            If txtNumber.Text = "" Then txtNumber.Text = 0
            ' Estimated bottom edge of the dialog if opened below the box; when it would pass the
            ' parent form's height, the dialog opens above the box instead.
            Dim intCalHeight As Integer = Me.Location.Y + 19 + .Height

            .blnCal = False
            .decTotal = txtNumber.Text
            .strPreviosSign = ""
            .txtCalculator.Text = CDbl(txtNumber.Text)
            .txtCalculator.SelectAll()
            .Tag = "Activate"
            If intCalHeight < intParentHeight Then
                .Location = txtNumber.PointToScreen(New Point(txtNumber.Location.X - 2, txtNumber.Location.Y + 19))
            Else
                .Location = txtNumber.PointToScreen(New Point(txtNumber.Location.X - 2, txtNumber.Location.Y - 2 - .Height))
            End If
            .ShowDialog()
            ' The value changes only when the dialog set its Tag to "Equal"; Validated then reruns
            ' so the result gets the same formatting and negative display as typed input.
            If .Tag = "Equal" Then
                txtNumber.Text = .decTotal
                txtNumber_Validated(Nothing, Nothing)
            End If
            txtNumber.Focus()
        End With
    End Sub
End Class
