' Checks an interco stock import worksheet in two passes and records each data-row problem in an
' error log table. First, one of three header checks runs for the selling, purchase or unrealised
' profit layout. It compares each expected column's caption, ignoring case, and renames each
' matching column to a short internal name. The row check then reads cells only by those internal
' names, so it depends on that renaming having already been done on the same DataSet. Each header
' check returns False on any mismatch, and the row check returns False when any row error was
' logged or an exception was caught.
Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Expects the selling layout in the first table: ten columns at positions 0 to 9 in fixed
    ''' order, from entity through exchange rate. A column is renamed only when its own caption
    ''' matches, so after a partial mismatch some columns carry internal names and others keep their
    ''' old ones.
    ''' </summary>
    Function gf_ValidateExcelSellingColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' With fewer than ten columns, a Columns(n) lookup throws, and the Catch turns that into
        ' False. Columns after the tenth are never inspected.
        Try
            ' Starts True, so a DataSet with no tables returns True without any header being
            ' checked.
            Dim lValidate As Boolean = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' ToLower makes the match case-insensitive only. Spaces and punctuation
                        ' must match exactly, so "Entity/Reference Entity" passes and "Entity /
                        ' Reference Entity" fails.
                        If .Columns(0).Caption.ToString.ToLower <> "entity/reference entity" Then
                            ' There is no early exit: the remaining columns are still checked and
                            ' renamed after a mismatch.
                            lValidate = False
                        Else
                            ' The internal names set here are the keys the row check later passes
                            ' to Rows(i).Item(...).
                            .Columns(0).ColumnName = "Entity"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "inventory code" Then
                            lValidate = False
                        Else
                            .Columns(1).ColumnName = "StockCode"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "inventory description" Then
                            lValidate = False
                        Else
                            .Columns(2).ColumnName = "Stock"
                        End If
                        ' This caption and the selling price caption at position 5 are the only
                        ' headers that differ from the purchase layout.
                        If .Columns(3).Caption.ToString.ToLower <> "dealing entity (sell to)" Then
                            lValidate = False
                        Else
                            .Columns(3).ColumnName = "DealEntity"
                        End If
                        If .Columns(4).Caption.ToString.ToLower <> "quantity (monthly movement)" Then
                            lValidate = False
                        Else
                            .Columns(4).ColumnName = "Quantity"
                        End If
                        If .Columns(5).Caption.ToString.ToLower <> "selling price" Then
                            lValidate = False
                        Else
                            .Columns(5).ColumnName = "Price"
                        End If
                        ' The header text mentions quantity * price, but only the caption is
                        ' checked here; the row check does not recompute it either.
                        If .Columns(6).Caption.ToString.ToLower <> "value (quantity * price)" Then
                            lValidate = False
                        Else
                            .Columns(6).ColumnName = "Value"
                        End If
                        If .Columns(7).Caption.ToString.ToLower <> "currency code" Then
                            lValidate = False
                        Else
                            .Columns(7).ColumnName = "CurrencyCode"
                        End If
                        If .Columns(8).Caption.ToString.ToLower <> "currency" Then
                            lValidate = False
                        Else
                            .Columns(8).ColumnName = "Currency"
                        End If
                        ' This is the last expected column, and its caption is compared whole,
                        ' including the bracketed text.
                        If .Columns(9).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank)" Then
                            lValidate = False
                        Else
                            .Columns(9).ColumnName = "Rate"
                        End If
                    End With
                End If
            End With
            ' False if any of the ten captions differed.
            Return lValidate
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Purchase layout: the same ten positions and internal names as the selling check, except that
    ''' position 3 must read "dealing entity (purchase from)" and position 5 "purchase price".
    ''' Because both checks produce the same internal names, one row check serves both layouts, with
    ''' blnSell only changing one error label.
    ''' </summary>
    Function gf_ValidateExcelPurchaseColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' As in the selling check, a DataSet without tables leaves this True.
            Dim lValidate As Boolean = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "entity/reference entity" Then
                            lValidate = False
                        Else
                            .Columns(0).ColumnName = "Entity"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "inventory code" Then
                            lValidate = False
                        Else
                            .Columns(1).ColumnName = "StockCode"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "inventory description" Then
                            lValidate = False
                        Else
                            .Columns(2).ColumnName = "Stock"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "dealing entity (purchase from)" Then
                            lValidate = False
                        Else
                            .Columns(3).ColumnName = "DealEntity"
                        End If
                        If .Columns(4).Caption.ToString.ToLower <> "quantity (monthly movement)" Then
                            lValidate = False
                        Else
                            .Columns(4).ColumnName = "Quantity"
                        End If
                        If .Columns(5).Caption.ToString.ToLower <> "purchase price" Then
                            lValidate = False
                        Else
                            .Columns(5).ColumnName = "Price"
                        End If
                        If .Columns(6).Caption.ToString.ToLower <> "value (quantity * price)" Then
                            lValidate = False
                        Else
                            .Columns(6).ColumnName = "Value"
                        End If
                        If .Columns(7).Caption.ToString.ToLower <> "currency code" Then
                            lValidate = False
                        Else
                            .Columns(7).ColumnName = "CurrencyCode"
                        End If
                        If .Columns(8).Caption.ToString.ToLower <> "currency" Then
                            lValidate = False
                        Else
                            .Columns(8).ColumnName = "Currency"
                        End If
                        If .Columns(9).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank)" Then
                            lValidate = False
                        Else
                            .Columns(9).ColumnName = "Rate"
                        End If
                    End With
                End If
            End With

            Return lValidate
        Catch ex As Exception
            ' Also reached when the sheet has fewer than ten columns, because the index lookup
            ' throws.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unrealised profit layout: thirteen columns, adding a buyer flag, a profit margin and an
    ''' unrealised profit column, and naming the inventory amount InventoryAmt rather than Value.
    ''' Currency code, currency and rate sit at positions 10 to 12 instead of 7 to 9, so fewer than
    ''' thirteen columns leads to False through the Catch.
    ''' </summary>
    Function gf_ValidateExcelUnrealProfColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            Dim lValidate As Boolean = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "entity/reference entity" Then
                            lValidate = False
                        Else
                            .Columns(0).ColumnName = "Entity"
                        End If
                        If .Columns(1).Caption.ToString.ToLower <> "inventory code" Then
                            lValidate = False
                        Else
                            .Columns(1).ColumnName = "StockCode"
                        End If
                        If .Columns(2).Caption.ToString.ToLower <> "inventory description" Then
                            lValidate = False
                        Else
                            .Columns(2).ColumnName = "Stock"
                        End If
                        If .Columns(3).Caption.ToString.ToLower <> "dealing entity" Then
                            lValidate = False
                        Else
                            .Columns(3).ColumnName = "DealEntity"
                        End If
                        ' Only the header of the buyer flag column is checked here; its cell
                        ' contents are not examined in this method.
                        If .Columns(4).Caption.ToString.ToLower <> "dealing entity is buyer" Then
                            lValidate = False
                        Else
                            .Columns(4).ColumnName = "IsBuyer"
                        End If
                        ' Quantity at this position is a balance quantity rather than a monthly
                        ' movement, yet it gets the same internal name, Quantity.
                        If .Columns(5).Caption.ToString.ToLower <> "inventories (balance quantity)" Then
                            lValidate = False
                        Else
                            .Columns(5).ColumnName = "Quantity"
                        End If
                        If .Columns(6).Caption.ToString.ToLower <> "purchase price" Then
                            lValidate = False
                        Else
                            .Columns(6).ColumnName = "Price"
                        End If
                        If .Columns(7).Caption.ToString.ToLower <> "inventory amount (quantity * price)" Then
                            lValidate = False
                        Else
                            .Columns(7).ColumnName = "InventoryAmt"
                        End If
                        ' The caption includes the percent sign, so "% of Profit Margin" matches
                        ' but "Profit Margin %" does not.
                        If .Columns(8).Caption.ToString.ToLower <> "% of profit margin" Then
                            lValidate = False
                        Else
                            .Columns(8).ColumnName = "ProfitMargin"
                        End If
                        If .Columns(9).Caption.ToString.ToLower <> "unrealised profit" Then
                            lValidate = False
                        Else
                            .Columns(9).ColumnName = "UnrealProfit"
                        End If
                        If .Columns(10).Caption.ToString.ToLower <> "currency code" Then
                            lValidate = False
                        Else
                            .Columns(10).ColumnName = "CurrencyCode"
                        End If
                        If .Columns(11).Caption.ToString.ToLower <> "currency" Then
                            lValidate = False
                        Else
                            .Columns(11).ColumnName = "Currency"
                        End If
                        If .Columns(12).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank)" Then
                            lValidate = False
                        Else
                            .Columns(12).ColumnName = "Rate"
                        End If
                    End With
                End If
            End With

            ' False if any of the thirteen captions differed.
            Return lValidate
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates every data row of the first table after a renaming check has run. For each problem
    ''' it calls ps_ImportStockExcelValidation with a column letter, a 1-based row number, a numeric
    ''' code and, for blank required cells, a field label. Code 0 comes with a label for a blank
    ''' required cell. Codes 3, 2, 5 and 1 come without a label, for non-numeric, negative,
    ''' containing a decimal point and zero values respectively. The letters A to J match the column
    ''' order of the selling and purchase layouts.
    ''' </summary>
    Function pf_ImportCommonExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef blnSell As Boolean) As Boolean
        Try
            ' Stays True only if no row logs anything. One bad cell anywhere fails the whole
            ' sheet, while the loop still goes on to report every remaining row.
            Dim lValidate As Boolean = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A DataSet with no table or no rows returns True.
                        If .Rows.Count > 0 Then
                            Dim i2 As Integer
                            For i2 = 0 To .Rows.Count - 1
                                ' Per-row flag, used only to skip the rest of a row whose entity
                                ' is blank.
                                Dim lvalidateRow As Boolean = True
                                ' Blankness is judged on the string form returned by IsDBStrNull,
                                ' here by Length and elsewhere by comparing with "".
                                If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Entity"))).Length = 0 Then
                                    ' Row numbers are i2 + 1, so the first DataTable row is
                                    ' reported as row 1.
                                    ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(i2 + 1), CStr(0), "Entity/Reference entity", sOrWorksheetName)
                                    lValidate = False
                                    lvalidateRow = False
                                End If

                                ' A blank entity ends that row's checks, so its other blank or
                                ' invalid cells are not reported until the entity is filled in.
                                If lvalidateRow = True Then
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("StockCode"))).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "B", CStr(i2 + 1), CStr(0), "Inventory code", sOrWorksheetName)
                                        lValidate = False
                                    End If

                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Stock"))).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "C", CStr(i2 + 1), CStr(0), "Inventory description", sOrWorksheetName)
                                        lValidate = False
                                    End If

                                    ' The label is "Dealing entity" for every layout, although the
                                    ' header captions name the direction.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("DealEntity"))).Length = 0 Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "D", CStr(i2 + 1), CStr(0), "Dealing entity", sOrWorksheetName)
                                        lValidate = False
                                    End If
                                    ' Quantity and price must appear together. A row with both
                                    ' blank passes these two checks, while a row with only one of
                                    ' them logs the other as missing.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Quantity"))) <> "" Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Price"))).Length = 0 Then
                                            Dim slablePrice As String = ""
                                            ' blnSell only picks the label text; the logged column
                                            ' letter is F for both.
                                            If blnSell Then
                                                slablePrice = "Selling price"
                                            Else
                                                slablePrice = "Purchase price"
                                            End If

                                            ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(i2 + 1), CStr(0), slablePrice, sOrWorksheetName)
                                            lValidate = False
                                        End If
                                    End If
                                    ' Example: quantity 10 with a blank price logs F with code 0,
                                    ' and price 2.5 with a blank quantity logs E with code 0.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Price"))) <> "" Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Quantity"))).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "E", CStr(i2 + 1), CStr(0), "Quantity (Monthly Movement)", sOrWorksheetName)
                                            lValidate = False
                                        End If
                                    End If

                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Quantity"))) <> "" Then
                                        ' IsNumeric tests the raw cell object, while the sign and
                                        ' decimal tests below use its converted number and its
                                        ' string form.
                                        If Not IsNumeric(.Rows(i2).Item("Quantity")) Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "E", CStr(i2 + 1), CStr(3), "", sOrWorksheetName)
                                            lValidate = False
                                        Else
                                            ' The sign test and the decimal test are independent,
                                            ' so "-1.5" logs both code 2 and code 5 for column E.
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i2).Item("Quantity")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "E", CStr(i2 + 1), CStr(2), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                            ' Splitting the trimmed text on "." rejects any
                                            ' written fraction. "12" yields one part and passes,
                                            ' while "12.5" and even "12.0" yield two parts and log
                                            ' code 5.
                                            Dim sQty As String() = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Quantity"))).Split("."c)
                                            If sQty.Length > 1 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "E", CStr(i2 + 1), CStr(5), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                        End If
                                    End If

                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Price"))) <> "" Then
                                        ' Price allows decimals. Because of the ElseIf, a
                                        ' non-numeric price logs only code 3 and never reaches the
                                        ' sign test.
                                        If Not IsNumeric(.Rows(i2).Item("Price")) Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(i2 + 1), CStr(3), "", sOrWorksheetName)
                                            lValidate = False
                                        ElseIf FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i2).Item("Price")) < 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "F", CStr(i2 + 1), CStr(2), "", sOrWorksheetName)
                                            lValidate = False
                                        End If
                                    End If

                                    ' Value gets the same whole-number rule as quantity. Quantity
                                    ' 10 at price 2.5 with value 25 passes, but a value of 25.5
                                    ' logs column G with code 5.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Value"))) <> "" Then
                                        If Not IsNumeric(.Rows(i2).Item("Value")) Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(i2 + 1), CStr(3), "", sOrWorksheetName)
                                            lValidate = False
                                        Else
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i2).Item("Value")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(i2 + 1), CStr(2), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                            ' This sQty is declared in a separate block and holds
                                            ' the parts of Value, not of quantity.
                                            Dim sQty As String() = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Value"))).Split("."c)
                                            If sQty.Length > 1 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "G", CStr(i2 + 1), CStr(5), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                        End If

                                    End If

                                    ' Currency code and currency are optional as a pair. Both
                                    ' blank passes, but filling either one makes the other
                                    ' required, logged under H or I.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("CurrencyCode"))).Length <> 0 Or (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Currency"))).Length <> 0 Then
                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("CurrencyCode"))).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "H", CStr(i2 + 1), CStr(0), "Currency code", sOrWorksheetName)
                                            lValidate = False
                                        End If

                                        If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Currency"))).Length = 0 Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "I", CStr(i2 + 1), CStr(0), "Currency", sOrWorksheetName)
                                            lValidate = False
                                        End If

                                    End If

                                    ' A blank rate skips every rate check; a filled rate must be
                                    ' numeric and strictly positive.
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i2).Item("Rate"))) <> "" Then
                                        If Not IsNumeric(.Rows(i2).Item("Rate")) Then
                                            ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(i2 + 1), CStr(3), "", sOrWorksheetName)
                                            lValidate = False
                                        Else
                                            ' The negative and zero tests cannot both fire, so a
                                            ' numeric rate logs at most one of codes 2 and 1. For
                                            ' example, "0" logs code 1 and "-0.5" logs code 2.
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i2).Item("Rate")) < 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(i2 + 1), CStr(2), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i2).Item("Rate")) = 0 Then
                                                ps_ImportStockExcelValidation(tblErrorLog, "J", CStr(i2 + 1), CStr(1), "", sOrWorksheetName)
                                                lValidate = False
                                            End If
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' False whenever any check above logged an error for any row.
            Return lValidate
        Catch ex As Exception
            ' A row holding the exception message, linked to cell A1, explains the failure.
            tblErrorLog.Rows.Add()
            ' Rows.Add() appends, so the new row is the last one. tblErrorLog must already have
            ' the four columns written below, or this block throws out of the method.
            With tblErrorLog.Rows(tblErrorLog.Rows.Count - 1)
                .Item("OriWorkSheetName") = sOrWorksheetName
                .Item("ColumnIndex") = "A"
                .Item("RowCode") = "0"
                .Item("ErrorMsg") = ex.Message
            End With
            ' Errors logged for earlier rows before the exception stay in tblErrorLog, followed by
            ' this message row.
            Return False
        End Try
    End Function

End Class
