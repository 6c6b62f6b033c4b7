' Reworks imported intercompany stock selling and purchase rows into movement figures for the
' period. The selling and purchase tables are passed in together with a matching pair of YTD
' tables. Each side is grouped into its YTD table, and the previously recorded year-to-date
' quantity is subtracted from each automatic group. The source tables are then cleared and
' refilled from the YTD tables, so callers read the result back through the same ByRef tables. The
' work runs in a fixed order: group, subtract, clear, copy back. Selling always completes each
' stage before purchase does.
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsFMAudit
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits FMergeBusiness.clsData
#Region "YEAR TO DATE CALCULATION"

    ''' <summary>
    ''' Returns True when all stages finish and False when any exception is raised. An exception can
    ''' leave the tables half rewritten, for example with the source cleared but not yet refilled.
    ''' Rows already present in the YTD tables take part in the grouping below, because those tables
    ''' are only appended to and never cleared here. Both YTD tables must share the source columns
    ''' used below, including LocalValue.
    ''' </summary>
    Public Function gf_InitializeYTDMov(ByRef dtblAdvIntercoImportSeliing As DataTable, ByRef dtblAdvIntercoImportPurchase As DataTable, ByRef dtblAdvIntercoImportSeliingYTD As DataTable, ByRef dtblAdvIntercoImportPurchaseYTD As DataTable, _
                                        ByRef sFin_Period_Code As String) As Boolean
        Try
            Dim bHasInitialize As Boolean
            Dim iIndex, iRows As Integer
            Dim objSellingManualRows(), objSellingAutoRows() As DataRow
            Dim objNewRow, objSellingYTDRows() As DataRow
            Dim objPurchaseManualRows(), objPurchaseAutoRows() As DataRow

            ' Nothing in the body sets this flag to False, so the only False result comes from the
            ' Catch block.
            bHasInitialize = True

            '--SELLING
            With dtblAdvIntercoImportSeliing
                If .Rows.Count > 0 Then
                    ' A row flagged manual on either value or rate is kept as its own YTD row and
                    ' is never merged or recalculated. A row that fits neither this filter nor the
                    ' automatic one, such as one with a null flag, never reaches the YTD table and
                    ' is lost when the source is cleared.
                    objSellingManualRows = .Select("ManualValue = 'Yes' OR ManualRate = 'Yes'")
                    If objSellingManualRows.Length > 0 Then
                        For iIndex = 0 To objSellingManualRows.Length - 1
                            objNewRow = dtblAdvIntercoImportSeliingYTD.NewRow
                            objNewRow.Item("EntityCode") = objSellingManualRows(iIndex).Item("EntityCode")
                            objNewRow.Item("Entity") = objSellingManualRows(iIndex).Item("Entity")
                            objNewRow.Item("IsReference") = objSellingManualRows(iIndex).Item("IsReference")
                            objNewRow.Item("SubGroupCode") = objSellingManualRows(iIndex).Item("SubGroupCode")
                            objNewRow.Item("Fin_Adv_StockCode") = objSellingManualRows(iIndex).Item("Fin_Adv_StockCode")
                            objNewRow.Item("Fin_Dealing_Entity_Code") = objSellingManualRows(iIndex).Item("Fin_Dealing_Entity_Code")
                            objNewRow.Item("DealIsReference") = objSellingManualRows(iIndex).Item("DealIsReference")
                            ' Numeric columns are passed through IsDBNumberNull before storing,
                            ' while text and flag columns are copied as they are.
                            objNewRow.Item("Quantity") = IsDBNumberNull(objSellingManualRows(iIndex).Item("Quantity"))
                            objNewRow.Item("Price") = IsDBNumberNull(objSellingManualRows(iIndex).Item("Price"))
                            objNewRow.Item("Value") = IsDBNumberNull(objSellingManualRows(iIndex).Item("Value"))
                            objNewRow.Item("ManualValue") = objSellingManualRows(iIndex).Item("ManualValue")
                            objNewRow.Item("CurrencyMethod") = objSellingManualRows(iIndex).Item("CurrencyMethod")
                            objNewRow.Item("Rate") = IsDBNumberNull(objSellingManualRows(iIndex).Item("Rate"))
                            objNewRow.Item("ManualRate") = objSellingManualRows(iIndex).Item("ManualRate")
                            objNewRow.Item("LocalValue") = IsDBNumberNull(objSellingManualRows(iIndex).Item("LocalValue"))
                            dtblAdvIntercoImportSeliingYTD.Rows.Add(objNewRow)
                        Next
                    End If

                    ' Automatic rows have both flags set to 'No'. They are summed per key, and the
                    ' key leaves out Entity, Rate, Quantity, Value and LocalValue.
                    objSellingAutoRows = .Select("ManualValue = 'No' AND ManualRate = 'No'")
                    If objSellingAutoRows.Length > 0 Then
                        For iIndex = 0 To objSellingAutoRows.Length - 1
                            ' The key has ten columns, and Price is one of them. Rows for the same
                            ' stock at different prices stay as separate groups. Rate is not part
                            ' of the key, so a merged group keeps the Rate of its first row.
                            objSellingYTDRows = dtblAdvIntercoImportSeliingYTD.Select("EntityCode = '" & objSellingAutoRows(iIndex).Item("EntityCode") & "' AND " _
                                                                                      & "IsReference = '" & objSellingAutoRows(iIndex).Item("IsReference") & "' AND " _
                                                                                      & "SubGroupCode = '" & objSellingAutoRows(iIndex).Item("SubGroupCode") & "' AND " _
                                                                                      & "Fin_Adv_StockCode = '" & objSellingAutoRows(iIndex).Item("Fin_Adv_StockCode") & "' AND " _
                                                                                      & "Fin_Dealing_Entity_Code = '" & objSellingAutoRows(iIndex).Item("Fin_Dealing_Entity_Code") & "' AND " _
                                                                                      & "DealIsReference = '" & objSellingAutoRows(iIndex).Item("DealIsReference") & "' AND " _
                                                                                      & "Price = '" & IsDBNumberNull(objSellingAutoRows(iIndex).Item("Price")) & "' AND " _
                                                                                      & "ManualValue = '" & objSellingAutoRows(iIndex).Item("ManualValue") & "' AND " _
                                                                                      & "CurrencyMethod = '" & objSellingAutoRows(iIndex).Item("CurrencyMethod") & "' AND " _
                                                                                      & "ManualRate = '" & objSellingAutoRows(iIndex).Item("ManualRate") & "'")
                            ' When no group matches, the row starts a new group. LocalValue is not
                            ' copied here because it is recalculated later from Value and Rate.
                            If objSellingYTDRows.Length = 0 Then
                                objNewRow = dtblAdvIntercoImportSeliingYTD.NewRow
                                objNewRow.Item("EntityCode") = objSellingAutoRows(iIndex).Item("EntityCode")
                                ' Entity is copied from the first row of the group only. Later
                                ' rows with a different Entity but the same key fold into this
                                ' group.
                                objNewRow.Item("Entity") = objSellingAutoRows(iIndex).Item("Entity")
                                objNewRow.Item("IsReference") = objSellingAutoRows(iIndex).Item("IsReference")
                                objNewRow.Item("SubGroupCode") = objSellingAutoRows(iIndex).Item("SubGroupCode")
                                objNewRow.Item("Fin_Adv_StockCode") = objSellingAutoRows(iIndex).Item("Fin_Adv_StockCode")
                                objNewRow.Item("Fin_Dealing_Entity_Code") = objSellingAutoRows(iIndex).Item("Fin_Dealing_Entity_Code")
                                objNewRow.Item("DealIsReference") = objSellingAutoRows(iIndex).Item("DealIsReference")
                                objNewRow.Item("Quantity") = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Quantity"))
                                objNewRow.Item("Price") = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Price"))
                                objNewRow.Item("Value") = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Value"))

                                objNewRow.Item("ManualValue") = objSellingAutoRows(iIndex).Item("ManualValue")
                                objNewRow.Item("CurrencyMethod") = objSellingAutoRows(iIndex).Item("CurrencyMethod")
                                objNewRow.Item("Rate") = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Rate"))
                                objNewRow.Item("ManualRate") = objSellingAutoRows(iIndex).Item("ManualRate")
                                dtblAdvIntercoImportSeliingYTD.Rows.Add(objNewRow)
                            Else
                                ' This step only adds Quantity and Value; Price is part of the key
                                ' and stays fixed. For example, two automatic rows with Quantity
                                ' 10 and 5 at Price 2 (Value 20 and 10) become one group with
                                ' Quantity 15 and Value 30. Only the first match is updated,
                                ' because each group is created once per key.
                                objSellingYTDRows(0).Item("Quantity") = IsDBNumberNull(objSellingYTDRows(0).Item("Quantity")) + IsDBNumberNull(objSellingAutoRows(iIndex).Item("Quantity"))
                                objSellingYTDRows(0).Item("Value") = IsDBNumberNull(objSellingYTDRows(0).Item("Value")) + IsDBNumberNull(objSellingAutoRows(iIndex).Item("Value"))
                            End If
                        Next
                    End If
                End If
            End With

            '--PURCHASE
            With dtblAdvIntercoImportPurchase
                If .Rows.Count > 0 Then
                    ' The purchase side repeats the selling logic exactly, writing into the
                    ' purchase YTD table.
                    objPurchaseManualRows = .Select("ManualValue = 'Yes' OR ManualRate = 'Yes'")
                    If objPurchaseManualRows.Length > 0 Then
                        For iIndex = 0 To objPurchaseManualRows.Length - 1
                            objNewRow = dtblAdvIntercoImportPurchaseYTD.NewRow
                            objNewRow.Item("EntityCode") = objPurchaseManualRows(iIndex).Item("EntityCode")
                            objNewRow.Item("Entity") = objPurchaseManualRows(iIndex).Item("Entity")
                            objNewRow.Item("IsReference") = objPurchaseManualRows(iIndex).Item("IsReference")
                            objNewRow.Item("SubGroupCode") = objPurchaseManualRows(iIndex).Item("SubGroupCode")
                            objNewRow.Item("Fin_Adv_StockCode") = objPurchaseManualRows(iIndex).Item("Fin_Adv_StockCode")
                            objNewRow.Item("Fin_Dealing_Entity_Code") = objPurchaseManualRows(iIndex).Item("Fin_Dealing_Entity_Code")
                            objNewRow.Item("DealIsReference") = objPurchaseManualRows(iIndex).Item("DealIsReference")
                            objNewRow.Item("Quantity") = IsDBNumberNull(objPurchaseManualRows(iIndex).Item("Quantity"))
                            objNewRow.Item("Price") = IsDBNumberNull(objPurchaseManualRows(iIndex).Item("Price"))
                            objNewRow.Item("Value") = IsDBNumberNull(objPurchaseManualRows(iIndex).Item("Value"))
                            objNewRow.Item("ManualValue") = objPurchaseManualRows(iIndex).Item("ManualValue")
                            objNewRow.Item("CurrencyMethod") = objPurchaseManualRows(iIndex).Item("CurrencyMethod")
                            objNewRow.Item("Rate") = IsDBNumberNull(objPurchaseManualRows(iIndex).Item("Rate"))
                            objNewRow.Item("ManualRate") = objPurchaseManualRows(iIndex).Item("ManualRate")
                            objNewRow.Item("LocalValue") = IsDBNumberNull(objPurchaseManualRows(iIndex).Item("LocalValue"))
                            dtblAdvIntercoImportPurchaseYTD.Rows.Add(objNewRow)
                        Next
                    End If

                    ' As on the selling side, only rows with both flags 'No' are grouped and later
                    ' recalculated.
                    objPurchaseAutoRows = .Select("ManualValue = 'No' AND ManualRate = 'No'")
                    If objPurchaseAutoRows.Length > 0 Then
                        For iIndex = 0 To objPurchaseAutoRows.Length - 1
                            ' The selling-named array holds the purchase matches here. The lookup
                            ' uses the same ten-column key as the selling side.
                            objSellingYTDRows = dtblAdvIntercoImportPurchaseYTD.Select("EntityCode = '" & objPurchaseAutoRows(iIndex).Item("EntityCode") & "' AND " _
                                                                                       & "IsReference = '" & objPurchaseAutoRows(iIndex).Item("IsReference") & "' AND " _
                                                                                       & "SubGroupCode = '" & objPurchaseAutoRows(iIndex).Item("SubGroupCode") & "' AND " _
                                                                                       & "Fin_Adv_StockCode = '" & objPurchaseAutoRows(iIndex).Item("Fin_Adv_StockCode") & "' AND " _
                                                                                       & "Fin_Dealing_Entity_Code = '" & objPurchaseAutoRows(iIndex).Item("Fin_Dealing_Entity_Code") & "' AND " _
                                                                                       & "DealIsReference = '" & objPurchaseAutoRows(iIndex).Item("DealIsReference") & "' AND " _
                                                                                       & "Price = '" & IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Price")) & "' AND " _
                                                                                       & "ManualValue = '" & objPurchaseAutoRows(iIndex).Item("ManualValue") & "' AND " _
                                                                                       & "CurrencyMethod = '" & objPurchaseAutoRows(iIndex).Item("CurrencyMethod") & "' AND " _
                                                                                       & "ManualRate = '" & objPurchaseAutoRows(iIndex).Item("ManualRate") & "'")
                            ' New purchase groups also leave LocalValue unset until the
                            ' recalculation below.
                            If objSellingYTDRows.Length = 0 Then
                                objNewRow = dtblAdvIntercoImportPurchaseYTD.NewRow
                                objNewRow.Item("EntityCode") = objPurchaseAutoRows(iIndex).Item("EntityCode")
                                objNewRow.Item("Entity") = objPurchaseAutoRows(iIndex).Item("Entity")
                                objNewRow.Item("IsReference") = objPurchaseAutoRows(iIndex).Item("IsReference")
                                objNewRow.Item("SubGroupCode") = objPurchaseAutoRows(iIndex).Item("SubGroupCode")
                                objNewRow.Item("Fin_Adv_StockCode") = objPurchaseAutoRows(iIndex).Item("Fin_Adv_StockCode")
                                objNewRow.Item("Fin_Dealing_Entity_Code") = objPurchaseAutoRows(iIndex).Item("Fin_Dealing_Entity_Code")
                                objNewRow.Item("DealIsReference") = objPurchaseAutoRows(iIndex).Item("DealIsReference")
                                objNewRow.Item("Quantity") = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Quantity"))
                                objNewRow.Item("Price") = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Price"))
                                objNewRow.Item("Value") = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Value"))

                                objNewRow.Item("ManualValue") = objPurchaseAutoRows(iIndex).Item("ManualValue")
                                objNewRow.Item("CurrencyMethod") = objPurchaseAutoRows(iIndex).Item("CurrencyMethod")
                                objNewRow.Item("Rate") = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Rate"))
                                objNewRow.Item("ManualRate") = objPurchaseAutoRows(iIndex).Item("ManualRate")
                                dtblAdvIntercoImportPurchaseYTD.Rows.Add(objNewRow)
                            Else
                                ' Quantity and Value accumulate onto the first matching purchase
                                ' group, in the same way as the selling totals.
                                objSellingYTDRows(0).Item("Quantity") = IsDBNumberNull(objSellingYTDRows(0).Item("Quantity")) + IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Quantity"))
                                objSellingYTDRows(0).Item("Value") = IsDBNumberNull(objSellingYTDRows(0).Item("Value")) + IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Value"))
                            End If
                        Next
                    End If
                End If
            End With

            ' SELLING
            If dtblAdvIntercoImportSeliingYTD.Rows.Count > 0 Then
                    ' This step must run after grouping, because the previous year-to-date figure
                    ' is subtracted from the summed group total and not from each imported row.
                    ' Rows that were already in the YTD table before this call are included as
                    ' well.
                    objSellingAutoRows = dtblAdvIntercoImportSeliingYTD.Select("ManualValue = 'No' AND ManualRate = 'No'")
                    If objSellingAutoRows.Length > 0 Then
                    For iIndex = 0 To objSellingAutoRows.Length - 1
                        ' A group whose total Quantity is zero is skipped. It keeps its summed
                        ' Value, and no previous figure is fetched for it.
                        If Not IsDBNumberNull(objSellingAutoRows(iIndex).Item("Quantity")) = 0 Then
                            ' True marks the selling side for gf_RetrievePreviousYTD. The nine
                            ' arguments are the group key minus the flags and CurrencyMethod, plus
                            ' the period code. Price is passed raw, without IsDBNumberNull.
                            Dim dPreviousQuantity As Double = gf_RetrievePreviousYTD(True, objSellingAutoRows(iIndex).Item("EntityCode"), objSellingAutoRows(iIndex).Item("IsReference"), sFin_Period_Code, _
                                                                                       objSellingAutoRows(iIndex).Item("Fin_Adv_StockCode"), objSellingAutoRows(iIndex).Item("Price"), _
                                                                                       objSellingAutoRows(iIndex).Item("Fin_Dealing_Entity_Code"), objSellingAutoRows(iIndex).Item("DealIsReference"), _
                                                                                       objSellingAutoRows(iIndex).Item("SubGroupCode"))
                            ' This turns the cumulative quantity into the movement for this
                            ' period. For example, a group total of 15 with 12 already recorded
                            ' gives 3, and a previous figure above the total gives a negative
                            ' quantity.
                            Dim dQuantity As Double = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Quantity")) - dPreviousQuantity
                            ' Passing False as the digits argument converts to zero decimal
                            ' places, so the quantity is rounded to a whole number before it is
                            ' stored.
                            dQuantity = FormatNumber(dQuantity, False)
                            objSellingAutoRows(iIndex).Item("Quantity") = dQuantity

                            ' Value is rebuilt from the stored movement quantity rather than from
                            ' the summed Value. Continuing the example, 3 × 2 gives 6.
                            Dim dValue As Double = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Quantity")) * IsDBNumberNull(objSellingAutoRows(iIndex).Item("Price"))
                            dValue = FormatNumber(dValue, False)
                            objSellingAutoRows(iIndex).Item("Value") = dValue

                            ' LocalValue is then derived from the new Value and the group's Rate.
                            ' With Rate 1.5, the example gives 6 × 1.5 = 9. Value and LocalValue
                            ' are each rounded to zero decimals before storing.
                            Dim dLocalValue As Double = IsDBNumberNull(objSellingAutoRows(iIndex).Item("Value")) * IsDBNumberNull(objSellingAutoRows(iIndex).Item("Rate"))
                            dLocalValue = FormatNumber(dLocalValue, False)
                            objSellingAutoRows(iIndex).Item("LocalValue") = dLocalValue
                        End If
                    Next
                    End If
            End If

            ' PURCHASE
            If dtblAdvIntercoImportPurchaseYTD.Rows.Count > 0 Then
                ' Purchase groups are recalculated in the same way. Manual purchase rows keep
                ' their copied figures.
                objPurchaseAutoRows = dtblAdvIntercoImportPurchaseYTD.Select("ManualValue = 'No' AND ManualRate = 'No'")
                If objPurchaseAutoRows.Length > 0 Then
                    For iIndex = 0 To objPurchaseAutoRows.Length - 1
                        ' Zero-quantity purchase groups are left as summed, exactly as on the
                        ' selling side.
                        If Not IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Quantity")) = 0 Then
                            ' False marks the purchase side for the previous year-to-date lookup.
                            ' Otherwise the arguments match the selling call.
                            Dim dPreviousQuantity As Double = gf_RetrievePreviousYTD(False, objPurchaseAutoRows(iIndex).Item("EntityCode"), objPurchaseAutoRows(iIndex).Item("IsReference"), sFin_Period_Code, _
                                                                                       objPurchaseAutoRows(iIndex).Item("Fin_Adv_StockCode"), objPurchaseAutoRows(iIndex).Item("Price"), _
                                                                                       objPurchaseAutoRows(iIndex).Item("Fin_Dealing_Entity_Code"), objPurchaseAutoRows(iIndex).Item("DealIsReference"), _
                                                                                       objPurchaseAutoRows(iIndex).Item("SubGroupCode"))
                            ' The purchase movement is the group total minus the recorded figure,
                            ' and it can drop below zero.
                            Dim dQuantity As Double = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Quantity")) - dPreviousQuantity
                            dQuantity = FormatNumber(dQuantity, False)
                            objPurchaseAutoRows(iIndex).Item("Quantity") = dQuantity

                            ' Purchase Value is rebuilt as movement quantity times Price.
                            Dim dValue As Double = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Quantity")) * IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Price"))
                            dValue = FormatNumber(dValue, False)
                            objPurchaseAutoRows(iIndex).Item("Value") = dValue

                            ' Purchase LocalValue follows from the rebuilt Value and the group
                            ' Rate. Each of the three figures is rounded to zero decimals by
                            ' FormatNumber.
                            Dim dLocalValue As Double = IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Value")) * IsDBNumberNull(objPurchaseAutoRows(iIndex).Item("Rate"))
                            dLocalValue = FormatNumber(dLocalValue, False)
                            objPurchaseAutoRows(iIndex).Item("LocalValue") = dLocalValue
                        End If
                    Next
                End If
            End If

            ' The sources are cleared only after every read from them is finished. From here on,
            ' the YTD tables hold the only copy of the rows until the copy-back below completes.
            If dtblAdvIntercoImportSeliing.Rows.Count > 0 Then dtblAdvIntercoImportSeliing.Rows.Clear()
            If dtblAdvIntercoImportPurchase.Rows.Count > 0 Then dtblAdvIntercoImportPurchase.Rows.Clear()

            '--SELLING
            With dtblAdvIntercoImportSeliingYTD
                If .Rows.Count > 0 Then
                        ' Every YTD row is copied back, manual and automatic alike. The selling
                        ' table ends up with one row per group instead of one per imported line.
                        For iRows = 0 To .Rows.Count - 1
                            objNewRow = dtblAdvIntercoImportSeliing.NewRow
                            objNewRow.Item("EntityCode") = .Rows(iRows).Item("EntityCode")
                            objNewRow.Item("Entity") = .Rows(iRows).Item("Entity")
                            objNewRow.Item("IsReference") = .Rows(iRows).Item("IsReference")
                            objNewRow.Item("SubGroupCode") = .Rows(iRows).Item("SubGroupCode")
                            objNewRow.Item("Fin_Adv_StockCode") = .Rows(iRows).Item("Fin_Adv_StockCode")
                            objNewRow.Item("Fin_Dealing_Entity_Code") = .Rows(iRows).Item("Fin_Dealing_Entity_Code")
                            objNewRow.Item("DealIsReference") = .Rows(iRows).Item("DealIsReference")
                            objNewRow.Item("Quantity") = IsDBNumberNull(.Rows(iRows).Item("Quantity"))
                            objNewRow.Item("Price") = IsDBNumberNull(.Rows(iRows).Item("Price"))
                            objNewRow.Item("Value") = IsDBNumberNull(.Rows(iRows).Item("Value"))
                            objNewRow.Item("ManualValue") = .Rows(iRows).Item("ManualValue")
                            objNewRow.Item("CurrencyMethod") = .Rows(iRows).Item("CurrencyMethod")
                            objNewRow.Item("Rate") = IsDBNumberNull(.Rows(iRows).Item("Rate"))
                            objNewRow.Item("ManualRate") = .Rows(iRows).Item("ManualRate")
                            ' LocalValue is copied for every row, including zero-quantity
                            ' automatic groups that never had it set.
                            objNewRow.Item("LocalValue") = IsDBNumberNull(.Rows(iRows).Item("LocalValue"))
                            dtblAdvIntercoImportSeliing.Rows.Add(objNewRow)
                        Next
                End If
            End With

            '--PURCHASE
            With dtblAdvIntercoImportPurchaseYTD
                If .Rows.Count > 0 Then
                        ' The purchase table is refilled from its YTD table in the same way, with
                        ' the same columns.
                        For iRows = 0 To .Rows.Count - 1
                            objNewRow = dtblAdvIntercoImportPurchase.NewRow
                            objNewRow.Item("EntityCode") = .Rows(iRows).Item("EntityCode")
                            objNewRow.Item("Entity") = .Rows(iRows).Item("Entity")
                            objNewRow.Item("IsReference") = .Rows(iRows).Item("IsReference")
                            objNewRow.Item("SubGroupCode") = .Rows(iRows).Item("SubGroupCode")
                            objNewRow.Item("Fin_Adv_StockCode") = .Rows(iRows).Item("Fin_Adv_StockCode")
                            objNewRow.Item("Fin_Dealing_Entity_Code") = .Rows(iRows).Item("Fin_Dealing_Entity_Code")
                            objNewRow.Item("DealIsReference") = .Rows(iRows).Item("DealIsReference")
                            objNewRow.Item("Quantity") = IsDBNumberNull(.Rows(iRows).Item("Quantity"))
                            objNewRow.Item("Price") = IsDBNumberNull(.Rows(iRows).Item("Price"))
                            objNewRow.Item("Value") = IsDBNumberNull(.Rows(iRows).Item("Value"))
                            objNewRow.Item("ManualValue") = .Rows(iRows).Item("ManualValue")
                            objNewRow.Item("CurrencyMethod") = .Rows(iRows).Item("CurrencyMethod")
                            objNewRow.Item("Rate") = IsDBNumberNull(.Rows(iRows).Item("Rate"))
                            objNewRow.Item("ManualRate") = .Rows(iRows).Item("ManualRate")
                            objNewRow.Item("LocalValue") = IsDBNumberNull(.Rows(iRows).Item("LocalValue"))
                            dtblAdvIntercoImportPurchase.Rows.Add(objNewRow)
                        Next
                End If
            End With

            ' Reaching this line means every stage finished, and the flag is still True.
            gf_InitializeYTDMov = bHasInitialize
        Catch ex As Exception
            ' The error handler is called with False as its second argument, and the method then
            ' reports failure to its caller instead of rethrowing.
            gclsError.gf_ErrorHandler(ex, False)
            gf_InitializeYTDMov = False
        End Try
    End Function

#End Region
End Class
