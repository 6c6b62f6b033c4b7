' Validates each row of the first sheet of an imported inventory-code setup workbook and copies
' every row that passes into the caller's table. For each row, a stock-code lookup runs first.
' When that lookup yields no code, the row is checked for duplicates against existing records and
' then against rows already in tblTable. After that come eight chart-of-account code and
' description pairs, each validated with its own type number from 1 to 8. The first failing check
' writes entries to tblErrorLog through ps_ImportRefEntityExcelValidation, and the row's remaining
' checks are skipped. Because accepted rows are appended to tblTable inside the loop, each later
' sheet row is also compared with the rows accepted before it.
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness

Partial Public Class clsAutomationAdvInterCoStock : Inherits clsData

    ''' <summary>
    ''' Expects table 0 of lExcelDataset to hold the Code, Description and eight COA code and
    ''' description columns, and tblTable to hold the Fin_ columns written below. A missing column
    ''' throws, which is caught and makes the result False. tblTable is both read by the duplicate
    ''' filters and appended to, so it must be the same table across the whole import.
    ''' </summary>
    Private Function gf_ValidatedImportInvCodeSetupExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef tblTable As DataTable) As Boolean
        Dim bValid As Boolean
        Dim iRow As Integer
        Dim bErrorFlag As Boolean
        ' These receive, through ByRef, the codes resolved by the validators, and they are written
        ' into the new row when every check passes.
        Dim sStockCode, sSalesCOACode, sPurchaseCOACode, sInvCOACode, sUnrealProfCOACode, sDeferTaxCOACode, sTaxExpCOACode, sNCIBSCOACode, sNCIISCOACode As String
        Dim lDataRows() As DataRow
        Dim sCode, sDesc As String
        Dim lDescRows() As DataRow
        Dim sCode2, sDesc2 As String

        Try
            Dim tblDtTable As DataTable

            ' Starts True, so an empty dataset or a sheet with no rows returns True with nothing
            ' logged or added.
            bValid = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    tblDtTable = .Tables(0)
                    If tblDtTable.Rows.Count > 0 Then
                        For iRow = 0 To tblDtTable.Rows.Count - 1
                            ' bErrorFlag stays True while the row has passed every check so far.
                            ' Each failure sets it False, which skips the remaining checks and the
                            ' add, so each row reports at most one failing check.
                            bErrorFlag = True

                            ' Reset on every row so a code resolved for the previous row cannot
                            ' carry over into this one.
                            sStockCode = ""
                            sSalesCOACode = ""
                            sPurchaseCOACode = ""
                            sInvCOACode = ""
                            sUnrealProfCOACode = ""
                            sDeferTaxCOACode = ""
                            sTaxExpCOACode = ""
                            sNCIBSCOACode = ""
                            sNCIISCOACode = ""

                            ' gf_ValidatedInvStockCode fills sStockCode by reference. Every
                            ' duplicate check below runs only when it leaves sStockCode empty.
                            Call gf_ValidatedInvStockCode(Trim(tblDtTable.Rows(iRow)("Code")), Trim(tblDtTable.Rows(iRow)("Description")), sStockCode)
                            If sStockCode = "" Then
                                'Stock Code & Stock Code Desc Same Or Duplicate With Existing Record 
                                If gf_ValidatedInvStockCodeDuplicated(Trim(tblDtTable.Rows(iRow)("Code")), Trim(tblDtTable.Rows(iRow)("Description"))) = True Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, 12, "Inventoty Code Setup")
                                    ' iRow + 1 turns the zero-based loop index into a one-based
                                    ' row number, so iRow 0 is logged as row 1. "A" names the Code
                                    ' column, and 12 is the message number passed on to the shared
                                    ' logger.
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If

                            'Stock Code Desc Duplicate With Existing Record 
                            If bErrorFlag = True Then
                                ' This runs only when the existing-record code duplicate check
                                ' above found nothing. It then asks whether the description alone
                                ' clashes with an existing record and logs against column "B" with
                                ' message 13.
                                If sStockCode = "" Then
                                    If gf_ValidatedInvStockCodeDescDuplicated(Trim(tblDtTable.Rows(iRow)("Code")), Trim(tblDtTable.Rows(iRow)("Description"))) = True Then
                                        'call common function to add Error Log
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, 13, "Inventoty Code Setup")
                                        bValid = False
                                        bErrorFlag = False
                                    End If
                                End If
                            End If
                            'End; Stock Code Desc Duplicate With Existing Record 

                            'Stock Code Duplicate in System (Code same but Desc not same) 
                            If bErrorFlag = True Then
                                If sStockCode = "" Then
                                    ' The Select filters are skipped while tblTable is still
                                    ' empty, for example for the first sheet row when the caller
                                    ' passes an empty table.
                                    If tblTable.Rows.Count > 0 Then
                                        sCode = Trim(tblDtTable.Rows(iRow)("Code"))
                                        ' Doubling single quotes escapes them inside a
                                        ' DataTable.Select string literal. For example, the code
                                        ' O'Brien becomes 'O''Brien' in the filter, so the quote
                                        ' cannot end the literal early.
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(tblDtTable.Rows(iRow)("Description"))
                                        sDesc = sDesc.Replace("'", "''")
                                        ' This matches rows with the same code but a different
                                        ' description. For example, if a row with Code "ABC" and
                                        ' Description "Box" was accepted earlier, a later "ABC" /
                                        ' "Crate" row matches and is logged against column A with
                                        ' message 14.
                                        lDataRows = tblTable.Select("Code = " & "'" & sCode & "'" & " AND Description <> " & "'" & sDesc & "'")
                                        If lDataRows.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, 14, "Inventoty Code Setup")
                                            bValid = False
                                            bErrorFlag = False
                                        End If
                                    End If
                                End If
                            End If
                            'Stock Code Duplicate in System (Code same but Desc not same) 

                            'Stock Desc Duplicate in System (Code not same but Desc same) 
                            If bErrorFlag = True Then
                                If sStockCode = "" Then
                                    If tblTable.Rows.Count > 0 Then
                                        sCode2 = Trim(tblDtTable.Rows(iRow)("Code"))
                                        sCode2 = sCode2.Replace("'", "''")
                                        sDesc2 = Trim(tblDtTable.Rows(iRow)("Description"))
                                        sDesc2 = sDesc2.Replace("'", "''")
                                        ' This is the mirror of the previous filter: a different
                                        ' code with the same description. For example, "XYZ" /
                                        ' "Box" after an accepted "ABC" / "Box" is logged against
                                        ' column B with message 15. A row identical in both code
                                        ' and description to an accepted row matches neither
                                        ' filter.
                                        lDescRows = tblTable.Select("Code <> " & "'" & sCode2 & "'" & " AND Description = " & "'" & sDesc2 & "'")
                                        If lDescRows.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, 15, "Inventoty Code Setup")
                                            bValid = False
                                            bErrorFlag = False
                                        End If
                                    End If
                                End If
                            End If
                            'Stock Desc Duplicate in System (Code not same but Desc same) 

                            If bErrorFlag = True Then
                                ' The third argument tells gf_ValidatedCOA which account slot is
                                ' being checked; here it is 1, and the later pairs use 2 to 8. On
                                ' failure both the code column and the description column are
                                ' logged, so the column letters advance two per pair, from C/D
                                ' through Q/R.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("SalesCOACode")), Trim(tblDtTable.Rows(iRow)("SalesCOADesc")), 1, sSalesCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, 35, "")
                                    ' The second entry marks the description column with the same
                                    ' message number, so the error log shows both cells of the
                                    ' failing pair.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, 35, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the purchase pair, type 2, logged on columns E/F. It
                                ' runs only if the sales pair succeeded, because the earlier
                                ' failure would have cleared bErrorFlag.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("PurchaseCOACode")), Trim(tblDtTable.Rows(iRow)("PurchaseCOADesc")), 2, sPurchaseCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 35, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iRow + 1, sOriWsName, 35, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the inventory pair, type 3. Its failure uses message 36,
                                ' not 35, so message numbers are not unique to one pair; 36 is
                                ' also used for type 5.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("InventoryCOACode")), Trim(tblDtTable.Rows(iRow)("InventoryCOADesc")), 3, sInvCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", iRow + 1, sOriWsName, 36, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", iRow + 1, sOriWsName, 36, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the unrealised-profit pair, type 4, logged on columns
                                ' I/J with message 35.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("UnrealCOACode")), Trim(tblDtTable.Rows(iRow)("UnrealCOADesc")), 4, sUnrealProfCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", iRow + 1, sOriWsName, 35, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", iRow + 1, sOriWsName, 35, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the deferred-tax pair, type 5, logged on columns K/L
                                ' with message 36.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("DeferTaxCOACode")), Trim(tblDtTable.Rows(iRow)("DeferTaxCOADesc")), 5, sDeferTaxCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", iRow + 1, sOriWsName, 36, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", iRow + 1, sOriWsName, 36, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the tax-expenses pair, type 6, logged on columns M/N
                                ' with message 37.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("TaxExpensesCOACode")), Trim(tblDtTable.Rows(iRow)("TaxExpensesCOADesc")), 6, sTaxExpCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", iRow + 1, sOriWsName, 37, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "N", iRow + 1, sOriWsName, 37, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the pair with type 7, logged on columns O/P with message
                                ' 38.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("NCIBSCOACode")), Trim(tblDtTable.Rows(iRow)("NCIBSCOADesc")), 7, sNCIBSCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "O", iRow + 1, sOriWsName, 38, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "P", iRow + 1, sOriWsName, 38, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If
                            If bErrorFlag = True Then
                                ' This is the last pair, type 8, on columns Q/R with message 39.
                                ' When it passes, every resolved code for the row is known.
                                If Not gf_ValidatedCOA(Trim(tblDtTable.Rows(iRow)("NCIISCOACode")), Trim(tblDtTable.Rows(iRow)("NCIISCOADesc")), 8, sNCIISCOACode) Then
                                    'call common function to add Error Log
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Q", iRow + 1, sOriWsName, 39, "")
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "R", iRow + 1, sOriWsName, 39, "")
                                    bValid = False
                                    bErrorFlag = False
                                End If
                            End If

                            ' Only rows that cleared all checks are added. Adding them here,
                            ' inside the loop, is what lets the filters above catch clashes
                            ' between two sheet rows of the same import.
                            If bErrorFlag = True Then
                                'add line to core table
                                Dim dtRow As DataRow = tblTable.NewRow
                                ' sStockCode is still empty for any row that reached the duplicate
                                ' checks, so such rows store an empty Fin_Adv_StockCode. Code and
                                ' Description are stored trimmed, matching the values the filters
                                ' compare.
                                dtRow.Item("Fin_Adv_StockCode") = sStockCode
                                dtRow.Item("Code") = Trim(tblDtTable.Rows(iRow)("Code"))
                                dtRow.Item("Description") = Trim(tblDtTable.Rows(iRow)("Description"))
                                dtRow.Item("Fin_Sales_Code") = sSalesCOACode
                                dtRow.Item("Fin_Purchase_Code") = sPurchaseCOACode
                                dtRow.Item("Fin_Inventory_Code") = sInvCOACode
                                dtRow.Item("Fin_UnrealProfCode") = sUnrealProfCOACode
                                dtRow.Item("Fin_DeferTaxCode") = sDeferTaxCOACode
                                dtRow.Item("Fin_TaxExpensesCode") = sTaxExpCOACode
                                dtRow.Item("Fin_NCIBS_Code") = sNCIBSCOACode
                                dtRow.Item("Fin_NCIIS_Code") = sNCIISCOACode
                                ' The row joins tblTable at once. It becomes visible to the next
                                ' iteration's Select filters and, through the ByRef parameter, to
                                ' the caller.
                                tblTable.Rows.Add(dtRow)
                            End If
                        Next
                    End If
                    tblDtTable = Nothing
                End If
            End With

        Catch ex As Exception
            ' The shared handler receives False as its second argument. After any exception the
            ' function reports failure, even if some rows were already added to tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            bValid = False
        End Try

        ' True only when no row logged an error and no exception occurred. A False result can
        ' still leave valid rows added to tblTable.
        Return bValid
    End Function

End Class
