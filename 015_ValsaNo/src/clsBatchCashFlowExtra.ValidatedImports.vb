' Checks the rows of the first table of a DataSet loaded from Excel against one of three cash flow
' import templates: movement, transfer or manual. Rows that pass are copied into a DataTable the
' caller supplies, and problems are written to tblErrorLog. Each function resets its state for
' every row and runs its lookups through pclsAutomationCFTemplate or pclsTrxCashFlowExtraEntry in
' a fixed order. Codes resolved by earlier checks feed later ones. A rejected row makes the
' function return False, but the loop goes on, so a single pass reports every bad row in the
' sheet.
#Region "Imports"

Imports FMergeBusiness

#End Region

Partial Public Class clsBatchCashFlowExtra
    Inherits clsData

#Region "Variable In Used"

#End Region

#Region "Upload Excel"

#Region "Validate - Excel"

    ''' <summary>
    ''' Validates the movement template and builds one dtblData row per accepted sheet row. The
    ''' chain is main category, sub category, cash flow header, transaction header, then equity rate
    ''' and duplicates. Each link uses codes resolved by the one before it. When blnIsEntityWs is
    ''' True, each row also gets a rate, an equity rate, Yes/No manual flags and a computed
    ''' LocalAmt. dtblData must already have every column written below; a missing column raises an
    ''' exception, which ends the whole run through the Catch block.
    ''' </summary>
    Private Function gf_ValidatedImportCFMvExcel(ByRef lExcelDataset As DataSet _
                                            , ByRef tblErrorLog As DataTable _
                                            , ByRef dtblData As DataTable _
                                            , ByRef blnIsEntityWs As Boolean _
                                            , ByRef numAddAvrRate As DrateTix.FMerge_NumberBox _
                                            , ByRef sOrWorksheetName As String _
                                            , ByRef numAddCloRate As DrateTix.FMerge_NumberBox _
                                            , ByRef dtblCFMainCat As DataTable _
                                            , ByRef dtblCFSubCat As DataTable _
                                            , ByRef dtblCFHeader As DataTable _
                                            , ByRef dtblCFTransactionHeader As DataTable _
                                            , ByRef dtblCFTransactionHeaderDetail As DataTable _
                                            ) As Boolean

        '---------------------------------------------
        'Purpose: Validated Import CF MV(Cash Flow Movement)
        '             Template Excel File
        '---------------------------------------------

        Try
            ' Starts as True and is only ever set to False. A single bad row makes the whole
            ' import report failure, yet valid rows are still added to dtblData, so the caller has
            ' to check the return value before using the table.
            gf_ValidatedImportCFMvExcel = True

            With lExcelDataset
                ' With no tables, or with an empty first table, nothing is validated or added, and
                ' the function returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRow As Integer
                            Dim intLoop As Integer

                            Dim blnDataOk As Boolean
                            Dim strMainCatCode As String
                            Dim strSubCatCode As String
                            Dim strCFHeaderCode As String
                            Dim strTrxHeaderCode As String

                            Dim dblRate As Double
                            Dim dblEquityRate As Double
                            Dim strManualRate As String
                            Dim strManualEquityRate As String
                            Dim dblAmount As Double


                            For intRow = 0 To .Rows.Count - 1
                                ' These variables are declared outside the loop, so they are
                                ' cleared for each row. Without the reset, a row that fails early
                                ' would keep the previous row's codes and rates.
                                blnDataOk = True
                                strMainCatCode = ""
                                strSubCatCode = ""
                                strCFHeaderCode = ""
                                strTrxHeaderCode = ""
                                dblAmount = 0
                                dblRate = 0
                                strManualRate = ""
                                dblEquityRate = 0
                                strManualEquityRate = ""

                                'Main Category (validate)
                                '-----------------------
                                If pclsAutomationCFTemplate.gf_ValidateCFMainCat(Trim(.Rows(intRow).Item("MainCategoryCode")), Trim(.Rows(intRow).Item("MainCategory")), tblErrorLog, intRow, "A", "B", sOrWorksheetName, strMainCatCode, dtblCFMainCat) Then
                                Else
                                    ' A failed main category clears blnDataOk. This skips the sub
                                    ' category, header, transaction header and equity rate checks,
                                    ' so a row logs an error only for the first level that fails.
                                    gf_ValidatedImportCFMvExcel = False
                                    blnDataOk = False
                                End If


                                'Sub Category (validate)
                                '-----------------------
                                If blnDataOk = True Then
                                    ' Sub category validation gets strMainCatCode, which comes
                                    ' from the main category check. It therefore only runs after
                                    ' that check has passed. The resolved sub category code is
                                    ' later used for the transaction header and equity rate
                                    ' checks.
                                    If pclsAutomationCFTemplate.gf_ValidateCFSubCat(Trim(.Rows(intRow).Item("SubCategoryCode")), Trim(.Rows(intRow).Item("SubCategory")), strSubCatCode, tblErrorLog, intRow, "C", "D", sOrWorksheetName, strMainCatCode, dtblCFSubCat) Then
                                    Else
                                        gf_ValidatedImportCFMvExcel = False
                                        blnDataOk = False
                                    End If
                                End If


                                'Cash Flow Header (validate)
                                '-----------------------
                                If blnDataOk Then
                                    ' The sheet code and description for the cash flow header are
                                    ' validated next. The letter pair passed with each check moves
                                    ' along the sheet two columns at a time: A/B, C/D, E/F, G/H.
                                    If pclsAutomationCFTemplate.gf_ValidateCFHeaderMov(Trim(.Rows(intRow).Item("CFHeaderCode")), Trim(.Rows(intRow).Item("CFHeader")), tblErrorLog, intRow, "E", "F", sOrWorksheetName, strCFHeaderCode, dtblCFHeader) Then
                                    Else
                                        gf_ValidatedImportCFMvExcel = False
                                        blnDataOk = False
                                    End If
                                End If


                                'Transcation Header (validate)
                                '-----------------------
                                If blnDataOk Then
                                    ' The transaction header check uses both strSubCatCode and
                                    ' strCFHeaderCode from the earlier steps. It also receives the
                                    ' header and detail lookup tables. Its resolved code ends up
                                    ' in Fin_TransactionHeaderCode.
                                    If pclsAutomationCFTemplate.gf_ValidateCFTransactionHeaderMov(Trim(.Rows(intRow).Item("TransactionHeaderCode")), Trim(.Rows(intRow).Item("TransactionHeader")), tblErrorLog, intRow, "G", "H", sOrWorksheetName, strSubCatCode, strCFHeaderCode, strTrxHeaderCode, dtblCFTransactionHeader, dtblCFTransactionHeaderDetail) Then
                                    Else
                                        gf_ValidatedImportCFMvExcel = False
                                        blnDataOk = False
                                    End If
                                End If


                                'Amount (validate/m)
                                '-----------------------
                                If IsDBNumberNull(.Rows(intRow).Item("Amount")) <> 0 Then
                                    ' The sheet value replaces the 0 default only when it is
                                    ' nonzero, so negative amounts are kept as they are. Amount is
                                    ' read whether or not the code checks passed.
                                    dblAmount = IsDBNumberNull(.Rows(intRow).Item("Amount"))
                                End If


                                'Rate
                                '-----------------------
                                If blnIsEntityWs = True Then
                                    ' Any nonzero Rate cell counts as a manual rate. A zero or
                                    ' blank cell gives "No", and the rate then comes from the
                                    ' average rate box instead.
                                    If IsDBNumberNull(.Rows(intRow).Item("Rate")) <> 0 Then
                                        strManualRate = "Yes"
                                    Else
                                        strManualRate = "No"
                                    End If

                                    If IsDBNumberNull(.Rows(intRow).Item("Rate")) <> 0 Then
                                        dblRate = IsDBNumberNull(.Rows(intRow).Item("Rate"))
                                    Else
                                        ' Fallback example: the Rate cell is empty and
                                        ' numAddAvrRate shows 3.5. ManualRate becomes "No" and
                                        ' dblRate becomes 3.5, which then drives the LocalAmt
                                        ' calculation.
                                        dblRate = IsDBNumberNull(numAddAvrRate.Text)
                                    End If


                                    'Eq Rate
                                    If blnDataOk Then
                                        ' The equity rate only runs on a valid row, because it
                                        ' needs the resolved strSubCatCode. A manual equity rate
                                        ' is accepted only for sub categories that
                                        ' gf_ValidatedEquitySubCat approves.
                                        If IsDBNumberNull(.Rows(intRow).Item("EquityRate")) <> 0 Then
                                            If Me.pclsTrxCashFlowExtraEntry.gf_ValidatedEquitySubCat(strSubCatCode) = True Then
                                                strManualEquityRate = "Yes"
                                                dblEquityRate = IsDBNumberNull(.Rows(intRow).Item("EquityRate"))
                                            Else
                                                ' Explicit errors pass intRow + 1, while the
                                                ' validator calls above receive the zero-based
                                                ' intRow. Column "K" marks the EquityRate cell.
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 17, "NoManualEquityRateForThisSubCat", sOrWorksheetName)
                                                gf_ValidatedImportCFMvExcel = False
                                                blnDataOk = False
                                            End If
                                        Else
                                            strManualEquityRate = "No"
                                            ' When the EquityRate cell is zero or blank, the value
                                            ' shown in numAddCloRate is used and the flag is "No".
                                            ' This mirrors the average rate fallback above.
                                            dblEquityRate = IsDBNumberNull(numAddCloRate.Text)
                                        End If
                                    End If
                                End If

                                'duplicate(validate)
                                '---------------------------------
                                If blnDataOk Then
                                    ' This compares the current row with every earlier row, so the
                                    ' work grows with the square of the row count. Row 0 has
                                    ' nothing before it. Only the later copy is rejected: if rows
                                    ' 2 and 5 match, row 5 is logged and row 2 is kept.
                                    If Not intRow = 0 Then
                                        If intRow - 1 >= 0 Then
                                            For intLoop = 0 To intRow - 1
                                                ' The comparison uses the raw trimmed sheet cells,
                                                ' not the resolved codes. An earlier row that failed
                                                ' validation can therefore still make this row a
                                                ' duplicate. Each matching earlier row logs its own
                                                ' error entry.
                                                If IsDBStrNull(Trim(.Rows(intLoop).Item("MainCategoryCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("MainCategoryCode"))) And IsDBStrNull(Trim(.Rows(intLoop).Item("SubCategoryCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("SubCategoryCode"))) And IsDBStrNull(Trim(.Rows(intLoop).Item("CFHeaderCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("CFHeaderCode"))) And IsDBStrNull(Trim(.Rows(intLoop).Item("TransactionHeaderCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("TransactionHeaderCode"))) And IsDBNumberNull(.Rows(intLoop).Item("Amount")) = IsDBNumberNull(.Rows(intRow).Item("Amount")) Then
                                                    ' On a non-entity sheet, matching category codes,
                                                    ' header codes, transaction header code and amount
                                                    ' are enough to reject the row.
                                                    If blnIsEntityWs = False Then
                                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 11, "", sOrWorksheetName)
                                                        gf_ValidatedImportCFMvExcel = False
                                                        blnDataOk = False
                                                    End If

                                                    If blnIsEntityWs = True Then
                                                        ' On an entity sheet, Rate and EquityRate must also
                                                        ' match. Rows with the same codes and amount but
                                                        ' different rates are kept as separate lines.
                                                        If IsDBNumberNull(.Rows(intLoop).Item("Rate")) = IsDBNumberNull(.Rows(intRow).Item("Rate")) And IsDBNumberNull(.Rows(intLoop).Item("EquityRate")) = IsDBNumberNull(.Rows(intRow).Item("EquityRate")) Then
                                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 11, "", sOrWorksheetName)
                                                            gf_ValidatedImportCFMvExcel = False
                                                            blnDataOk = False
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If


                                'To insert into temp tables
                                '-------------------------------
                                If blnDataOk Then
                                    Dim dtblDataRow As DataRow

                                    ' Only rows that passed every check reach this point. The
                                    ' resolved codes are stored here, not the raw cell text.
                                    dtblDataRow = dtblData.NewRow
                                    dtblDataRow("Fin_MainCategoryCode") = strMainCatCode
                                    dtblDataRow("Fin_SubCategoryCode") = strSubCatCode
                                    dtblDataRow("Fin_HeaderCode") = strCFHeaderCode
                                    dtblDataRow("Fin_TransactionHeaderCode") = strTrxHeaderCode
                                    dtblDataRow("Amount") = dblAmount

                                    If blnIsEntityWs = True Then
                                        dtblDataRow("Rate") = dblRate
                                        dtblDataRow("ManualRate") = strManualRate

                                        If dblRate <> 0 Then
                                            ' FormatNumber with False as the digit count converts
                                            ' False to 0 decimal places. Example: Amount 200 times
                                            ' Rate 4.5 gives 900, stored as the formatted text
                                            ' "900", and 12.6 times 1 gives "13".
                                            dtblDataRow("LocalAmt") = FormatNumber(IsDBNumberNull(dblAmount * dblRate), False)
                                        Else
                                            ' A zero rate, from the sheet and the box together,
                                            ' gives a LocalAmt of 0 rather than a product.
                                            dtblDataRow("LocalAmt") = 0
                                        End If

                                        dtblDataRow("EquityRate") = dblEquityRate
                                        dtblDataRow("ManualEquityRate") = strManualEquityRate
                                    End If
                                    ' Rows are added one at a time, so an exception later in the
                                    ' loop leaves the earlier accepted rows in dtblData.
                                    dtblData.Rows.Add(dtblDataRow)
                                End If

                            Next
                        End If
                    End With
                End If
            End With

        Catch exERR As Exception
            ' Any exception, such as a missing sheet or output column, is passed to gclsError
            ' without stopping the application. The function then returns False, and the rows
            ' after that point are not checked.
            gclsError.gf_ErrorHandler(exERR, False)
            gf_ValidatedImportCFMvExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Validates the transfer template. Each row names a debit and a credit account, both checked
    ''' against dtbCFTrf, and then the pair is checked at COA sub category level. Rates, equity
    ''' rates, duplicates and output follow the same pattern as the movement function. The equity
    ''' rate rule depends on the debit/credit pair rather than on a sub category.
    ''' </summary>
    Private Function gf_ValidatedImportUCFTrfExcel(ByRef lExcelDataset As DataSet _
                                            , ByRef tblErrorLog As DataTable _
                                            , ByRef dtblData As DataTable _
                                            , ByRef blnIsEntityWs As Boolean _
                                            , ByRef numAddAvrRate As DrateTix.FMerge_NumberBox _
                                            , ByRef sOrWorksheetName As String _
                                            , ByRef numAddCloRate As DrateTix.FMerge_NumberBox _
                                            , ByRef dtbCFTrf As DataTable _
                                            , ByRef dtblCOASubCat As DataTable _
                                            , ByRef dtblCOASubCatEquity As DataTable _
                                            ) As Boolean

        '---------------------------------------------
        'Purpose: Validated Import CF Transfer
        '             Template Excel File
        '---------------------------------------------

        Try
            ' As in the movement function, one bad row makes the result False while the other rows
            ' are still processed and kept.
            gf_ValidatedImportUCFTrfExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRow As Integer
                            Dim intLoop As Integer
                            Dim blnDataOk As Boolean

                            Dim strDrCode As String
                            Dim strCrCode As String
                            Dim dblAmount As Double
                            Dim dblRate As Double
                            Dim dblEquityRate As Double
                            Dim strManualRate As String
                            Dim strManualEquityRate As String

                            For intRow = 0 To .Rows.Count - 1
                                blnDataOk = True
                                ' Reset for each row, because a rejected row must not carry over
                                ' the previous row's account codes or rates.
                                strDrCode = ""
                                strCrCode = ""
                                dblAmount = 0
                                dblRate = 0
                                strManualRate = ""
                                dblEquityRate = 0
                                strManualEquityRate = ""

                                'Dr Account - Code (Validate)
                                '-----------------------
                                If pclsAutomationCFTemplate.gf_ValidateCFTrf(Trim(.Rows(intRow).Item("DrAcctCode")), Trim(.Rows(intRow).Item("DrAcctDesc")), strDrCode, tblErrorLog, intRow, "A", "B", sOrWorksheetName, dtbCFTrf) Then
                                Else
                                    gf_ValidatedImportUCFTrfExcel = False
                                    blnDataOk = False
                                End If


                                'Cr Account - Code (Validate)
                                '-----------------------
                                If pclsAutomationCFTemplate.gf_ValidateCFTrf(Trim(.Rows(intRow).Item("CrAcctCode")), Trim(.Rows(intRow).Item("CrAcctDesc")), strCrCode, tblErrorLog, intRow, "C", "D", sOrWorksheetName, dtbCFTrf) Then
                                Else
                                    ' The credit account check does not depend on the debit
                                    ' result. When both are wrong, the row logs both errors, for
                                    ' columns A/B and C/D.
                                    gf_ValidatedImportUCFTrfExcel = False
                                    blnDataOk = False
                                End If

                                'COA Level (Validate)
                                '-----------------------
                                If blnDataOk = True Then
                                    ' Checked only when both accounts resolved, because
                                    ' gf_ValidatedCOALevelSubCat needs strDrCode and strCrCode. A
                                    ' failing pair logs its error against column A.
                                    If Not Me.pclsTrxCashFlowExtraEntry.gf_ValidatedCOALevelSubCat(strDrCode, strCrCode, dtblCOASubCat) Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 13, "", sOrWorksheetName)
                                        gf_ValidatedImportUCFTrfExcel = False
                                        blnDataOk = False
                                    End If
                                End If


                                'Amount (Validate/m)
                                '-----------------------
                                If IsDBNumberNull(.Rows(intRow).Item("Amount")) <> 0 Then
                                    dblAmount = IsDBNumberNull(.Rows(intRow).Item("Amount"))
                                End If


                                ' The rate block runs only on entity sheets; otherwise the Rate,
                                ' ManualRate, LocalAmt and equity columns are never touched.
                                If blnIsEntityWs = True Then

                                    'Rate
                                    '-----------------------
                                    If IsDBNumberNull(.Rows(intRow).Item("Rate")) <> 0 Then
                                        strManualRate = "Yes"
                                    Else
                                        strManualRate = "No"
                                    End If

                                    If IsDBNumberNull(.Rows(intRow).Item("Rate")) <> 0 Then
                                        dblRate = IsDBNumberNull(.Rows(intRow).Item("Rate"))
                                    Else
                                        ' Example: a blank Rate cell with the average rate box at
                                        ' 1.2 gives dblRate 1.2 and ManualRate "No".
                                        dblRate = IsDBNumberNull(numAddAvrRate.Text)
                                    End If

                                    'Eq Rate
                                    If blnDataOk Then
                                        ' Only a nonzero EquityRate cell triggers the pair check.
                                        ' A blank cell falls back to the numAddCloRate value.
                                        If IsDBNumberNull(.Rows(intRow).Item("EquityRate")) <> 0 Then
                                            Dim blnNotExistCode As Boolean
                                            Dim blmEQSubCatMandatory As Boolean
                                            blnNotExistCode = False
                                            blmEQSubCatMandatory = False

                                            ' gs_ValidatedCOALevelSubCatEquity reports through two
                                            ' ByRef flags. Both start at False here, so a call
                                            ' that sets neither leaves them False.
                                            Me.pclsTrxCashFlowExtraEntry.gs_ValidatedCOALevelSubCatEquity(strDrCode, strCrCode, blnNotExistCode, blmEQSubCatMandatory, dtblCOASubCatEquity)

                                            ' A manual equity rate is allowed when either flag
                                            ' comes back True. Otherwise it is logged against
                                            ' column G and the row is rejected.
                                            If blnNotExistCode = True Or blmEQSubCatMandatory = True Then
                                                strManualEquityRate = "Yes"
                                                dblEquityRate = IsDBNumberNull(.Rows(intRow).Item("EquityRate"))
                                            Else
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", intRow + 1, 17, "NoManualEquityRateForThisCOASubCat", sOrWorksheetName)
                                                gf_ValidatedImportUCFTrfExcel = False
                                                blnDataOk = False
                                            End If
                                        Else
                                            strManualEquityRate = "No"
                                            dblEquityRate = IsDBNumberNull(numAddCloRate.Text)
                                        End If
                                    End If

                                End If


                                'duplicate (Validate)
                                '---------------------------------
                                If Not intRow = 0 Then
                                    If intRow - 1 >= 0 Then
                                        ' Unlike the movement function, this duplicate scan runs
                                        ' even when the row already failed. A row can therefore
                                        ' log both an account error and a duplicate error.
                                        For intLoop = 0 To intRow - 1
                                            ' Raw debit code, credit code and amount cells are
                                            ' compared with each earlier row. On entity sheets,
                                            ' the rates are compared as well before a row counts
                                            ' as a duplicate.
                                            If IsDBStrNull(Trim(.Rows(intLoop).Item("DrAcctCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("DrAcctCode"))) And IsDBStrNull(Trim(.Rows(intLoop).Item("CrAcctCode"))) = IsDBStrNull(Trim(.Rows(intRow).Item("CrAcctCode"))) And IsDBNumberNull(.Rows(intLoop).Item("Amount")) = IsDBNumberNull(.Rows(intRow).Item("Amount")) Then
                                                If blnIsEntityWs = False Then
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 11, "", sOrWorksheetName)
                                                    gf_ValidatedImportUCFTrfExcel = False
                                                    blnDataOk = False
                                                End If

                                                If blnIsEntityWs = True Then
                                                    ' The rates only decide the outcome on entity
                                                    ' sheets. There, identical accounts and amount with
                                                    ' a different Rate or EquityRate are allowed.
                                                    If IsDBNumberNull(.Rows(intLoop).Item("Rate")) = IsDBNumberNull(.Rows(intRow).Item("Rate")) And IsDBNumberNull(.Rows(intLoop).Item("EquityRate")) = IsDBNumberNull(.Rows(intRow).Item("EquityRate")) Then
                                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 11, "", sOrWorksheetName)
                                                        gf_ValidatedImportUCFTrfExcel = False
                                                        blnDataOk = False
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If

                                'To insert into temp tables
                                '-------------------------------
                                If blnDataOk Then
                                    Dim dtblDataRow As DataRow

                                    dtblDataRow = dtblData.NewRow
                                    ' The resolved debit and credit codes are stored, not the
                                    ' sheet text.
                                    dtblDataRow("DrFin_COA_Code") = strDrCode
                                    dtblDataRow("CrFin_COA_Code") = strCrCode
                                    dtblDataRow("Amount") = dblAmount

                                    If blnIsEntityWs = True Then
                                        dtblDataRow("Rate") = dblRate
                                        dtblDataRow("ManualRate") = strManualRate

                                        If dblRate <> 0 Then
                                            ' Same whole-number formatting as the movement import.
                                            ' Example: Amount 50 times Rate 2.25 gives 112.5,
                                            ' which becomes "112" or "113" depending on
                                            ' FormatNumber rounding.
                                            dtblDataRow("LocalAmt") = FormatNumber(IsDBNumberNull(dblAmount * dblRate), False)
                                        Else
                                            dtblDataRow("LocalAmt") = 0
                                        End If

                                        dtblDataRow("EquityRate") = dblEquityRate
                                        dtblDataRow("ManualEquityRate") = strManualEquityRate
                                    End If

                                    ' The row is added immediately, so rows accepted before an
                                    ' exception stay in dtblData.
                                    dtblData.Rows.Add(dtblDataRow)
                                End If

                            Next

                        End If
                    End With
                End If
            End With

        Catch exERR As Exception
            ' The exception goes to gclsError without stopping the application, and the function
            ' returns False. Rows after the failing one are not processed.
            gclsError.gf_ErrorHandler(exERR, False)
            gf_ValidatedImportUCFTrfExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the manual template. Each row needs a valid main category and a sub category
    ''' within it. The amount, local amount and two effect posting flags are copied with no further
    ''' checks. There is no duplicate scan and no rate lookup, and LocalAmt is taken from the sheet
    ''' rather than calculated.
    ''' </summary>
    Private Function gf_ValidatedImportManualExcel(ByRef lExcelDataset As DataSet _
                                            , ByRef tblErrorLog As DataTable _
                                            , ByRef dtblData As DataTable _
                                            , ByRef blnIsEntityWs As Boolean _
                                            , ByRef sOrWorksheetName As String _
                                            , ByRef dtblCFMainCat As DataTable _
                                            , ByRef dtblCFSubCat As DataTable _
                                            ) As Boolean

        '---------------------------------------------
        'Purpose: Validated Import CF Manual
        '             Template Excel File
        '---------------------------------------------

        Try
            ' Starts True and changes only when a category check fails or an exception occurs.
            ' Rows that pass are still added even when the result is False.
            gf_ValidatedImportManualExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim intRow As Integer
                            Dim blnDataOk As Boolean

                            Dim strMainCatCode As String
                            Dim strSubCatCode As String
                            Dim dblAmount As Double
                            Dim strEffectPostingOne As String
                            Dim dblLocalAmount As Double
                            Dim strEffectPostingTwo As String

                            For intRow = 0 To .Rows.Count - 1
                                ' Per-row reset, so a failed row cannot pass on the previous row's
                                ' category codes, amounts or flags.
                                blnDataOk = True
                                strMainCatCode = ""
                                strSubCatCode = ""
                                dblAmount = 0
                                strEffectPostingOne = ""
                                dblLocalAmount = 0
                                strEffectPostingTwo = ""

                                'Main Category (validate)
                                '-----------------------
                                If pclsAutomationCFTemplate.gf_ValidateCFMainCat(Trim(.Rows(intRow).Item("MainCategoryCode")), Trim(.Rows(intRow).Item("MainCategory")), tblErrorLog, intRow, "A", "B", sOrWorksheetName, strMainCatCode, dtblCFMainCat) Then
                                Else
                                    gf_ValidatedImportManualExcel = False
                                    blnDataOk = False
                                End If


                                'Sub Cat (validate)
                                '-----------------------
                                If blnDataOk = True Then
                                    ' Depends on strMainCatCode from the main category check, so
                                    ' it is skipped when that check fails. Each row then logs at
                                    ' most one category error.
                                    If pclsAutomationCFTemplate.gf_ValidateCFSubCat(Trim(.Rows(intRow).Item("SubCategoryCode")), Trim(.Rows(intRow).Item("SubCategory")), strSubCatCode, tblErrorLog, intRow, "C", "D", sOrWorksheetName, strMainCatCode, dtblCFSubCat) Then
                                    Else
                                        gf_ValidatedImportManualExcel = False
                                        blnDataOk = False
                                    End If
                                End If


                                'Amount (validate/m)
                                '-----------------------
                                If IsDBNumberNull(.Rows(intRow).Item("Amount")) <> 0 Then
                                    ' Nonzero values replace the 0 default and negatives are kept.
                                    ' A zero or blank cell stays 0.
                                    dblAmount = IsDBNumberNull(.Rows(intRow).Item("Amount"))
                                End If

                                'Effect Posting One (validate/m)
                                '-----------------------
                                If IsDBStrNull(.Rows(intRow).Item("EffectPostingOne")) <> "" Then
                                    ' Any non-empty text in EffectPostingOne counts as "Yes",
                                    ' whatever it says. For example "x" or "No" both give "Yes",
                                    ' and only an empty cell gives "No".
                                    strEffectPostingOne = "Yes"
                                Else
                                    strEffectPostingOne = "No"
                                End If

                                'Local Amount (validate/m)
                                '-----------------------
                                If IsDBNumberNull(.Rows(intRow).Item("LocalAmount")) <> 0 Then
                                    ' The local amount is copied straight from the sheet. Unlike
                                    ' the other two templates, it is not calculated from a rate.
                                    dblLocalAmount = IsDBNumberNull(.Rows(intRow).Item("LocalAmount"))
                                End If

                                'Effect Posting Two (validate/m)
                                '-----------------------
                                If IsDBStrNull(.Rows(intRow).Item("EffectPostingTwo")) <> "" Then
                                    ' Same rule as EffectPostingOne: any text gives "Yes" and an
                                    ' empty cell gives "No".
                                    strEffectPostingTwo = "Yes"
                                Else
                                    strEffectPostingTwo = "No"
                                End If


                                ' Only the category checks can reject a row here. Amount and flag
                                ' values never set blnDataOk to False.
                                If blnDataOk Then
                                    Dim dtblDataRow As DataRow

                                    ' dtblData must contain these six columns. A missing column
                                    ' throws, and the Catch block then returns False.
                                    dtblDataRow = dtblData.NewRow
                                    dtblDataRow("Fin_MainCategoryCode") = strMainCatCode
                                    dtblDataRow("Fin_SubCategoryCode") = strSubCatCode
                                    dtblDataRow("Amount") = dblAmount
                                    dtblDataRow("EffectPostingOne") = strEffectPostingOne
                                    dtblDataRow("LocalAmt") = dblLocalAmount
                                    dtblDataRow("EffectPostingTwo") = strEffectPostingTwo
                                    dtblData.Rows.Add(dtblDataRow)
                                End If

                            Next
                        End If
                    End With
                End If
            End With

        Catch exERR As Exception
            ' The exception is reported through gclsError without stopping the application, and
            ' the function returns False. Rows added before the failure stay in dtblData.
            gclsError.gf_ErrorHandler(exERR, False)
            gf_ValidatedImportManualExcel = False
        End Try

    End Function

#End Region

#End Region

End Class
