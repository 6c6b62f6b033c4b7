Imports System.Globalization

''' <summary>
''' Number formatting shared by the number boxes and the screens that show rates and percentages.
''' </summary>
Public Class clsExtend

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To show a number as a number box does, with group separators and only the decimals it
    ''' needs: zeros after the second decimal place are dropped, so a rate kept to 13 places,
    ''' "4.2500000000000", shows as "4.25", and 1234.5 as "1,234.50". A value in brackets is taken
    ''' as negative. A value that is not a number comes back as its own text, and DBNull or Nothing as "".
    ''' </summary>
    ''' <param name="objValue">number, or text of a number</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_NumBoxFormatNumber(ByVal objValue As Object) As String
        Dim decValue As Decimal
        Dim strText As String
        Dim intDecimals As Integer

        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
        strText = Trim(objValue.ToString)
        If Not Decimal.TryParse(strText, NumberStyles.Number Or NumberStyles.AllowParentheses, CultureInfo.CurrentCulture, decValue) Then
            Return strText
        End If

        '^ Count the places the value really has, at least two.
        intDecimals = 2
        Do While intDecimals < 28 AndAlso Decimal.Round(decValue, intDecimals) <> decValue
            intDecimals += 1
        Loop
        Return decValue.ToString("N" & intDecimals, CultureInfo.CurrentCulture)
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To format the text of a number box (or any text control) to intDecimalPoint places,
    ''' with group separators. With blnTrimZero the zeros after the second place are then dropped as in
    ''' gf_NumBoxFormatNumber, for boxes kept to many places such as exchange rates. Text that is not a
    ''' number is left as it is.
    ''' </summary>
    ''' <param name="ctlNumber">the control whose Text is formatted</param>
    ''' <param name="intDecimalPoint">decimal places</param>
    ''' <param name="blnTrimZero">drop the zeros after the second place</param>
    ''' ************************************************************************************************
    Public Shared Sub gf_NumBoxFormatNumber(ByVal ctlNumber As Control, ByVal intDecimalPoint As Integer, _
                                            Optional ByVal blnTrimZero As Boolean = False)
        Dim decValue As Decimal
        Dim strText As String

        If ctlNumber Is Nothing Then Exit Sub
        If Not Decimal.TryParse(Trim(ctlNumber.Text), NumberStyles.Number Or NumberStyles.AllowParentheses, CultureInfo.CurrentCulture, decValue) Then
            Exit Sub
        End If
        strText = Decimal.Round(decValue, Math.Max(0, Math.Min(28, intDecimalPoint))).ToString("N" & Math.Max(0, intDecimalPoint), CultureInfo.CurrentCulture)
        If blnTrimZero AndAlso intDecimalPoint > 2 Then strText = gf_NumBoxFormatNumber(strText)
        ctlNumber.Text = strText
    End Sub
End Class
