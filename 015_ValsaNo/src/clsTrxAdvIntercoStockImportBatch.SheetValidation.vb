' Checks every row of the first table in an imported worksheet dataset, field by field, and logs
' each problem as a row in a caller-supplied error table instead of stopping at the first one. The
' public function walks the rows. For each failed rule it hands the private helper a spreadsheet
' column letter, a 1-based row number, a numeric error-type code and a field label. The helper
' appends one error row and turns the code into a message. The error table must already have
' OriWorkSheetName, ColumnIndex, RowCode and ErrorMsg columns, and the data table must have every
' column name the checks read. The Boolean result only says whether anything failed; the details
' live in the error table.
Imports FMergeBusiness
Imports RalviRel


Partial Public Class clsTrxAdvIntercoStockImportBatch : Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when no rule fails for any row, so an empty dataset or a table with no
    ''' rows passes. A failing check sets the result to False, but the loop keeps going, so one row
    ''' can add several error rows. For example, a Quantity of "-2.5" logs both type 2 (negative)
    ''' and type 5 (decimal) against column F. The row number passed on is iLoop + 1, so the table's
    ''' first row is reported as 1.
    ''' </summary>
    Public Function pf_ImportUnrealProfExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            pf_ImportUnrealProfExcelValidation = True
            With lExcelDataset
                ' Only Tables(0) is checked; any further tables in the dataset are ignored.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Each row reads every checked column by name, so a table lacking any
                            ' of them makes DataRow.Item throw, and the Catch below then ends
                            ' validation with the remaining rows unchecked.
                            For iLoop As Integer = 0 To .Rows.Count - 1
                                ' bContinue is cleared only by a missing Entity, which skips all
                                ' remaining checks for that row, so such a row reports a single
                                ' error.
                                Dim bContinue As Boolean = True

                                '287424 Check required field
                                If IsDBStrNull(.Rows(iLoop).Item("Entity")).Length = 0 Then
                                    ' Type "0" builds its message as the passed label followed by
                                    ' " is missing", so this logs "Entity/Reference entity is
                                    ' missing" against column A.
                                    ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(iLoop + 1), "0", "Entity/Reference entity", sOrWorksheetName)
                                    pf_ImportUnrealProfExcelValidation = False
                                    bContinue = False
                                End If
                                If bContinue Then
                                    If IsDBStrNull(.Rows(iLoop).Item("StockCode")).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "B", CStr(iLoop + 1), "0", "Inventory code", sOrWorksheetName)
                                        pf_ImportUnrealProfExcelValidation = False
                                    End If
                                    If IsDBStrNull(.Rows(iLoop).Item("Stock")).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "C", CStr(iLoop + 1), "0", "Inventory description", sOrWorksheetName)
                                        pf_ImportUnrealProfExcelValidation = False
                                    End If
                                    If IsDBStrNull(.Rows(iLoop).Item("DealEntity")).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "D", CStr(iLoop + 1), "0", "Dealing entity", sOrWorksheetName)
                                        pf_ImportUnrealProfExcelValidation = False
                                    End If
                                    ' IsBuyer is optional, but when filled it must be yes, no,
                                    ' true or false in any letter case, e.g. "YES" passes while
                                    ' "Y" logs type 9 against column E.
                                    If IsDBStrNull(.Rows(iLoop).Item("IsBuyer")) <> "" Then
                                        If IsDBStrNull(.Rows(iLoop).Item("IsBuyer")).ToLower = "yes" Or IsDBStrNull(.Rows(iLoop).Item("IsBuyer")).ToLower = "no" Or IsDBStrNull(.Rows(iLoop).Item("IsBuyer")).ToLower = "true" Or IsDBStrNull(.Rows(iLoop).Item("IsBuyer")).ToLower = "false" Then
                                        Else
                                            ps_ImportStockExcelValidation(tblErrorLog, "E", CStr(iLoop + 1), "9", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        End If
                                    End If
                                    ' This block and the next make Quantity and Price a pair:
                                    ' either both are filled or neither is, and whichever one is
                                    ' missing is reported in its own column (G for Price, F for
                                    ' Quantity).
                                    If IsDBStrNull(.Rows(iLoop).Item("Quantity")) <> "" Then
                                        If IsDBStrNull(.Rows(iLoop).Item("Price")).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(iLoop + 1), "0", "Purchase Price", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        End If
                                    End If

                                    If IsDBStrNull(.Rows(iLoop).Item("Price")) <> "" Then
                                        If IsDBStrNull(.Rows(iLoop).Item("Quantity")).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(iLoop + 1), "0", "Inventories (Balance Quantity)", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        End If
                                    End If

                                    ' Quantity must be numeric, not negative and a whole number.
                                    ' The whole-number test splits the trimmed text on "." and
                                    ' fails when more than one piece results, so "12" passes while
                                    ' "12.5" and even "12." (pieces "12" and "") log type 5. Once
                                    ' the value is numeric, the sign and decimal tests run
                                    ' independently of each other.
                                    If IsDBStrNull(.Rows(iLoop).Item("Quantity")) <> "" Then
                                        If IsNumeric(.Rows(iLoop).Item("Quantity")) = False Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If IsDBNumberNull(.Rows(iLoop).Item("Quantity")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                            Dim aryStr() As String = Trim(IsDBStrNull(.Rows(iLoop).Item("Quantity"))).Split(CChar("."))
                                            If aryStr.Length > 1 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(iLoop + 1), "5", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' Price, unlike Quantity, accepts decimals; only non-numeric
                                    ' and negative values are reported.
                                    If IsDBStrNull(.Rows(iLoop).Item("Price")) <> "" Then
                                        If IsNumeric(.Rows(iLoop).Item("Price")) = False Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If IsDBNumberNull(.Rows(iLoop).Item("Price")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' InventoryAmt follows the same numeric, non-negative and
                                    ' whole-number rules as Quantity, reported against column H.
                                    If IsDBStrNull(.Rows(iLoop).Item("InventoryAmt")) <> "" Then
                                        If IsNumeric(.Rows(iLoop).Item("InventoryAmt")) = False Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "H", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If IsDBNumberNull(.Rows(iLoop).Item("InventoryAmt")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "H", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                            Dim aryStr() As String = Trim(IsDBStrNull(.Rows(iLoop).Item("InventoryAmt"))).Split(CChar("."))
                                            If aryStr.Length > 1 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "H", CStr(iLoop + 1), "5", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' ProfitMargin accepts decimals within 0 to 100 inclusive: 100
                                    ' passes, 100.5 logs type 4 and -1 logs type 2.
                                    If IsDBStrNull(.Rows(iLoop).Item("ProfitMargin")) <> "" Then
                                        If IsNumeric(.Rows(iLoop).Item("ProfitMargin")) = False Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "I", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If IsDBNumberNull(.Rows(iLoop).Item("ProfitMargin")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "I", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                            If IsDBNumberNull(.Rows(iLoop).Item("ProfitMargin")) > 100 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "I", CStr(iLoop + 1), "4", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' UnrealProfit follows the Quantity rules (numeric,
                                    ' non-negative, no "." in the text) under column J.
                                    If IsDBStrNull(.Rows(iLoop).Item("UnrealProfit")) <> "" Then
                                        If False = IsNumeric(.Rows(iLoop).Item("UnrealProfit")) Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If IsDBNumberNull(.Rows(iLoop).Item("UnrealProfit")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                            Dim aryStr() As String = Trim(IsDBStrNull(.Rows(iLoop).Item("UnrealProfit"))).Split(CChar("."))
                                            If aryStr.Length > 1 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(iLoop + 1), "5", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' Currency code and currency description are also paired. If
                                    ' either is filled, each blank one is logged separately (K or
                                    ' L); if both are blank, the row passes this check.
                                    If IsDBStrNull(.Rows(iLoop).Item("CurrencyCode")).Length <> 0 Or IsDBStrNull(.Rows(iLoop).Item("Currency")).Length <> 0 Then
                                        If IsDBStrNull(.Rows(iLoop).Item("CurrencyCode")).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "K", CStr(iLoop + 1), "0", "Currency code", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        End If

                                        If IsDBStrNull(.Rows(iLoop).Item("Currency")).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "L", CStr(iLoop + 1), "0", "Currency", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        End If
                                    End If

                                    ' Rate, when present, must be numeric and strictly positive. A
                                    ' negative rate logs type 2 and exactly zero logs type 1, so a
                                    ' rate of 0 gets the exchange-rate message while 0.75 passes.
                                    If IsDBStrNull(.Rows(iLoop).Item("Rate")) <> "" Then
                                        If IsNumeric(.Rows(iLoop).Item("Rate")) = False Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "M", CStr(iLoop + 1), "3", "", sOrWorksheetName)
                                            pf_ImportUnrealProfExcelValidation = False
                                        Else
                                            If (IsDBNumberNull(.Rows(iLoop).Item("Rate")) < 0) Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "M", CStr(iLoop + 1), "2", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                            If (IsDBNumberNull(.Rows(iLoop).Item("Rate")) = 0) Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "M", CStr(iLoop + 1), "1", "", sOrWorksheetName)
                                                pf_ImportUnrealProfExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception also returns False. Rows already added to tblErrorLog stay there, and
            ' a row holding the exception message, linked to cell A1, explains the failure.
            pf_ImportUnrealProfExcelValidation = False
            tblErrorLog.Rows.Add()
            ' The new row is the last one, so Count - 1 addresses it. RowCode "0" matches no data
            ' row, since data rows are numbered from 1.
            With tblErrorLog.Rows(tblErrorLog.Rows.Count - 1)
                .Item("OriWorkSheetName") = sOrWorksheetName
                .Item("ColumnIndex") = "A"
                .Item("RowCode") = "0"
                .Item("ErrorMsg") = ex.Message
            End With
        End Try
    End Function

    ''' <summary>
    ''' Appends one row to tblErrorLog and fills it from the arguments. iErrorType arrives as text
    ''' such as "0" and is compared with numeric Case values, which Visual Basic allows by
    ''' converting the string. A code outside 0 to 12 leaves ErrorMsg as an empty string.
    ''' sErrorMsgPassIn only appears in the messages for types 0, 6, 7, 11 and 12.
    ''' </summary>
    Private Function ps_ImportStockExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String, ByRef sOriWorksheetName As String) As Boolean
        Try
            With tblErrorLog
                .Rows.Add()
                ' Rows.Add() appends at the end, so the new row's index is Count - 1.
                Dim iRowIndex As Integer = tblErrorLog.Rows.Count - 1
                .Rows(iRowIndex).Item("OriWorkSheetName") = sOriWorksheetName
                .Rows(iRowIndex).Item("ColumnIndex") = sColumnIndex
                .Rows(iRowIndex).Item("RowCode") = sRowCode
                Dim strErrorMsg As String = ""
                Select Case iErrorType
                    Case 0
                        strErrorMsg = sErrorMsgPassIn & " is missing"
                    Case 1
                        strErrorMsg = "Exchange rate must not equal to zero"
                    Case 2
                        strErrorMsg = "You are just allow to define positive amount on this field"
                    Case 3
                        strErrorMsg = "This field must be numeric"
                    Case 4
                        strErrorMsg = "% of profit margin must not greather than 100"
                    Case 5
                        strErrorMsg = "This is not decimal fields"
                    Case 6
                        strErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system."
                    Case 7
                        strErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system."
                    Case 8
                        strErrorMsg = "The selected entity cannot be same as dealing entity."
                    Case 9
                        strErrorMsg = "You are just allowed to define ""Yes/No"" in this field"
                    Case 10
                        strErrorMsg = "This field only allows selected Contra Entity or any reference entities"
                    Case 11
                        strErrorMsg = "This field only allows selected " & sErrorMsgPassIn & " or any reference entities"
                    Case 12
                        strErrorMsg = "You are just allow to define " & sErrorMsgPassIn & " on this field"
                End Select
                ' The sheet, column and row values were written before the Select, so even an
                ' unknown type yields a row whose location is filled and whose message is empty.
                .Rows(iRowIndex).Item("ErrorMsg") = strErrorMsg
            End With
        Catch ex As Exception

        End Try
    End Function

End Class
