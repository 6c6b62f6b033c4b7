' Checks the rows of the first table in a DataSet read from a worksheet before import: one
' function checks debit and credit account fields, an amount and, when blnIsEntityWs is True, Rate
' and EquityRate; the other checks main and sub category fields, two amounts and two posting
' flags. Both walk the rows in order and do not stop at the first failure, so one pass reports
' every problem found. Each failure goes to
' pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error with tblErrorLog, a letter tag,
' the one-based row number, a numeric code, an optional detail text and sOriWorksheetName. The two
' functions share no state and may be called in either order; each returns False once any check
' has failed.
Imports FMergeBusiness
Imports System.Data
Imports System.Data.SqlClient
Imports RalviRel
Imports Microsoft.Office.Interop
Imports DrateTix.PBCtrl


Partial Public Class clsBatchCashFlowExtra
    Inherits clsData

    ''' <summary>
    ''' Returns True when every row passes; a DataSet with no tables, or whose first table has no
    ''' rows, returns True with nothing reported. Columns DrAcctCode, DrAcctDesc, CrAcctCode,
    ''' CrAcctDesc and Amount are read on each row that gets far enough, and Rate and EquityRate
    ''' only when blnIsEntityWs is True; a missing column makes DataRow.Item throw, which lands in
    ''' the Catch at the end.
    ''' </summary>
    Private Function pf_ImportTrfExcelValidation(ByRef lExcelDataset As DataSet, ByRef blnIsEntityWs As Boolean, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim i As Integer, blnRtn As Boolean
        Dim lDataTable As DataTable
        Dim lIsValueVbString As String()
        Try
            ' Starts as True and is only ever set to False, so the result says whether any check
            ' on any row failed, not which one.
            pf_ImportTrfExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)

                    If lDataTable.Rows.Count > 0 Then
                        For i = 0 To lDataTable.Rows.Count - 1
                            ' blnRtn is reset for each row and tracks only the two debit fields of
                            ' that row; the function result is kept separately.
                            blnRtn = True

                            'Check Debit Account Code
                            If IsDBStrNull(lDataTable.Rows(i).Item("DrAcctCode")).Length = 0 Then
                                ' The row number is i + 1, so the first data row of the table is
                                ' reported as row 1; code 0 is passed with the field's name as
                                ' detail text for each missing required value.
                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(i + 1), CStr(0), "Debit Account Code", sOriWorksheetName)
                                pf_ImportTrfExcelValidation = False
                                blnRtn = False
                            End If

                            'Check Debit Account Description
                            If IsDBStrNull(lDataTable.Rows(i).Item("DrAcctDesc")).Length = 0 Then
                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(i + 1), CStr(0), "Debit Account Description", sOriWorksheetName)
                                pf_ImportTrfExcelValidation = False
                                blnRtn = False
                            End If


                            ' If either debit field is empty, every remaining check on this row is
                            ' skipped, so a row missing its debit code reports at most two errors
                            ' even if its credit fields and amount are also bad.
                            If blnRtn Then
                                'Check Credit Account Code
                                If IsDBStrNull(lDataTable.Rows(i).Item("CrAcctCode")).Length = 0 Then
                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(i + 1), CStr(0), "Credit Account Code", sOriWorksheetName)
                                    pf_ImportTrfExcelValidation = False
                                End If

                                'Check Credit Account Description
                                If IsDBStrNull(lDataTable.Rows(i).Item("CrAcctDesc")).Length = 0 Then
                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(i + 1), CStr(0), "Credit Account Description", sOriWorksheetName)
                                    pf_ImportTrfExcelValidation = False
                                End If

                                'Check Amount
                                If IsDBStrNull(lDataTable.Rows(i).Item("Amount")) <> "" Then
                                    ' A value IsNumeric rejects gets code 2 and skips the sign and
                                    ' period checks.
                                    If Not IsNumeric(lDataTable.Rows(i).Item("Amount")) Then
                                        Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(2), "", sOriWorksheetName)
                                        pf_ImportTrfExcelValidation = False
                                    Else
                                        ' A negative value is not excluded from the period check
                                        ' below, so "-3.5" is reported with code 10 and also with
                                        ' code 3 for the same cell.
                                        If IsDBNumberNull(lDataTable.Rows(i).Item("Amount")) < 0 Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(10), "", sOriWorksheetName)
                                            pf_ImportTrfExcelValidation = False
                                        End If

                                        ' Any text with a period fails, whatever the digits after
                                        ' it: "12.50" splits into "12" and "50" and is reported
                                        ' with code 3, and so is "12.00", while "1250" stays one
                                        ' piece and passes.
                                        lIsValueVbString = Trim(IsDBStrNull(lDataTable.Rows(i).Item("Amount"))).Split(CType(".", Char))
                                        If lIsValueVbString.Length > 1 Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(3), "", sOriWorksheetName)
                                            pf_ImportTrfExcelValidation = False
                                        End If
                                    End If
                                End If

                                'Check Rate
                                If blnIsEntityWs Then
                                    If IsDBStrNull(lDataTable.Rows(i).Item("Rate")) <> "" Then
                                        If Not IsNumeric(lDataTable.Rows(i).Item("Rate")) Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(2), "", sOriWorksheetName)
                                            pf_ImportTrfExcelValidation = False
                                        Else
                                            'Validate Rate not less than 'Zero (0)'
                                            If IsDBNumberNull(lDataTable.Rows(i).Item("Rate")) < 0 Then
                                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(10), "", sOriWorksheetName)
                                                pf_ImportTrfExcelValidation = False
                                            End If

                                            'Validate Rate is not 'Zero (0)'
                                            If IsDBNumberNull(lDataTable.Rows(i).Item("Rate")) = 0 Then
                                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(12), "", sOriWorksheetName)
                                                pf_ImportTrfExcelValidation = False
                                            End If

                                            'Split of Value
                                            '= Integral and Decimal Part
                                            '= Pass as Array of String
                                            Dim strvalue As String
                                            strvalue = CStr(lDataTable.Rows(i).Item("Rate"))
                                            ' The split works on the trimmed text, so a leading
                                            ' minus sign counts toward the integral length:
                                            ' "-1234567890123.5" gives an integral part of 14
                                            ' characters and is reported with code 14 and detail
                                            ' "13", besides code 10 for being negative.
                                            lIsValueVbString = Split(Trim(CStr(lDataTable.Rows(i).Item("Rate"))), ".")
                                            Dim IsIntOverWrite As Boolean = False
                                            If lIsValueVbString.Length > 0 Then
                                                'Validate Integral Part length not > 13
                                                If lIsValueVbString(0).Length > 13 Then
                                                    IsIntOverWrite = True
                                                End If

                                                If IsIntOverWrite Then
                                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(14), "13", sOriWorksheetName)
                                                    pf_ImportTrfExcelValidation = False
                                                End If

                                                ' The decimal part is only measured when the
                                                ' integral part passed, so one Rate value reports at
                                                ' most one of code 14 or code 15. For
                                                ' "1.12345678901234" the integral part "1" passes
                                                ' and the 14-character decimal part gives code 15.
                                                If Not IsIntOverWrite Then
                                                    If lIsValueVbString.Length = 2 Then
                                                        'Validate Decimal Part length not > 13
                                                        If lIsValueVbString(1).Length > 13 Then
                                                            IsIntOverWrite = True
                                                        End If

                                                        If IsIntOverWrite Then
                                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(15), "13", sOriWorksheetName)
                                                            pf_ImportTrfExcelValidation = False
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' EquityRate runs the same sequence as Rate under letter G,
                                    ' with the same codes and the same 13-character limit on each
                                    ' side of the period; it is checked even when Rate failed.
                                    If IsDBStrNull(lDataTable.Rows(i).Item("EquityRate")) <> "" Then
                                        If Not IsNumeric(lDataTable.Rows(i).Item("EquityRate")) Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(2), "", sOriWorksheetName)
                                            pf_ImportTrfExcelValidation = False
                                        Else
                                            'Validate EquityRate not less than 'Zero (0)'
                                            If IsDBNumberNull(lDataTable.Rows(i).Item("EquityRate")) < 0 Then
                                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(10), "", sOriWorksheetName)
                                                pf_ImportTrfExcelValidation = False
                                            End If

                                            'Validate EquityRate is not 'Zero (0)'
                                            If IsDBNumberNull(lDataTable.Rows(i).Item("EquityRate")) = 0 Then
                                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(12), "", sOriWorksheetName)
                                                pf_ImportTrfExcelValidation = False
                                            End If

                                            'Split of Value
                                            '= Integral and Decimal Part
                                            '= Pass as Array of String
                                            Dim strvalue As String
                                            strvalue = CStr(lDataTable.Rows(i).Item("EquityRate"))
                                            lIsValueVbString = Split(Trim(CStr(lDataTable.Rows(i).Item("EquityRate"))), ".")
                                            Dim IsIntOverWrite As Boolean = False
                                            If lIsValueVbString.Length > 0 Then
                                                'Validate Integral Part length not > 13
                                                If lIsValueVbString(0).Length > 13 Then
                                                    IsIntOverWrite = True
                                                End If

                                                If IsIntOverWrite Then
                                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(14), "13", sOriWorksheetName)
                                                    pf_ImportTrfExcelValidation = False
                                                End If

                                                If Not IsIntOverWrite Then
                                                    If lIsValueVbString.Length = 2 Then
                                                        'Validate Decimal Part length not > 13
                                                        If lIsValueVbString(1).Length > 13 Then
                                                            IsIntOverWrite = True
                                                        End If

                                                        If IsIntOverWrite Then
                                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(15), "13", sOriWorksheetName)
                                                            pf_ImportTrfExcelValidation = False
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any exception ends the loop, so rows after the failing one are not validated; the
            ' message is reported once with row 0 and code 9, and the function returns False
            ' whatever had passed before.
            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(0), CStr(9), ex.Message, sOriWorksheetName)
            pf_ImportTrfExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when every row of the first table passes and reports failures the same way as
    ''' the transfer check, with letters A to H for the eight checked columns. Unlike the transfer
    ''' check, Amount and LocalAmount are not tested for being negative, and there are no rate
    ''' checks.
    ''' </summary>
    Private Function pf_ImportManualExcelValidation(ByRef lExcelDataset As DataSet, ByRef blnIsEntityWs As Boolean, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim i As Integer, blnRtn As Boolean
        Dim lDataTable As DataTable
        Dim lIsValueVbString As String()
        Dim lIsValueVbString1 As String()
        Try
            pf_ImportManualExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)

                    If lDataTable.Rows.Count > 0 Then
                        For i = 0 To lDataTable.Rows.Count - 1
                            ' As in the transfer check, blnRtn covers only the two main category
                            ' fields of this row and gates the rest of it.
                            blnRtn = True

                            'Check Main Category Code
                            If IsDBStrNull(lDataTable.Rows(i).Item("MainCategoryCode")).Length = 0 Then
                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(i + 1), CStr(0), "CF Main Category Code", sOriWorksheetName)
                                pf_ImportManualExcelValidation = False
                                blnRtn = False
                            End If

                            'Check Main Category
                            If IsDBStrNull(lDataTable.Rows(i).Item("MainCategory")).Length = 0 Then
                                Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(i + 1), CStr(0), "CF Main Category", sOriWorksheetName)
                                pf_ImportManualExcelValidation = False
                                blnRtn = False
                            End If


                            ' A row with an empty MainCategoryCode or MainCategory reports only
                            ' those fields; its sub categories, amounts and flags are not
                            ' examined.
                            If blnRtn Then
                                'Check Sub-Category Code
                                If IsDBStrNull(lDataTable.Rows(i).Item("SubCategoryCode")).Length = 0 Then
                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(i + 1), CStr(0), "CF Sub Category Code", sOriWorksheetName)
                                    pf_ImportManualExcelValidation = False
                                End If

                                'Check Sub-Category
                                If IsDBStrNull(lDataTable.Rows(i).Item("SubCategory")).Length = 0 Then
                                    Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(i + 1), CStr(0), "CF Sub Category", sOriWorksheetName)
                                    pf_ImportManualExcelValidation = False
                                End If

                                'Check Amount
                                If IsDBStrNull(lDataTable.Rows(i).Item("Amount")) <> "" Then
                                    If Not IsNumeric(lDataTable.Rows(i).Item("Amount")) Then
                                        Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(2), "", sOriWorksheetName)
                                        pf_ImportManualExcelValidation = False
                                    Else
                                        ' The same period rule as the transfer amount applies:
                                        ' "100.5" is reported with code 3 while "100" passes, and
                                        ' a negative whole number such as "-100" also passes here.
                                        lIsValueVbString = Trim(IsDBStrNull(lDataTable.Rows(i).Item("Amount"))).Split(CType(".", Char))
                                        If lIsValueVbString.Length > 1 Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(3), "", sOriWorksheetName)
                                            pf_ImportManualExcelValidation = False
                                        End If
                                    End If
                                End If

                                'Check Effect to Posting One
                                If IsDBStrNull(lDataTable.Rows(i).Item("EffectPostingOne")) <> "" Then
                                    ' Not applies to the whole comparison, so an empty flag is
                                    ' allowed and a non-empty one must be "y" in either case: "Y"
                                    ' passes, while "yes" or "n" is reported with code 18.
                                    If Not IsDBStrNull(lDataTable.Rows(i).Item("EffectPostingOne")).ToLower = "y" Then
                                        Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(18), "", sOriWorksheetName)
                                        pf_ImportManualExcelValidation = False
                                    End If
                                End If

                                'Check Local Amount
                                If IsDBStrNull(lDataTable.Rows(i).Item("LocalAmount")) <> "" Then
                                    ' LocalAmount follows the Amount rules under letter G: empty
                                    ' passes, non-numeric gives code 2 and any period gives code
                                    ' 3.
                                    If Not IsNumeric(lDataTable.Rows(i).Item("LocalAmount")) Then
                                        Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(2), "", sOriWorksheetName)
                                        pf_ImportManualExcelValidation = False
                                    Else
                                        lIsValueVbString1 = Trim(IsDBStrNull(lDataTable.Rows(i).Item("LocalAmount"))).Split(CType(".", Char))
                                        If lIsValueVbString1.Length > 1 Then
                                            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(3), "", sOriWorksheetName)
                                            pf_ImportManualExcelValidation = False
                                        End If
                                    End If
                                End If

                                'Check Effect to Posting Two
                                If IsDBStrNull(lDataTable.Rows(i).Item("EffectPostingTwo")) <> "" Then
                                    ' EffectPostingTwo follows the EffectPostingOne rule under
                                    ' letter H, accepting only an empty value or "y" in either
                                    ' case.
                                    If Not IsDBStrNull(lDataTable.Rows(i).Item("EffectPostingTwo")).ToLower = "y" Then
                                        Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", CStr(i + 1), CStr(18), "", sOriWorksheetName)
                                        pf_ImportManualExcelValidation = False
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' As in the transfer check, an exception stops validation of the remaining rows and is
            ' reported once with row 0 and code 9.
            Call pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(0), CStr(9), ex.Message, sOriWorksheetName)
            pf_ImportManualExcelValidation = False
        End Try
    End Function

End Class
