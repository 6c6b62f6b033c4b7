' Validates the rows of an imported spreadsheet, read as the first table of a DataSet, for four
' kinds of template setup: general, budget, segment and NTFS. Each kind-specific function walks
' every row. It first runs the shared column A and B check, and only when that passes does it
' check its own required columns. Every failure goes to the caller's error table through
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation, with the column letter, the
' 1-based row number and the sheet name, so one pass can report problems on many rows. Each
' function returns False if it logged any error or hit an exception, and True otherwise, including
' when the DataSet has no tables or no rows.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness
Imports MSExcel = Microsoft.Office.Interop.Excel

Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData

    Private Function pf_ImportDEETempSetupExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As System.Data.DataTable, ByRef sOriWsName As String) As Boolean

        Dim bReturn As Boolean
        Dim i As Integer
        Dim bValidate As Boolean
        Dim sYrQtr() As String

        Try

            ' Starts as success and is cleared by any logged error. It is never set back to True,
            ' so one bad row makes the whole sheet fail, while later rows are still checked and
            ' logged.
            bReturn = True

            'Get the 1st worksheet only
            With lExcelDataset
                ' A DataSet with no tables, or with an empty first table, skips the loop and
                ' returns True with nothing logged.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                ' Per-row gate, reset for each row so that a failure on one row
                                ' does not suppress the checks on the next.
                                bValidate = True

                                'Check Code and Description
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    ' If the code or description is rejected, the remaining
                                    ' columns of this row are not checked, so no follow-on errors
                                    ' pile onto a row whose key already failed.
                                    bReturn = False
                                    bValidate = False
                                End If

                                If bValidate = True Then
                                    ' Columns C, D and E are each checked even if an earlier one
                                    ' failed, so a row missing all three logs three errors.
                                    If Trim(IsDBStrNull(.Rows(i).Item("DataSourceDesc"))).Length = 0 Then
                                        ' The row passed is i + 1, which turns the zero-based
                                        ' DataTable index into a 1-based row number. Message 0
                                        ' with a field label is the form every required-field
                                        ' check in these validators uses.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWsName, 0, "Data Source")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(i).Item("DataFormatDesc"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWsName, 0, "Data Format")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(i).Item("PrimaryRptGrpEntityDesc"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", (i + 1), sOriWsName, 0, "Primary Rpt Grp/Entity")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                    'No Of Yr/Qtr Period and Current Yr/Qtr Data Only
                                    If IsDBStrNull(.Rows(i).Item("NoOfYrQtrPeriod")) <> "" Then

                                        'check is number
                                        If Not IsNumeric(.Rows(i).Item("NoOfYrQtrPeriod")) Then
                                            ' A blank NoOfYrQtrPeriod is allowed and skips all of
                                            ' these checks. A non-numeric value logs 46 and skips
                                            ' the range and decimal checks, which need a number.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", (i + 1), sOriWsName, 46, "")
                                            bReturn = False
                                            bValidate = False
                                        Else

                                            'Check < Zero = invalid
                                            If IsDBNumberNull(.Rows(i).Item("NoOfYrQtrPeriod")) < 0 Then
                                                ' The sign, zero and decimal checks are independent,
                                                ' so one value can log more than one message: "-1.5"
                                                ' logs both 47 and 49, "0" logs 48, and "3" passes.
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", (i + 1), sOriWsName, 47, "")
                                                bReturn = False
                                                bValidate = False
                                            End If

                                            If IsDBNumberNull(.Rows(i).Item("NoOfYrQtrPeriod")) = 0 Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", (i + 1), sOriWsName, 48, "")
                                                bReturn = False
                                                bValidate = False
                                            End If

                                            'If have float .  e.g 1.2 ( not allow )
                                            sYrQtr = Trim(IsDBStrNull(.Rows(i).Item("NoOfYrQtrPeriod"))).Split(".")
                                            ' Splitting the trimmed text on "." gives more than
                                            ' one part whenever the text holds a decimal point.
                                            ' For example, "1.2" splits into "1" and "2" and logs
                                            ' 49.
                                            If sYrQtr.Length > 1 Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", (i + 1), sOriWsName, 49, "")
                                                bReturn = False
                                                bValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Reached with bValidate still True only if every check above
                                ' passed for this row, so an error anywhere in columns A to G
                                ' hides any error in H.
                                If bValidate = True Then

                                    'Current Yr Data Only only y or Y
                                    If IsDBStrNull(.Rows(i).Item("CurrentYrDataOnly")) <> "" Then
                                        ' Any non-blank value other than y or Y, such as "yes" or
                                        ' "N", logs 50. This comparison applies no Trim of its
                                        ' own.
                                        If IsDBStrNull(.Rows(i).Item("CurrentYrDataOnly")).ToLower <> "y" Then
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", (i + 1), sOriWsName, 50, "")
                                            bReturn = False
                                            bValidate = False
                                        End If
                                    End If
                                End If

                                If bValidate = True Then

                                    'Latest On The Left only y or Y
                                    If IsDBStrNull(.Rows(i).Item("LatestOnTheLeft")) <> "" Then
                                        If IsDBStrNull(.Rows(i).Item("LatestOnTheLeft")).ToLower <> "y" Then
                                            ' Uses message 50 with column I, the same message used
                                            ' for column H.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", (i + 1), sOriWsName, 50, "")
                                            bReturn = False
                                            bValidate = False
                                        End If
                                    End If
                                End If

                            Next

                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Any exception ends the loop early. Rows after the failing one are not checked,
            ' errors already written to tblErrorLog stay there, and the function reports failure.
            bReturn = False
        End Try


        Return bReturn
    End Function

    ''' <summary>
    ''' Shared check of columns A (TemptSetupCode) and B (TemptSetupDesc) for one row, used by all
    ''' four sheet validators. Code and description are checked independently, so one call can log
    ''' errors for both columns. Returns False if any rule fails or an exception is raised.
    ''' </summary>
    Private Function pf_ImportDEEFirstTwoColExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef iRowIndex As Integer, ByRef tblErrorLog As System.Data.DataTable, ByRef sOriWsName As String) As Boolean

        Dim bReturn As Boolean
        Dim sCheckChar As String
        Dim sCode As String

        Try

            bReturn = True

            'Get the 1st worksheet only
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Check Code
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupCode"))).Length = 0 Then
                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (iRowIndex + 1), sOriWsName, 0, "DEnE Template Setup Code")
                                bReturn = False
                            End If

                            ' The length and space checks run only for a non-blank code, so an
                            ' empty code logs only the required-field error above.
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupCode"))) <> "" Then
                                ' Length is measured after Trim: "ABCDEFGHI" (9 characters) logs
                                ' message 1 with limit "8", while "ABCDEFGH" passes.
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupCode"))).Length > 8 Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (iRowIndex + 1), sOriWsName, 1, "8")
                                    bReturn = False
                                End If

                                ' The space test uses the untrimmed cell text. Leading or trailing
                                ' spaces, as in " AB12", therefore log message 16 even though the
                                ' trimmed length is within the limit.
                                sCode = .Rows(iRowIndex).Item("TemptSetupCode").ToString
                                If sCode.Contains(" ") Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (iRowIndex + 1), sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                    bReturn = False
                                End If
                            End If

                            'Check Description
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupDesc"))).Length = 0 Then
                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (iRowIndex + 1), sOriWsName, 0, "DEnE Template Setup Description / Worksheet Name")
                                bReturn = False
                            End If

                            ' The checks below run only for a non-blank description. This guard is
                            ' what the Substring calls that follow rely on to have at least one
                            ' character to read.
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupDesc"))) <> "" Then
                                ' 31 is Excel's maximum worksheet name length, and the column's
                                ' label names it as a worksheet name.
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("TemptSetupDesc"))).Length > 31 Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (iRowIndex + 1), sOriWsName, 1, "31")
                                    bReturn = False
                                End If

                                ' Check first characteristics of Description
                                sCheckChar = .Rows(iRowIndex).Item("TemptSetupDesc").ToString.Substring(0, 1)
                                ' Leading and trailing spaces are tested on the untrimmed text and
                                ' logged separately, as 2 and 43, so "  Sales " logs both.
                                If sCheckChar = " " Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (iRowIndex + 1), sOriWsName, 2, "DEnE Template Setup Description / Worksheet Name")
                                    bReturn = False
                                End If
                                sCheckChar = .Rows(iRowIndex).Item("TemptSetupDesc").ToString.Substring(.Rows(iRowIndex).Item("TemptSetupDesc").ToString.Length - 1, 1)
                                If sCheckChar = " " Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (iRowIndex + 1), sOriWsName, 43, "DEnE Template Setup Description / Worksheet Name")
                                    bReturn = False
                                End If
                                ' The special-character test uses the trimmed text. The seven
                                ' characters checked below are those Excel does not allow in a
                                ' worksheet name.
                                sCode = .Rows(iRowIndex).Item("TemptSetupDesc").ToString.Trim

                                'Check special char
                                If sCode.Contains("\") Or sCode.Contains("/") Or sCode.Contains("*") Or sCode.Contains("[") Or _
                                    sCode.Contains("]") Or sCode.Contains(":") Or sCode.Contains("?") Then
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (iRowIndex + 1), sOriWsName, 6, "WorksheetNameSpecialChar")
                                    bReturn = False
                                End If
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Any exception makes the row count as failed, which in turn makes the calling
            ' validator skip that row's remaining columns.
            bReturn = False
        End Try


        Return bReturn
    End Function

    ''' <summary>
    ''' Validates the budget setup sheet. After the shared column A and B check passes, columns C
    ''' (BudgetPlan) and D (BudgetJrActual1) must both be non-blank. Both are checked, so one row
    ''' can log two errors. No checks follow them, so the bValidate updates have no further effect.
    ''' </summary>
    Private Function pf_ImportDEEBudgetExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As System.Data.DataTable, ByRef sOriWsName As String) As Boolean

        Dim bReturn As Boolean
        Dim i As Integer
        Dim bValidate As Boolean

        Try

            bReturn = True

            'Get the 1st worksheet only
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                bValidate = True

                                'Check Code and Description
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    bReturn = False
                                    bValidate = False
                                End If

                                If bValidate = True Then

                                    'Budget Plan
                                    If Trim(IsDBStrNull(.Rows(i).Item("BudgetPlan"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWsName, 0, "Budget Plan")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                    'Jr for Actual Result 1
                                    If Trim(IsDBStrNull(.Rows(i).Item("BudgetJrActual1"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWsName, 0, "Jr for Actual Result 1")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                End If

                            Next

                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' As in the other validators, an exception stops the row loop and returns False, while
            ' errors logged so far stay in tblErrorLog.
            bReturn = False
        End Try


        Return bReturn
    End Function

    ''' <summary>
    ''' Validates the segment setup sheet. After the shared column A and B check passes, column C
    ''' (SegmentType) must be non-blank. The return value and exception handling match the other
    ''' validators.
    ''' </summary>
    Private Function pf_ImportDEESegmentExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As System.Data.DataTable, ByRef sOriWsName As String) As Boolean

        Dim bReturn As Boolean
        Dim i As Integer
        Dim bValidate As Boolean

        Try

            bReturn = True

            'Get the 1st worksheet only
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                bValidate = True

                                'Check Code and Description
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    bReturn = False
                                    bValidate = False
                                End If

                                If bValidate = True Then

                                    'Segment Type
                                    If Trim(IsDBStrNull(.Rows(i).Item("SegmentType"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWsName, 0, "Segment Type")
                                        bReturn = False
                                        bValidate = False
                                    End If

                                End If
                            Next

                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            bReturn = False
        End Try


        Return bReturn
    End Function

    ''' <summary>
    ''' Validates the NTFS setup sheet. After the shared column A and B check passes, columns C
    ''' (Notes_Main_Code) and D (Notes_Main_Description) must be non-blank, and each is logged on
    ''' its own.
    ''' </summary>
    Private Function pf_ImportDEENTFSExcelValidation(ByRef lExcelDataset As System.Data.DataSet, ByRef tblErrorLog As System.Data.DataTable, ByRef sOriWsName As String) As Boolean

        Dim bReturn As Boolean
        Dim i As Integer
        Dim bValidate As Boolean

        Try

            bReturn = True

            'Get the 1st worksheet only
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                bValidate = True

                                'Check Code and Description
                                If Not pf_ImportDEEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    bReturn = False
                                    bValidate = False
                                End If

                                If bValidate = True Then

                                    'NTFS Template Code
                                    If Trim(IsDBStrNull(.Rows(i).Item("Notes_Main_Code"))).Length = 0 Then
                                        ' Unlike the other validators, this branch clears only
                                        ' bReturn. Nothing after it reads bValidate, so the
                                        ' outcome is the same.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (i + 1), sOriWsName, 0, "NTFS Template Code")
                                        bReturn = False
                                    End If

                                    'NTFS Template Description
                                    If Trim(IsDBStrNull(.Rows(i).Item("Notes_Main_Description"))).Length = 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (i + 1), sOriWsName, 0, "NTFS Template Description")
                                        bReturn = False
                                    End If
                                End If
                            Next

                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            bReturn = False
        End Try


        Return bReturn
    End Function

End Class
