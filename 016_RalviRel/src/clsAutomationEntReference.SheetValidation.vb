' Checks worksheets already read into a DataSet before their rows are imported as entity reference
' data, country segments or business segments. A header check compares the first five column
' captions of the first table with fixed texts and renames each matching column to an internal
' name. The country and business segment row checks then read cells by those internal names, so
' country sheets need the header check to run first. Each row check walks the first table, reports
' every failed rule through ps_ImportRefEntityExcelValidation, and returns False if any rule
' failed. A blank key in column A skips the rest of that row, and any exception makes a function
' return False.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsAutomationEntReference : Inherits clsData

    ''' <summary>
    ''' Checks the five header captions of a country sheet and renames each matching column to
    ''' EntityCode, EntityDesc, Code, Description and IsDefault, the names
    ''' pf_ImportCountryExcelValidation reads. Every column is checked even after a mismatch, so all
    ''' matching columns are renamed.
    ''' </summary>
    Private Function gf_ValidateExcelCountryColumnName(ByRef lExcelDataset As DataSet, ByRef blnIsCL As Boolean) As Boolean
        Try
            Dim blnValid As Boolean = True
            With lExcelDataset
                ' With no table there is nothing to check, and the function returns True.
                If .Tables.Count > 0 Then
                    ' If the sheet has fewer than five columns, Columns(n) throws and the Catch
                    ' returns False. Columns already renamed keep their new names.
                    With .Tables(0)

                        ' The caption is lowercased but not trimmed, so "CODE" matches while "
                        ' Code" does not.
                        If (.Columns(0).Caption.ToString.ToLower <> "code") Then
                            blnValid = False
                        Else
                            ' A column is renamed only when its caption matches, so later lookups
                            ' by the internal name fail on a sheet whose header failed.
                            .Columns(0).ColumnName = "EntityCode"
                        End If

                        If (.Columns(1).Caption.ToString.ToLower <> "company name") Then
                            blnValid = False
                        Else
                            .Columns(1).ColumnName = "EntityDesc"
                        End If

                        If (.Columns(2).Caption.ToString.ToLower <> "country code") Then
                            blnValid = False
                        Else
                            .Columns(2).ColumnName = "Code"
                        End If

                        Dim strCountryString As String = ""

                        ' blnIsCL picks which of two header texts column 3 must carry. The same
                        ' flag is passed to pf_ImportCountryExcelValidation so its error label
                        ' names the same heading.
                        If blnIsCL Then
                            strCountryString = "country (customer location segment)"
                        Else
                            strCountryString = "country (assets location segment)"
                        End If

                        If (.Columns(3).Caption.ToString.ToLower <> strCountryString) Then
                            blnValid = False
                        Else
                            .Columns(3).ColumnName = "Description"
                        End If

                        ' The full heading text must match exactly after lowercasing, including
                        ' its punctuation and the bracketed remark.
                        If (.Columns(4).Caption.ToString.ToLower <> "default segment - yes/blank (one default segment per entity)") Then
                            blnValid = False
                        Else
                            .Columns(4).ColumnName = "IsDefault"
                        End If
                    End With
                End If
            End With

            ' True only if all five captions matched.
            Return blnValid

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row of an entity reference sheet. Code is column A, company name B, short name
    ''' C, and the currency fields D to F. Each failure is logged with the column letter, a 1-based
    ''' row number, the sheet name, an integer code and a text. Code 0 with a field label means
    ''' empty, code 1 with a length means too long.
    ''' </summary>
    Private Function pf_ImportRefEntityExcelValidation(ByRef lExcelDataset As DataSet, _
                                   ByRef tblErrorLog As DataTable, _
                                   ByRef sOriWsName As String _
                                  ) As Boolean
        Try
            Dim blnValid As Boolean = True
            Dim blnChkOK As Boolean
            Dim strAlphabet1 As String
            Dim strAlphabet2 As String
            Dim strAlphabet3 As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty table logs nothing and returns True.
                        If .Rows.Count > 0 Then
                            Dim intLoop As Integer
                            For intLoop = 0 To .Rows.Count - 1

                                ' blnChkOK is reset per row. Once column A fails, columns B to F
                                ' of that row are not checked, so one bad code yields only column
                                ' A errors.
                                blnChkOK = True
                                ' A blank or whitespace-only Code gets the empty-field error. The
                                ' block below is then skipped because its trimmed value is empty.
                                If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Code"))).Length = 0 Then
                                    ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 0, "Code")
                                    blnValid = False
                                    blnChkOK = False
                                End If

                                If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Code"))) <> "" Then
                                    ' The limit applies after trimming. For example, "123456789"
                                    ' has 9 characters and fails, while " 12345678 " passes.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Code"))).Length > 8 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 1, "8")
                                        blnValid = False
                                        blnChkOK = False
                                    End If

                                    ' Trim removes outer spaces, so only the first character of
                                    ' the trimmed value is taken here.
                                    strAlphabet1 = Trim(.Rows(intLoop)("Code").ToString).Substring(0, 1)
                                    If strAlphabet1 = " " Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 2, "Code")
                                        blnValid = False
                                        blnChkOK = False
                                    End If

                                    '01-Jul-2010: additional
                                    strAlphabet1 = Trim(.Rows(intLoop)("Code").ToString)
                                    ' Catches spaces inside the code. For example, "12 34" is
                                    ' logged as CodeWithSpace.
                                    If strAlphabet1.Contains(" ") Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 6, "CodeWithSpace")
                                        blnValid = False
                                        blnChkOK = False
                                    End If

                                    ' IsNumeric is the Visual Basic conversion test. For example,
                                    ' "ABC123456" logs both the length error above and
                                    ' NumericValOnly, and the rest of the row is skipped.
                                    If Not IsNumeric(Trim(.Rows(intLoop)("Code").ToString)) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 6, "NumericValOnly")
                                        blnValid = False
                                        blnChkOK = False
                                    End If
                                End If

                                ' Everything below runs only when column A passed every rule.
                                If blnChkOK Then
                                    ' An empty company name is logged, but the row's other columns
                                    ' are still checked.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 0, "Company name")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))) <> "" Then
                                        ' The company name may hold up to 100 characters after
                                        ' trimming.
                                        If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))).Length > 100 Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 1, "100")
                                            blnValid = False
                                            blnChkOK = False
                                        End If
                                        '*** Validate first character each spaces  02/07/2010
                                        strAlphabet2 = Trim(.Rows(intLoop)("Description").ToString).Substring(0, 1)

                                        If strAlphabet2 = " " Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 2, "Company name")
                                            blnValid = False
                                            blnChkOK = False
                                        End If
                                        '*** Validate last character each spaces 
                                        strAlphabet2 = .Rows(intLoop)("Description").ToString().Substring(.Rows(intLoop)("Description").ToString().Length - 1, 1)

                                        ' The last character comes from the untrimmed cell text.
                                        ' For example, "Acme Ltd " ends in a space and is logged
                                        ' with code 43, even though the leading check above works
                                        ' on the trimmed value.
                                        If strAlphabet2 = " " Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 43, "Company name")
                                            blnValid = False
                                            blnChkOK = False
                                        End If

                                        ' Passing False allows spaces, so only the forbidden
                                        ' punctuation checked in gf_ValidateEntityDesc fails a
                                        ' company name.
                                        If Not gf_ValidateEntityDesc(Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))), False) Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 59, "EntityGroupSpecialChar")
                                            blnValid = False
                                            blnChkOK = False
                                        End If
                                    End If

                                    ' The short name is column C and follows the same order of
                                    ' checks as the company name, with a limit of 8.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("ShortDesc"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 0, "Company short name")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("ShortDesc"))) <> "" Then
                                        ' For example, "AcmeCorp1" has 9 characters after trimming
                                        ' and fails.
                                        If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("ShortDesc"))).Length > 8 Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 1, "8")
                                            blnValid = False
                                            blnChkOK = False
                                        End If

                                        '*** Validate first character each spaces  
                                        strAlphabet3 = Trim(.Rows(intLoop)("ShortDesc").ToString).Substring(0, 1)

                                        If strAlphabet3 = " " Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 2, "Company short name")
                                            blnValid = False
                                            blnChkOK = False
                                        End If
                                        '*** Validate last character each spaces  
                                        strAlphabet3 = .Rows(intLoop)("ShortDesc").ToString().Substring(.Rows(intLoop)("ShortDesc").ToString().Length - 1, 1)

                                        ' As with the company name, a trailing space in the raw
                                        ' cell text is logged with code 43.
                                        If strAlphabet3 = " " Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 43, "Company short name")
                                            blnValid = False
                                            blnChkOK = False
                                        End If

                                        ' Passing True also forbids inner spaces. For example,
                                        ' "Acme Co" fails here but would pass as a company name.
                                        If Not gf_ValidateEntityDesc(Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("ShortDesc"))), True) Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 59, "EntityGroupShortDescSpecialChar")
                                            blnValid = False
                                            blnChkOK = False
                                        End If
                                    End If

                                    ' Columns D, E and F are only checked for being non-blank.
                                    ' Their length and content are not checked.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("CurrencyCode"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "D", intLoop + 1, sOriWsName, 0, "Currency code")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Currency"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "E", intLoop + 1, sOriWsName, 0, "Currency")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("WeightedPLCompute"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "F", intLoop + 1, sOriWsName, 0, "Currency conversion method")
                                        blnValid = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' False if any row logged at least one error.
            Return blnValid

        Catch ex As Exception
            ' An exception, such as a missing column name, stops the loop, and rows not yet
            ' reached are never checked.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False if the trimmed text contains any forbidden character. When blnIsShortDesc is
    ''' True, it also returns False for any space. Otherwise it returns True.
    ''' </summary>
    Private Function gf_ValidateEntityDesc(ByRef sDec As String, ByRef blnIsShortDesc As Boolean) As Boolean
        Try
            Dim strDesc As String

            ' The function name is assigned as its result, so an early Exit Function returns the
            ' value set just before it, and True is the default.
            gf_ValidateEntityDesc = True
            strDesc = sDec.Trim

            ' Forbidden characters are the double quote, colon, question mark, pipe, both slashes,
            ' angle brackets, asterisk, braces and percent sign. For example, "A/B Ltd" fails.
            If strDesc.Contains("""") Or strDesc.Contains(":") Or strDesc.Contains("?") Or strDesc.Contains("|") _
                                            Or strDesc.Contains("\") Or strDesc.Contains("/") Or strDesc.Contains(">") Or strDesc.Contains("<") _
                                            Or strDesc.Contains("*") Or strDesc.Contains("{") Or strDesc.Contains("}") Or strDesc.Contains("%") Then
                gf_ValidateEntityDesc = False
                Exit Function
            End If

            ' The space test runs only for short names, after the punctuation test has passed.
            If blnIsShortDesc = True Then
                If strDesc.Contains(" ") Then
                    gf_ValidateEntityDesc = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Any exception counts as invalid text.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row of a business segment sheet. Cells are read by the internal names
    ''' EntityCode, EntityDesc, Code, Description and IsDefault, which map to columns A to E in the
    ''' error log.
    ''' </summary>
    Private Function pf_ImportBizSegExcelValidation(ByRef lExcelDataset As DataSet, _
                                   ByRef tblErrorLog As DataTable, _
                                   ByRef sOriWsName As String _
                                  ) As Boolean
        Try
            Dim blnValid As Boolean = True
            Dim blnChkOK As Boolean

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intLoop As Integer
                            For intLoop = 0 To .Rows.Count - 1
                                blnChkOK = True

                                ' A blank entity code is the only error logged for that row,
                                ' because blnChkOK then skips the other checks.
                                If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("EntityCode"))).Length = 0 Then
                                    ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 0, "Code")
                                    blnValid = False
                                    blnChkOK = False
                                End If

                                ' Columns B to D are only checked for being non-blank.
                                If blnChkOK Then
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("EntityDesc"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 0, "Company name")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Code"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 0, "Industry code")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "D", intLoop + 1, sOriWsName, 0, "Industry description (business segment)")
                                        blnValid = False
                                    End If

                                    ' A blank default flag is allowed. Any other value must trim
                                    ' and lowercase to "yes", so "Yes " passes and "Y" or "No" is
                                    ' logged with code 3 and an empty text.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("IsDefault"))) <> "" Then
                                        If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("IsDefault"))).ToLower() <> "yes" Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "E", intLoop + 1, sOriWsName, 3, "")
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' False if any row failed a rule. The Catch below also returns False, for example when
            ' a named column is absent.
            Return blnValid

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row of a country sheet whose columns were renamed by
    ''' gf_ValidateExcelCountryColumnName. Without that renaming, the first lookup by EntityCode
    ''' throws and the function returns False.
    ''' </summary>
    Private Function pf_ImportCountryExcelValidation(ByRef lExcelDataset As DataSet, _
                               ByRef tblErrorLog As DataTable, _
                               ByRef sOriWsName As String, _
                               ByRef blnIsCL As Boolean _
                              ) As Boolean
        Try
            Dim blnValid As Boolean = True
            Dim blnChkOK As Boolean
            Dim strCountryText As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intLoop As Integer
                            For intLoop = 0 To .Rows.Count - 1
                                ' As in the other row checks, a blank entity code skips the
                                ' remaining columns of the row.
                                blnChkOK = True

                                If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("EntityCode"))).Length = 0 Then
                                    ps_ImportRefEntityExcelValidation(tblErrorLog, "A", intLoop + 1, sOriWsName, 0, "Code")
                                    blnValid = False
                                    blnChkOK = False
                                End If

                                If blnChkOK Then
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("EntityDesc"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", intLoop + 1, sOriWsName, 0, "Company name")
                                        blnValid = False
                                    End If

                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Code"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", intLoop + 1, sOriWsName, 0, "Country code")
                                        blnValid = False
                                    End If

                                    strCountryText = ""
                                    ' The label for an empty column D uses the same segment
                                    ' wording as the header check for the same blnIsCL value,
                                    ' capitalised for display.
                                    If blnIsCL Then
                                        strCountryText = "Country (customer location segment)"
                                    Else
                                        strCountryText = "Country (assets location segment)"
                                    End If

                                    ' Only an empty country description is reported. Its length
                                    ' and characters are not checked.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("Description"))).Length = 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "D", intLoop + 1, sOriWsName, 0, strCountryText)
                                        blnValid = False
                                    End If

                                    ' A blank default flag is allowed, and any other value must
                                    ' trim and lowercase to "yes". There is no check here that an
                                    ' entity has only one default row.
                                    If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("IsDefault"))) <> "" Then
                                        If Trim(clsExtended.IsDBStrNull(.Rows(intLoop)("IsDefault"))).ToLower() <> "yes" Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "E", intLoop + 1, sOriWsName, 3, "")
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' True only if every row passed.
            Return blnValid

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
