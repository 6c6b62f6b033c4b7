' Checks the rows of an imported interco elimination worksheet before they are used. It reads the
' first table of the supplied dataset row by row and checks columns A to P in turn. Every failed
' check goes to ps_ImportIntercoEliminationExcelValidation_Error with the column letter, the
' 1-based row index, a numeric message code, detail text and the worksheet name, so the caller's
' error table collects all problems in one pass. Once one check fails for a row, a per-row flag
' stops that row's later column checks, and the function result stays False once any row fails.
' Column P is compulsory only when the caller reports that the adjusting variance code worksheet
' holds data.
Imports FMergeBusiness.clsGeneral
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsReserved
Imports RalviRel.clsDatabaseAccessTools
Imports RalviRel.clsFilesFoldersTools
Imports RalviRel.clsTools
Imports Excel = Microsoft.Office.Interop.Excel
Imports RalviRel.clsTextTools
Imports RalviRel.clsDateTools
Partial Public Class clsAutomationIntercoElimination
    Inherits clsData

#Region "RunMacroInterCoAdditionalValidation"
    ''' <summary>
    ''' Returns True when every row passes, and False when any check fails or an exception is
    ''' raised. The loop does not stop at the first bad row, so tblErrorLog can receive entries for
    ''' many rows. One row can log several entries when they come from checks inside the same column
    ''' block, for example a description with both a leading and a trailing space. An empty dataset
    ''' or an empty first table returns True with nothing logged.
    ''' </summary>
    Private Function pf_ImportIntercoEliminationExcelValidation( _
                     ByRef lExcelDataset As DataSet, _
                     ByRef tblErrorLog As DataTable, _
                     ByRef sOrWorksheetName As String, _
                     ByRef iAdjVarAccWorksheetDataCount As Integer) As Boolean
        'variables
        Dim dt As DataTable
        Dim bErrLoopFlag As Boolean
        Dim lrow As Integer
        Dim sFirstLetter As String
        Dim sThresholdArr() As String
        ' Set to True at the start of each row and cleared by any failed check. Every later column
        ' block tests it first, so a row reports only the errors of the first column block that
        ' fails.
        Dim bLoopRecordFlag As Boolean
        Dim ReversalRemindere As String
        Dim ReversalReminever As String
        Dim AutoReversale1 As String
        Dim AutoReversale2 As String
        Dim AutoReversalv1 As String
        Dim AutoReversalv2 As String
        Try

            ' The result starts as True and each failure below sets it to False. Nothing sets it
            ' back to True, so one bad row makes the whole sheet fail.
            pf_ImportIntercoEliminationExcelValidation = True

            With lExcelDataset
                ' Only Tables(0) is checked; any further tables in the dataset are ignored.
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then

                        'loop until the end of record available in the worksheet
                        For lrow = 0 To dt.Rows.Count - 1

                            'initialize for error log validation purposed
                            bLoopRecordFlag = True

                            'COLUMN A
                            'description validation
                            If IsDBStrNull(dt.Rows(lrow).Item("Description")).Length = 0 Then
                                ' The row passed is the 1-based position in the data table, so the
                                ' first data row (lrow 0) is reported as "1". An empty description
                                ' logs code 0 with the field caption as detail, and clearing the
                                ' flag skips the length and space checks below and all later
                                ' columns.
                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lrow + 1), 0, "Description", sOrWorksheetName, "")
                                pf_ImportIntercoEliminationExcelValidation = False
                                bLoopRecordFlag = False
                            End If


                            If bLoopRecordFlag Then
                                If IsDBStrNull(dt.Rows(lrow).Item("Description")) <> "" Then

                                    ' Maximum 100 characters; code 1 carries the limit as detail.
                                    ' The flag is cleared, but the space checks that follow are in
                                    ' the same block and still run. A 101-character description
                                    ' that starts with a space therefore logs both code 1 and code
                                    ' 4.
                                    If IsDBStrNull(dt.Rows(lrow).Item("Description")).Length > 100 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lrow + 1), 1, "100", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If

                                    If IsDBStrNull(dt.Rows(lrow).Item("Description")).Length > 0 Then
                                        ' The Length > 0 guard keeps Substring(0, 1) from throwing
                                        ' on an empty value. The first and last characters are
                                        ' read from the raw cell's ToString, not from the
                                        ' IsDBStrNull result.
                                        sFirstLetter = dt.Rows(lrow).Item("Description").ToString.Substring(0, 1)

                                        If sFirstLetter = " " Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lrow + 1), 4, "Description", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                        ' The last character is at index Length - 1. For "Sales "
                                        ' the length is 6, so Substring(5, 1) returns the trailing
                                        ' space and code 18 is logged.
                                        sFirstLetter = dt.Rows(lrow).Item("Description").ToString.Substring(dt.Rows(lrow).Item("Description").ToString.Length - 1, 1)

                                        If sFirstLetter = " " Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(lrow + 1), 18, "Description", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Exactly one of SubGroup (B) and Entity (C) must be filled: both
                            ' empty logs code 2 and both filled logs code 3. The two conditions
                            ' exclude each other, so at most one fires, and both cases are
                            ' reported against column B.
                            If bLoopRecordFlag Then
                                'COLUMN B and C
                                'group and entity validation
                                If IsDBStrNull(dt.Rows(lrow).Item("SubGroup")).Length = 0 And IsDBStrNull(dt.Rows(lrow).Item("Entity")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lrow + 1), 2, "group (col B) and entity (col c)", sOrWorksheetName, "group or entity")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If

                                If IsDBStrNull(dt.Rows(lrow).Item("SubGroup")).Length > 0 And IsDBStrNull(dt.Rows(lrow).Item("Entity")).Length > 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(lrow + 1), 3, "group (col B) and entity (col c)", sOrWorksheetName, "group or entity")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If
                            End If

                            ' The same exactly-one rule applies to AggregateGroupCode (D) and
                            ' AggregateEntityCode (E), reported against column D with codes 2 and
                            ' 3.
                            If bLoopRecordFlag Then
                                'COLUMN D and E
                                'aggregate code 1 validation if there is group and entity in column B and C
                                If IsDBStrNull(dt.Rows(lrow).Item("AggregateGroupCode")).Length = 0 And IsDBStrNull(dt.Rows(lrow).Item("AggregateEntityCode")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", CStr(lrow + 1), 2, "aggregate code 1_group (col d) and aggregate code 1_entity (col e)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If
                                If IsDBStrNull(dt.Rows(lrow).Item("AggregateGroupCode")).Length > 0 And IsDBStrNull(dt.Rows(lrow).Item("AggregateEntityCode")).Length > 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", CStr(lrow + 1), 3, "aggregate code 1_group (col d) and aggregate code 1_entity (col e)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If
                            End If

                            ' PercentageElimination is optional. When filled it must be numeric
                            ' (code 5) and lie in the inclusive range 0 to 100, so 0 and 100 pass
                            ' while -1 logs code 6 and 100.5 logs code 7.
                            If bLoopRecordFlag Then
                                'COLUMN F
                                'number validation
                                If IsDBStrNull(dt.Rows(lrow).Item("PercentageElimination")) <> "" Then
                                    ' IsNumeric is applied to the raw cell object. IsDBNumberNull
                                    ' is used for the range comparisons only after that test
                                    ' succeeds.
                                    If Not IsNumeric(dt.Rows(lrow).Item("PercentageElimination")) Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "F", CStr(lrow + 1), 5, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    Else
                                        'range of percentage validation
                                        If IsDBNumberNull(dt.Rows(lrow).Item("PercentageElimination")) < 0 Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "F", CStr(lrow + 1), 6, "", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        ElseIf IsDBNumberNull(dt.Rows(lrow).Item("PercentageElimination")) > 100 Then
                                            ' This is the only check that passes
                                            ' "InvalidPercentage" as detail text.
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "F", CStr(lrow + 1), 7, "InvalidPercentage", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If
                                    End If

                                End If
                            End If

                            ' SegmentAllocation (G) is compulsory; an empty value logs code 0 with
                            ' the field caption as detail.
                            If bLoopRecordFlag Then
                                'COLUMN G
                                'compulsory validation
                                If IsDBStrNull(dt.Rows(lrow).Item("SegmentAllocation")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "G", CStr(lrow + 1), 0, "Segment allocation", sOrWorksheetName, "")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If
                            End If

                            ' Column H accepts only blank or y. Because of ToLower, "Y" passes as
                            ' well, while any other text such as "yes" or "n" logs code 9.
                            If bLoopRecordFlag Then
                                'COLUMN H
                                'range of value validation
                                If IsDBStrNull(dt.Rows(lrow).Item("RevenueEntitySegment")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("RevenueEntitySegment")).ToLower <> "y" Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "H", CStr(lrow + 1), 9, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                            ' AggregateCode2 (I) is compulsory and limited to 100 characters. Both
                            ' tests sit in the same block, so when the value is empty the length
                            ' test is skipped by its own non-empty check, not by the flag, and
                            ' only the code 0 entry is logged.
                            If bLoopRecordFlag Then
                                'COLUMN I
                                'aggregate validation
                                If IsDBStrNull(dt.Rows(lrow).Item("AggregateCode2")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "I", CStr(lrow + 1), 0, "Aggregate code 2", sOrWorksheetName, "")
                                    pf_ImportIntercoEliminationExcelValidation = False
                                    bLoopRecordFlag = False
                                End If
                                If IsDBStrNull(dt.Rows(lrow).Item("AggregateCode2")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("AggregateCode2")).Length > 100 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "I", CStr(lrow + 1), 1, "100", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                            ' Threshold (J) is optional. When filled it must be numeric (code 5),
                            ' not negative (code 6) and a whole number (code 8).
                            If bLoopRecordFlag Then
                                'COLUMN J
                                'number validation
                                If IsDBStrNull(dt.Rows(lrow).Item("Threshold")) <> "" Then
                                    If Not IsNumeric(dt.Rows(lrow).Item("Threshold")) Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "J", CStr(lrow + 1), 5, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    Else
                                        'negative value validation
                                        If IsDBNumberNull(dt.Rows(lrow).Item("Threshold")) < 0 Then
                                            ' The negative and decimal tests are in the same
                                            ' branch, so "-2.5" logs both code 6 and code 8.
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "J", CStr(lrow + 1), 6, "", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                        'decimal place validation
                                        sThresholdArr = Trim(IsDBStrNull(dt.Rows(lrow).Item("Threshold"))).Split("."c)
                                        ' The whole-number test works on the trimmed text, not the
                                        ' numeric value. Splitting on a period gives more than one
                                        ' part whenever the text contains a period, so "250"
                                        ' passes while "250.0" and "250.75" both log code 8.
                                        If sThresholdArr.Length > 1 Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "J", CStr(lrow + 1), 8, "", sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If
                                    End If
                                End If
                            End If

                            ' InterIntraSegment (K) follows the same blank-or-y rule as column H.
                            If bLoopRecordFlag Then
                                'COLUMN K
                                'range of value validation
                                If IsDBStrNull(dt.Rows(lrow).Item("InterIntraSegment")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("InterIntraSegment")).ToLower <> "y" Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "K", CStr(lrow + 1), 9, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                            ' ReversalReminder (L) follows the same rule. K and L are never
                            ' checked against each other, so both may be y on one row.
                            If bLoopRecordFlag Then
                                'COLUMN L
                                'range of value validation
                                If IsDBStrNull(dt.Rows(lrow).Item("ReversalReminder")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("ReversalReminder")).ToLower <> "y" Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "L", CStr(lrow + 1), 9, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                            ' AutoReversal1 (M) must be blank or y, and when it is y it may not be
                            ' combined with a filled K or L. Reaching this block means K and L
                            ' already passed their own checks, so any non-blank value there can
                            ' only be y. Both conflicts can be logged for the same row, each under
                            ' code 10 with its own message.
                            If bLoopRecordFlag Then
                                'COLUMN M
                                'range of value validation
                                If IsDBStrNull(dt.Rows(lrow).Item("AutoReversal1")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("AutoReversal1")).ToLower <> "y" Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "M", CStr(lrow + 1), 9, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    Else

                                        'validation for same error reporting at one field/row from column K until column N
                                        If IsDBStrNull(dt.Rows(lrow).Item("InterIntraSegment")) <> "" Then

                                            ' For code 10 the full sentence is passed as the
                                            ' detail argument instead of a field caption.
                                            ReversalRemindere = "You are not allowed to defined yes on auto reversal 1 due to you already defined yes on Inter/Intra Segment"

                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "M", CStr(lrow + 1), 10, ReversalRemindere, sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                        'validation for same error reporting at one field/row from column K until column N
                                        If IsDBStrNull(dt.Rows(lrow).Item("ReversalReminder")) <> "" Then

                                            ReversalReminever = "You are not allowed to defined yes on auto reversal 1 due to you already defined yes on Reversal Reminder"

                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "M", CStr(lrow + 1), 10, ReversalReminever, sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                    End If
                                End If
                            End If

                            ' AutoReversal2 (N) must be blank or y, and when it is y it conflicts
                            ' with a filled K, L or M, each conflict logged separately. Together
                            ' with the column M rules, at most one of M and N may be y on a row,
                            ' and neither may be combined with K or L.
                            If bLoopRecordFlag Then
                                'COLUMN N
                                'range of value validation
                                If IsDBStrNull(dt.Rows(lrow).Item("AutoReversal2")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("AutoReversal2")).ToLower <> "y" Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "N", CStr(lrow + 1), 9, "", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    Else

                                        'validation for same error reporting at one field/row from column K until column N
                                        If IsDBStrNull(dt.Rows(lrow).Item("InterIntraSegment")) <> "" Then

                                            AutoReversale2 = "You are not allowed to defined yes on auto reversal 2 due to you already defined yes on Inter/Intra Segment"

                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "N", CStr(lrow + 1), 10, AutoReversale2, sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                        'validation for same error reporting at one field/row from column K until column N
                                        If IsDBStrNull(dt.Rows(lrow).Item("ReversalReminder")) <> "" Then

                                            AutoReversalv2 = "You are not allowed to defined yes on auto reversal 2 due to you already defined yes on Reversal Reminder"

                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "N", CStr(lrow + 1), 10, AutoReversalv2, sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                        'validation for same error reporting at one field/row from column K until column N
                                        If IsDBStrNull(dt.Rows(lrow).Item("AutoReversal1")) <> "" Then

                                            ' If M is y at this point, K and L must be blank,
                                            ' because a conflict in the M block would have cleared
                                            ' the flag and skipped this block.
                                            AutoReversale1 = "You are not allowed to defined yes on auto reversal 2 due to you already defined yes on Auto Reversal 1"

                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "N", CStr(lrow + 1), 10, AutoReversale1, sOrWorksheetName, "")
                                            pf_ImportIntercoEliminationExcelValidation = False
                                            bLoopRecordFlag = False
                                        End If

                                    End If
                                End If
                            End If

                            ' Remarks (O) is optional and limited to 500 characters. It is
                            ' reported with code 1 and the limit as detail, as for columns A and
                            ' I.
                            If bLoopRecordFlag Then
                                'COLUMN O
                                'character validation
                                If IsDBStrNull(dt.Rows(lrow).Item("Remarks")) <> "" Then
                                    If IsDBStrNull(dt.Rows(lrow).Item("Remarks")).Length > 500 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "O", CStr(lrow + 1), 1, "500", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                            If bLoopRecordFlag Then
                                ' Any non-zero count from the caller, including a negative one,
                                ' makes SegmentAllocationAdjVarCode (P) compulsory. A count of
                                ' zero leaves column P unchecked.
                                If iAdjVarAccWorksheetDataCount <> 0 Then
                                    'COLUMN P
                                    'validation for segment allocation if adjusting variance code worksheet is filled
                                    If IsDBStrNull(dt.Rows(lrow).Item("SegmentAllocationAdjVarCode")).Length = 0 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "P", CStr(lrow + 1), 0, "Segment allocation for adjusting variance code", sOrWorksheetName, "")
                                        pf_ImportIntercoEliminationExcelValidation = False
                                        bLoopRecordFlag = False
                                    End If
                                End If
                            End If

                        Next

                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception ends checking with False, for example DataRow.Item throwing
            ' ArgumentException when an expected column name is absent from the table. Entries
            ' already logged stay in tblErrorLog, but no entry is added for the exception itself.
            pf_ImportIntercoEliminationExcelValidation = False
        End Try
    End Function

#End Region

End Class
