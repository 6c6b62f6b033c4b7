' Validates the rows read from an Excel workbook for each kind of template sheet, before the data
' is used. Each private function checks the first table of a DataSet row by row against one
' sheet's column layout. It passes the DataSet, the row index, the column letter, the error log
' table and the worksheet name to shared helper validators in the class. A helper that returns
' False only clears the function's result, so the loop goes on and every row's problems are
' reported in one pass. A DataSet with no tables, or a table with no rows, returns True, and any
' exception makes the function return False.
Imports DrateTix
Imports RalviRel
Imports FMergeBusiness
Imports Microsoft.Office.Interop

Partial Public Class clsMAutomationNTFSTemplateSetup : Inherits FMergeBusiness.clsData

#Region "Excel Import"
    ''' <summary>
    ''' Checks each row of the account sheet. It runs the shared checks on the first four columns
    ''' and on H and I, then checks J and K, the E and F range columns and G locally. Each failure
    ''' is logged through ps_ImportNTFSExcelValidation with the column letter, the row position, the
    ''' sheet name, a numeric code and a field label. In this function, code 0 marks a blank
    ''' required field, 10 a non-numeric range, 21 a range given where it must be blank, 3 a "y" in
    ''' J or K, and 8 values in both J and K.
    ''' </summary>
    Private Function pf_ImportAccountExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        ' Set per row; in this function, clearing it makes the J/K and range checks further down
        ' the same row skip.
        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as success and is only ever set to False, so one failing row makes the whole
            ' result False while later rows are still checked.
            pf_ImportAccountExcelValidation = True
            With lExcelDataset
                ' With no tables, or a first table with no rows, nothing is checked and the
                ' function returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset for every row, so a failure on row 3 does not stop rows 4
                                ' onward from being checked.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportAccountExcelValidation = False

                                'H - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "H", tblErrorLog, sOriWsName) Then pf_ImportAccountExcelValidation = False

                                'I - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "I", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportAccountExcelValidation = False

                                'J - Value checking : Is section account code

                                'K - Value checking : Sabe as section account code
                                If bfound Then
                                    ' Not binds looser than =, so this reads Not (value = ""): it
                                    ' is true when IsDBStrNull returns a non-empty string.
                                    If Not IsDBStrNull(.Rows(lCount).Item("IsSectionAccCode")) = "" Then
                                        ' ToLower makes "Y" and "y" both match. There is no Trim,
                                        ' so " y" with a leading space does not match and falls
                                        ' through to the later checks.
                                        If IsDBStrNull(.Rows(lCount).Item("IsSectionAccCode")).ToLower = "y" Then
                                            ' The row is reported as lCount + 1, the one-based
                                            ' position in the table; lCount = 0 is reported as
                                            ' "1". Clearing bfound afterwards skips every
                                            ' remaining check for this row.
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "J", CStr(lCount + 1), sOriWsName, 3, "Is Section Account Code")
                                            pf_ImportAccountExcelValidation = False
                                            bfound = False
                                        End If
                                    End If

                                End If

                                If bfound Then
                                    ' Same test as for J, applied to SameAsSectionAccCode; it is
                                    ' reached only when J was not "y".
                                    If Not IsDBStrNull(.Rows(lCount).Item("SameAsSectionAccCode")) = "" Then
                                        If IsDBStrNull(.Rows(lCount).Item("SameAsSectionAccCode")).ToLower = "y" Then
                                            ' Code 3 is logged against column K here, and bfound
                                            ' is cleared so the range checks below do not also
                                            ' report this row.
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "K", CStr(lCount + 1), sOriWsName, 3, "Same as section account code")
                                            pf_ImportAccountExcelValidation = False
                                            bfound = False
                                        End If
                                    End If
                                End If

                                'M - Validation : Total of account code based on from & To range
                                'm1 - fx "is section account code" and "same as section account code" cannot be Y at same time
                                If bfound Then
                                    ' This is reached only when neither J nor K is "y", so it
                                    ' catches two other non-blank values. For example, J = "N" and
                                    ' K = "N" logs code 8 against J. A blank in either column
                                    ' passes. Length is tested without Trim, so a single space
                                    ' counts as a value. And does not short-circuit, so both cells
                                    ' are always read.
                                    If Not IsDBStrNull(.Rows(lCount).Item("IsSectionAccCode")).Length = 0 And Not IsDBStrNull(.Rows(lCount).Item("SameAsSectionAccCode")).Length = 0 Then
                                        ' The error is logged once, against J, even though the
                                        ' conflict involves both columns. Clearing bfound skips
                                        ' the range and forward option checks for this row.
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "J", CStr(lCount + 1), sOriWsName, 8, "is section account code or same as section account code")
                                        pf_ImportAccountExcelValidation = False
                                        bfound = False
                                    End If

                                End If

                                If bfound Then
                                    ' A blank K means the row gives its own account range, so both
                                    ' E and F must be present and numeric. These checks log errors
                                    ' but never clear bfound, so E, F and G can all be reported
                                    ' for the same row.
                                    If IsDBStrNull(.Rows(lCount).Item("SameAsSectionAccCode")) = "" Then
                                        ' Trim makes a value of only spaces count as blank, giving
                                        ' code 0.
                                        If Trim(IsDBStrNull(.Rows(lCount).Item("RangeFrom"))).Length = 0 Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(lCount + 1), sOriWsName, 0, "From Range")
                                            pf_ImportAccountExcelValidation = False
                                        End If

                                        If Not IsDBStrNull(.Rows(lCount).Item("RangeFrom")) = "" Then
                                            ' IsNumeric is applied to the raw cell, not to the
                                            ' IsDBStrNull string, and it accepts decimals such as
                                            ' "12.5" as well as whole numbers. With RangeFrom =
                                            ' "A100", code 10 is logged against E.
                                            If Not IsNumeric(.Rows(lCount).Item("RangeFrom")) Then
                                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(lCount + 1), sOriWsName, 10, "From Range")
                                                pf_ImportAccountExcelValidation = False
                                            End If
                                        End If

                                        ' The To range gets the same pair of checks as From,
                                        ' logged against column F. With RangeFrom = "100" and
                                        ' RangeTo blank, only F gets code 0.
                                        If Trim(IsDBStrNull(.Rows(lCount).Item("RangeTo"))).Length = 0 Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", CStr(lCount + 1), sOriWsName, 0, "To Range")
                                            pf_ImportAccountExcelValidation = False
                                        End If

                                        ' The numeric test runs only on a non-empty value, so a
                                        ' blank To range is reported once, with code 0, and not
                                        ' also with code 10.
                                        If Not IsDBStrNull(.Rows(lCount).Item("RangeTo")) = "" Then
                                            If Not IsNumeric(.Rows(lCount).Item("RangeTo")) Then
                                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", CStr(lCount + 1), sOriWsName, 10, "To Range")
                                                pf_ImportAccountExcelValidation = False
                                            End If
                                        End If

                                    End If

                                    ' A non-empty K, which is not "y" and with J blank if the row
                                    ' reached here, means the range comes from elsewhere. Both E
                                    ' and F must then be blank. For example, K = "N" with
                                    ' RangeFrom = "100" logs code 21 on E.
                                    If Not IsDBStrNull(.Rows(lCount).Item("SameAsSectionAccCode")) = "" Then
                                        If Not Trim(IsDBStrNull(.Rows(lCount).Item("RangeFrom"))).Length = 0 Then
                                            ' The test uses Trim, so a cell holding only spaces
                                            ' counts as blank here and is not reported.
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(lCount + 1), sOriWsName, 21, "from range")
                                            pf_ImportAccountExcelValidation = False
                                        End If

                                        If Not Trim(IsDBStrNull(.Rows(lCount).Item("RangeTo"))).Length = 0 Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", CStr(lCount + 1), sOriWsName, 21, "to range")
                                            pf_ImportAccountExcelValidation = False
                                        End If
                                    End If

                                    ' Forward option in G is required on every row that still has
                                    ' bfound set, whichever range branch ran above.
                                    If Trim(IsDBStrNull(.Rows(lCount).Item("ForwardOption"))).Length = 0 Then
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", CStr(lCount + 1), sOriWsName, 0, "Forward Option")
                                        pf_ImportAccountExcelValidation = False
                                    End If
                                End If
                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' Any exception ends the loop, so rows after the failing one are not checked, and the
            ' function returns False.
            pf_ImportAccountExcelValidation = False
        End Try

    End Function

    Private Function pf_ImportDynForexExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True and is only set to False, so the result is True only when every
            ' helper passes on every row.
            pf_ImportDynForexExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset at the start of each row so that the helpers begin each
                                ' row from the same state.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportDynForexExcelValidation = False

                                'E - Subsidiary Category
                                '-----------------------
                                If Not pf_ImportSubCatSourceExcelValidation(lExcelDataset, bfound, lCount, "E", "F", tblErrorLog, sOriWsName) Then pf_ImportDynForexExcelValidation = False

                                'G - Subsidiary transaction currency
                                '-----------------------------------
                                If Not pf_ImportSubTranxSourceExcelValidation(lExcelDataset, bfound, lCount, "G", "H", tblErrorLog, sOriWsName) Then pf_ImportDynForexExcelValidation = False

                                'I - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "I", tblErrorLog, sOriWsName) Then pf_ImportDynForexExcelValidation = False

                                'J - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "J", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportDynForexExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' Any exception returns False and stops checking the rows that follow.
            pf_ImportDynForexExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row of the column forex sheet. Its layout has no subsidiary category pair, so
    ''' the transaction currency helper gets E and F, decimal places are in G and nature is in H.
    ''' Empty input returns True, and failures are collected in the same way as in the other
    ''' functions.
    ''' </summary>
    Private Function pf_ImportColForexExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True; any helper's failure on any row sets it to False for good.
            pf_ImportColForexExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row so checks are not carried over from one row to the
                                ' next.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportColForexExcelValidation = False

                                'E - Subsidiary transaction currency
                                '-----------------------------------
                                If Not pf_ImportSubTranxSourceExcelValidation(lExcelDataset, bfound, lCount, "E", "F", tblErrorLog, sOriWsName) Then pf_ImportColForexExcelValidation = False

                                'G - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "G", tblErrorLog, sOriWsName) Then pf_ImportColForexExcelValidation = False

                                'H - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "H", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportColForexExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportColForexExcelValidation = False
        End Try

    End Function

    Private Function pf_ImportDynTotalExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True and is only lowered, so the result reflects all rows together.
            pf_ImportDynTotalExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row before the five checks run on it.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False

                                'E - Subsidiary Category
                                '-----------------------
                                If Not pf_ImportSubCatSourceExcelValidation(lExcelDataset, bfound, lCount, "E", "F", tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False

                                'G - Subsidiary transaction currency
                                '-----------------------------------
                                If Not pf_ImportSubTranxSourceExcelValidation(lExcelDataset, bfound, lCount, "G", "H", tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False

                                'I - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "I", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False


                                'J - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "J", tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False

                                'K - validated zero column
                                '-------------------------
                                If Not pf_ImportValidatedZeroExcelValidation(lExcelDataset, bfound, lCount, "K", tblErrorLog, sOriWsName) Then pf_ImportDynTotalExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportDynTotalExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row of the row total sheet. It has the subsidiary category pair in E and F but
    ''' no transaction currency pair. Nature is in G, decimal places in H and the validated zero
    ''' column in I.
    ''' </summary>
    Private Function pf_ImportRowTotalExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True; a single failing helper on any row makes the final result False.
            pf_ImportRowTotalExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row so each row starts its checks afresh.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportRowTotalExcelValidation = False

                                'E - Subsidiary Category
                                '-----------------------
                                If Not pf_ImportSubCatSourceExcelValidation(lExcelDataset, bfound, lCount, "E", "F", tblErrorLog, sOriWsName) Then pf_ImportRowTotalExcelValidation = False

                                'G - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "G", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportRowTotalExcelValidation = False

                                'H - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "H", tblErrorLog, sOriWsName) Then pf_ImportRowTotalExcelValidation = False

                                'I - validated zero column
                                '-------------------------
                                If Not pf_ImportValidatedZeroExcelValidation(lExcelDataset, bfound, lCount, "I", tblErrorLog, sOriWsName) Then pf_ImportRowTotalExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportRowTotalExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row of the column total sheet. It mirrors the row total sheet, but the pair in E
    ''' and F goes to the transaction currency helper instead of the subsidiary category helper.
    ''' Nature is in G, decimal places in H and the validated zero column in I.
    ''' </summary>
    Private Function pf_ImportColTotalExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True and is only set to False, so every row is still checked after a
            ' failure.
            pf_ImportColTotalExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row before the shared checks run.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportColTotalExcelValidation = False

                                'E - Subsidiary transaction currency
                                '-----------------------------------
                                If Not pf_ImportSubTranxSourceExcelValidation(lExcelDataset, bfound, lCount, "E", "F", tblErrorLog, sOriWsName) Then pf_ImportColTotalExcelValidation = False

                                'G - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "G", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportColTotalExcelValidation = False

                                'H - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "H", tblErrorLog, sOriWsName) Then pf_ImportColTotalExcelValidation = False

                                'I - validated zero column
                                '-------------------------
                                If Not pf_ImportValidatedZeroExcelValidation(lExcelDataset, bfound, lCount, "I", tblErrorLog, sOriWsName) Then pf_ImportColTotalExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportColTotalExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row of the UI sheet. After the first four columns, it checks the type in E,
    ''' decimal places in F and nature in G. It has no subsidiary pairs and no validated zero
    ''' column.
    ''' </summary>
    Private Function pf_ImportUIExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True; a failure on any row sets it to False while the loop goes on.
            pf_ImportUIExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row so that each row gets the full set of checks.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportUIExcelValidation = False

                                'E - type validation
                                If Not pf_ImportTypeExcelValidation(lExcelDataset, bfound, lCount, "E", tblErrorLog, sOriWsName) Then pf_ImportUIExcelValidation = False

                                'F - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "F", tblErrorLog, sOriWsName) Then pf_ImportUIExcelValidation = False

                                'G - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "G", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportUIExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportUIExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row of the min/max sheet, using the same columns and helper calls in the same
    ''' order as the UI sheet. A change to either sheet's layout needs to be made in both functions
    ''' only if both sheets change.
    ''' </summary>
    Private Function pf_ImportMinMaxExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean

        Dim bfound As Boolean
        Dim lCount As Integer

        Try
            ' Starts as True and is only lowered, so errors from all rows end up in tblErrorLog in
            ' one pass.
            pf_ImportMinMaxExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lCount = 0 To .Rows.Count - 1
                                ' Reset per row before the four checks run.
                                bfound = True

                                '1st 4 col validation
                                If Not pf_ImportFirst4ColExcelValidation(lExcelDataset, bfound, lCount, tblErrorLog, sOriWsName) Then pf_ImportMinMaxExcelValidation = False

                                'E - type validation
                                If Not pf_ImportTypeExcelValidation(lExcelDataset, bfound, lCount, "E", tblErrorLog, sOriWsName) Then pf_ImportMinMaxExcelValidation = False

                                'F - decimal place validation
                                '----------------------------                                    
                                If Not pf_ImportDecimalPlaceExcelValidation(lExcelDataset, bfound, lCount, "F", tblErrorLog, sOriWsName) Then pf_ImportMinMaxExcelValidation = False

                                'G - Nature validation
                                '---------------------
                                If Not pf_ImportNatureExcelValidation(lExcelDataset, bfound, lCount, "G", "Nature", "Nature", tblErrorLog, sOriWsName) Then pf_ImportMinMaxExcelValidation = False

                            Next

                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception returns False, and the rows after it are left unchecked.
            pf_ImportMinMaxExcelValidation = False
        End Try

    End Function

#End Region

End Class
