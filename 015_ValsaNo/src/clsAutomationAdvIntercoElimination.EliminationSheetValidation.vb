' Checks each row of the first table in an imported elimination worksheet against fixed column
' rules and records every failure in an error table. The rows are walked in order and the columns
' are tested in a fixed sequence from A to R. A per-row flag skips later column groups once one
' group fails, while the function's result stays False after any failure so that every row is
' still checked. Each failure goes to ps_ImportAdvIntercoEliminationExcelValidation_Error with the
' column letter, a one-based row number, a numeric code and the worksheet name. Column R is
' required only when the caller passes a nonzero adjusting variance row count.
Partial Public Class clsAutomationAdvIntercoElimination
    Inherits FMergeBusiness.clsData

#Region "Private Operation"
    ''' <summary>
    ''' Returns True only when every row passes. The caller should read tblErrorLog for the details
    ''' of each failed rule. No ByRef argument is reassigned here; the dataset is only read, and the
    ''' log is only passed on to the error helper. iAdjVarAccWorksheetDataCount acts purely as a
    ''' zero or nonzero switch for the final column R rule.
    ''' </summary>
    Private Function pf_ImportAdvIntercoEliminationExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef iAdjVarAccWorksheetDataCount As Integer) As Boolean
        Try
            ' Starts optimistic so that a dataset with no tables, or a first table with no rows,
            ' returns True without logging anything. Every failure below sets the result to False
            ' and never back to True.
            pf_ImportAdvIntercoEliminationExcelValidation = True
            With lExcelDataset
                ' Only Tables(0) is validated. Any further tables in the dataset are ignored by
                ' this function.
                If (.Tables.Count > 0) Then
                    With .Tables(0)
                        ' Columns are read by name, such as "Description" and "SubGroup", rather
                        ' than by position. The letters passed to the error helper are fixed
                        ' labels and are not looked up from the table.
                        If (.Rows.Count > 0) Then
                            Dim x As Integer
                            Dim sChar As String
                            Dim lboolValid As Boolean
                            ' x is zero-based, so each error call passes x + 1. The first data row
                            ' is therefore reported as row 1.
                            For x = 0 To .Rows.Count - 1
                                ' Reset for each row. Once a check clears it, every later "If
                                ' (lboolValid = True)" block is skipped for that row, so a row
                                ' shows its first failing group and not a cascade of follow-on
                                ' errors.
                                lboolValid = True
                                'Description
                                If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Description")).Length = 0) Then
                                    ' Code 0 is used in this function for each required column
                                    ' that is empty (A, B, E, H and R). The text argument names
                                    ' the column for the message.
                                    ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", x + 1, 0, "Description", sOrWorksheetName)
                                    pf_ImportAdvIntercoEliminationExcelValidation = False
                                    lboolValid = False
                                End If
                                ' The length, leading-space and trailing-space checks run only
                                ' when the description is present. These three checks do not gate
                                ' one another, so one row can log several Description errors.
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Description")) <> "") Then
                                        ' A description of 96 characters or more is logged with
                                        ' code 1, and the limit "95" is passed as text. The
                                        ' remarks columns M and Q reuse code 1 with "500".
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Description")).Length > 95) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", x + 1, 1, "95", sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If

                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Description")).Length > 0) Then
                                            ' The Length > 0 guard above keeps Substring(0, 1) in
                                            ' range. For example, " Sales" yields " " and is
                                            ' logged with code 4.
                                            sChar = .Rows(x).Item("Description").ToString.Substring(0, 1)
                                            If (sChar = " ") Then
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", x + 1, 4, "Description", sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If

                                            ' This takes the last character: for "Sales " it is
                                            ' index 5, a space, so code 18 is logged. For a
                                            ' one-character description, the first and last
                                            ' character are the same one, so " " triggers both
                                            ' code 4 and code 18.
                                            sChar = .Rows(x).Item("Description").ToString.Substring(.Rows(x).Item("Description").ToString.Length - 1, 1)
                                            If (sChar = " ") Then
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", x + 1, 18, "Description", sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Sub Group
                                If (lboolValid = True) Then
                                    ' The column is read as "SubGroup" but is labelled "Group" in
                                    ' the error message.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("SubGroup")).Length = 0) Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", x + 1, 0, "Group", sOrWorksheetName)
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        lboolValid = False
                                    End If
                                End If

                                'Aggregate Code 1
                                If (lboolValid = True) Then

                                    ' Exactly one of the two aggregate codes in C and D must be
                                    ' filled. If both are empty, code 2 is logged here; if both
                                    ' are filled, code 3 is logged below. Both messages are
                                    ' reported under column C. Because "And" evaluates both sides,
                                    ' each field is always read.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("AggregateGroupCode")).Length = 0 And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("AggregateEntityCode")).Length = 0) Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", x + 1, 2, "aggregate code 1_group (col c) and aggregate code 1_entity (col d)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        lboolValid = False
                                    End If
                                    ' Only one of this check and the one above can be true for a
                                    ' given row, so a row never gets both code 2 and code 3.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("AggregateGroupCode")).Length <> 0 And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("AggregateEntityCode")).Length <> 0) Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", x + 1, 3, "aggregate code 1_group (col c) and aggregate code 1_entity (col d)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        lboolValid = False
                                    End If
                                End If

                                'Segment Allocation 
                                If (lboolValid = True) Then
                                    ' Segment allocation in column E is required. Nothing here
                                    ' checks its value beyond being non-empty.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("SegmentAllocation")).Length = 0) Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", x + 1, 0, "Segment allocation", sOrWorksheetName)
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        lboolValid = False
                                    End If
                                End If

                                'REV - Revenue Eliminated (With Entity) Reminder
                                If (lboolValid = True) Then
                                    ' The flag columns F, I, J, K, L, N, O and P all follow one
                                    ' pattern. Empty means not set, the case-insensitive "y" or
                                    ' "Y" means set, and any other text is logged with code 9.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevenueEntitySegment")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevenueEntitySegment")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "F", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If
                                    End If
                                End If

                                'Thershold 
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Threshold")) <> "") Then
                                        ' A threshold in column G is optional. When given, it must
                                        ' pass IsNumeric, otherwise code 5 is logged and the
                                        ' negative and decimal checks are skipped.
                                        If (Not IsNumeric(.Rows(x).Item("Threshold"))) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "G", x + 1, 5, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        Else
                                            ' A negative numeric threshold is logged with code 6.
                                            ' The decimal-point test below still runs in the same
                                            ' branch, so "-1.5" logs both code 6 and code 8.
                                            If (FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(x).Item("Threshold")) < 0) Then
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "G", x + 1, 6, , sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If

                                            Dim strThreshold() As String
                                            ' Splitting the trimmed text on "." finds values with
                                            ' a fractional part. "250" gives one piece and passes;
                                            ' "12.5" gives {"12", "5"}, a length of 2, so code 8
                                            ' is logged. Even "12.0" fails, because the check
                                            ' looks at the text and not the numeric value.
                                            strThreshold = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("Threshold"))).Split(".")
                                            If (strThreshold.Length > 1) Then
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "G", x + 1, 8, , sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Tax Rate Category
                                If (lboolValid = True) Then
                                    ' Tax rate category in column H is required, like columns A, B
                                    ' and E. Nothing here checks its value beyond being non-empty.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("TaxRateCategory")).Length = 0) Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "H", x + 1, 0, "Tax rate category", sOrWorksheetName)
                                        pf_ImportAdvIntercoEliminationExcelValidation = False
                                        lboolValid = False
                                    End If
                                End If

                                'Rev Inter/Intra Segment
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevInterIntraSegment")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevInterIntraSegment")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "I", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If
                                    End If
                                End If

                                'Reversal Reminder
                                If (lboolValid = True) Then
                                    ' Column J follows the same "y"-or-empty rule. Passing it lets
                                    ' the auto-reversal checks below treat any non-empty value in
                                    ' J as a yes.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevReversalReminder")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevReversalReminder")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "J", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If
                                    End If
                                End If

                                'Auto Reversal 1
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevAutoReversal1")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevAutoReversal1")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "K", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        Else
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevInterIntraSegment")) <> "") Then
                                                Dim strrevautorev1 As String = "You are not allowed to defined yes on rev - auto reversal 1 due to you already defined yes on rev - Inter/Intra Segment"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "K", x + 1, 10, strrevautorev1, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevReversalReminder")) <> "") Then
                                                Dim strrevautorev1 As String = "You are not allowed to defined yes on rev - auto reversal 1 due to you already defined yes on rev - Reversal Reminder"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "K", x + 1, 10, strrevautorev1, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If

                                    End If
                                End If

                                'Auto Reversal 2
                                If (lboolValid = True) Then
                                    ' Column L is exclusive with I, J and K in the same way. Each
                                    ' conflict is tested on its own, so a row with all four flags
                                    ' set to "y" logs three code 10 entries under L.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevAutoReversal2")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevAutoReversal2")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "L", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        Else
                                            ' Columns I, J and K all passed their own checks
                                            ' earlier in this row, so each non-empty value tested
                                            ' here is a "y".
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevInterIntraSegment")) <> "") Then
                                                Dim strrevautorev2 As String = "You are not allowed to defined yes on rev - auto reversal 2 due to you already defined yes on rev - Inter/Intra Segment"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "L", x + 1, 10, strrevautorev2, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevReversalReminder")) <> "") Then
                                                Dim strrevautorev2 As String = "You are not allowed to defined yes on rev - auto reversal 2 due to you already defined yes on rev - Reversal Reminder"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "L", x + 1, 10, strrevautorev2, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevAutoReversal1")) <> "") Then
                                                Dim strrevautorev2 As String = "You are not allowed to defined yes on rev - auto reversal 2 due to you already defined yes on rev - Auto Reversal 1"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "L", x + 1, 10, strrevautorev2, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If

                                    End If
                                End If

                                'Rev - Remarks
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevenueRemarks")) <> "") Then
                                        ' Column M is optional free text. Only text longer than
                                        ' 500 characters is rejected, with the limit passed as
                                        ' "500" to code 1.
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("RevenueRemarks")).Length > 500) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "M", x + 1, 1, "500", sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False

                                        End If
                                    End If
                                End If

                                'UP - Reversal Reminder
                                If (lboolValid = True) Then
                                    ' Column N is the UP reversal reminder and follows the same
                                    ' "y"-or-empty rule. Once it passes, a non-empty value counts
                                    ' as "y" for columns O and P below.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPReversalReminder")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPReversalReminder")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "N", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If
                                    End If
                                End If

                                'UP Auto Reversal 1
                                If (lboolValid = True) Then
                                    ' Column O may be "y" only when N is not set. The UP group has
                                    ' no equivalent of the revenue Inter/Intra Segment column, so
                                    ' only N is checked for a conflict.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPAutoReversal1")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPAutoReversal1")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "O", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False

                                        Else
                                            ' Rows that reach here have already passed column N's
                                            ' own check, so a non-empty column N means "y". The
                                            ' conflict is then logged with code 10.
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPReversalReminder")) <> "") Then
                                                Dim strupautorev1 As String = "You are not allowed to defined yes on up - auto reversal 1 due to you already defined yes on up - Reversal Reminder"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "O", x + 1, 10, strupautorev1, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If
                                    End If
                                End If

                                'UP Auto Reversal 2
                                If (lboolValid = True) Then
                                    ' Column P conflicts with both N and O. As with column L, each
                                    ' conflict is a separate If, so a row with N, O and P all set
                                    ' logs two code 10 entries under P.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPAutoReversal2")) <> "") Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPAutoReversal2")).ToLower <> "y") Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "P", x + 1, 9, , sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False

                                        Else
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPReversalReminder")) <> "") Then
                                                Dim strupautorev2 As String = "You are not allowed to defined yes on up - auto reversal 2 due to you already defined yes on up - Reversal Reminder"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "P", x + 1, 10, strupautorev2, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                            ' Column O passed its own check earlier in this row,
                                            ' so a non-empty O here is a "y" that clashes with P.
                                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UPAutoReversal1")) <> "") Then
                                                Dim strupautorev2 As String = "You are not allowed to defined yes on up - auto reversal 2 due to you already defined yes on up - Auto Reversal 1"
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "P", x + 1, 10, strupautorev2, sOrWorksheetName)
                                                pf_ImportAdvIntercoEliminationExcelValidation = False
                                                lboolValid = False
                                            End If
                                        End If
                                    End If
                                End If

                                'UP - Remarks
                                If (lboolValid = True) Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UnrealProfRemarks")) <> "") Then
                                        ' Column Q uses the same 500-character limit and code 1 as
                                        ' column M.
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("UnrealProfRemarks")).Length > 500) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "Q", x + 1, 1, "500", sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False

                                        End If
                                    End If
                                End If

                                If (lboolValid = True) Then
                                    ' Column R is required only when the caller reports a nonzero
                                    ' adjusting variance count. With a count of 0, an empty or
                                    ' missing value in R is never checked here.
                                    If (iAdjVarAccWorksheetDataCount <> 0) Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(x).Item("SegmentAllocationAdjVarCode")).Length = 0) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "R", x + 1, 0, "Segment allocation for adjusting variance code", sOrWorksheetName)
                                            pf_ImportAdvIntercoEliminationExcelValidation = False
                                            lboolValid = False
                                        End If
                                    End If
                                End If

                            Next
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing column name in Rows(x).Item, ends the whole run
            ' with False. Errors already logged for earlier rows stay in tblErrorLog, but the
            ' failing row gets no entry of its own.
            pf_ImportAdvIntercoEliminationExcelValidation = False
        End Try
    End Function
#End Region

End Class
