' Validates the rows of an imported worksheet of stock unreal-profit data and turns each valid row
' into a record in a caller-supplied table. gf_ValidatedImportUnrealProfitExcel reads the first
' table of the dataset row by row. It resolves the entity, stock, dealing entity and currency,
' derives the inventory amount, unreal profit, rate and local value, and logs every failure into
' tblErrorLog through ps_ImportStockExcelValidation. gf_ValidatedStock supplies the stock lookup,
' querying M_AdvInterCo_Stock_Main for the current group. Only rows that pass every check are
' appended, and the function returns True only when no row failed and no exception occurred.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsException
Imports FMergeBusiness.clsCommonFunction
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports System.Runtime.InteropServices.Marshal
Imports FMergeBusiness.clsMasterTemplate
Imports DrateTix.usrProgressBar
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits FMergeBusiness.clsData

#Region "Use this function to validate data from import excel file (Ver 1.0) - Unreal Profit"

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' Populate data to grid
    ''' </summary>
    ''' <param name="lExcelDataset">Dataset (In)</param>
    ''' <param name="tblErrorLog">Datatable (In/ Out)</param>
    ''' <param name="tblTable">Datatable (In/ Out)</param>
    ''' -----------------------------------------------------------------------
    Public Function gf_ValidatedImportUnrealProfitExcel( _
        ByRef lExcelDataset As DataSet, _
        ByRef tblErrorLog As DataTable, _
        ByRef cboPeriod As FMerge_LookUp, _
        ByRef tblTable As DataTable, _
        ByRef sContraEntityCode As String, _
        ByRef blnImportSubGroup As Boolean, _
        ByRef sEntity As String, _
        ByRef sOrWorksheetName As String) As Boolean
        ' Declared outside the Try so that both the Catch block and the final Return can reach it.
        ' It starts True, and any failed row or exception sets it to False for good.
        Dim blnPassAllValidation As Boolean
        Try
            Dim blnPassRowValidation As Boolean
            Dim strCurrencyMethod As String
            Dim sManualRate As String
            Dim sLocalValue As String
            Dim intRow As Integer
            Dim dr As DataRow
            Dim tblExcel As DataTable

            Dim MaP_EntityCode As String
            Dim sIsReference As String
            Dim sStockCode As String
            Dim MaP_DealEntityCode As String
            Dim MaP_DealIsReference As String
            Dim MaP_Quantity As String
            Dim MaP_Price As String
            Dim sInventoryAmt As String
            Dim MaP_ProfitMargin As String
            Dim sUnrealProfit As String
            ' Holds the row's rate in both cases, whether it was looked up from the system or
            ' taken from the sheet's Rate column when that is non-zero.
            Dim sSystemRate As String
            Dim sIsBuyer As String
            Dim sManualInventory As String
            Dim sManualUnrealProf As String
            Dim sDCurrencyCode As String
            Dim sDCurrencyDesc As String
            Dim sHCurrencyCode As String
            Dim sHCurrencyDesc As String
            Dim sContraCode As String
            Dim sContraDesc As String

            'default set pass all validation
            blnPassAllValidation = True

            ' Only the first table of the dataset is read. A dataset with no tables, or a first
            ' table with no rows, leaves tblTable untouched and returns True.
            If lExcelDataset.Tables.Count > 0 Then
                tblExcel = lExcelDataset.Tables(0)
                If tblExcel.Rows.Count > 0 Then
                    ' Rows are validated independently, so one bad row does not stop later rows.
                    ' Errors report the row as intRow + 1, giving a 1-based row number.
                    For intRow = 0 To tblExcel.Rows.Count - 1
                        'intRow start from 0
                        blnPassRowValidation = True

                        ' Every per-row value is reset here because later steps assign them only
                        ' on some paths. Without the reset, a row could carry the previous row's
                        ' currency method, rate or local value into its output.
                        MaP_EntityCode = ""
                        sIsReference = ""
                        sStockCode = ""
                        MaP_DealEntityCode = ""
                        MaP_DealIsReference = ""
                        sIsBuyer = ""
                        MaP_Quantity = ""
                        MaP_Price = ""
                        sInventoryAmt = ""
                        sManualInventory = ""
                        MaP_ProfitMargin = ""
                        sUnrealProfit = ""
                        sManualUnrealProf = ""
                        strCurrencyMethod = ""
                        sManualRate = ""
                        sSystemRate = ""
                        sLocalValue = ""

                        'Validation 1. validate Ref Entity code (Entity)
                        If Not pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(tblExcel.Rows(intRow).Item("Entity")), MaP_EntityCode, sIsReference) Then
                            ' An unknown entity is logged against column A. In a sub-group import
                            ' the code is 10 with no extra text; otherwise it is 11 with sEntity
                            ' as the message text.
                            If blnImportSubGroup = True Then
                                ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(intRow + 1), 10, "", sOrWorksheetName)
                            Else
                                ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(intRow + 1), 11, sEntity, sOrWorksheetName)
                            End If
                            blnPassAllValidation = False
                            blnPassRowValidation = False
                        End If

                        'Default Contra Entity Code
                        If blnPassRowValidation AndAlso sIsReference = "No" Then
                            ' A non-reference entity is accepted only if it equals
                            ' sContraEntityCode, and a mismatch is reported with the same column A
                            ' error as an unknown entity. Reference entities skip this check.
                            If MaP_EntityCode <> sContraEntityCode Then
                                If blnImportSubGroup = True Then
                                    ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(intRow + 1), 10, "", sOrWorksheetName)
                                Else
                                    ps_ImportStockExcelValidation(tblErrorLog, "A", CStr(intRow + 1), 11, sEntity, sOrWorksheetName)
                                End If
                                blnPassAllValidation = False
                                blnPassRowValidation = False
                            End If
                        End If

                        'Validation 2
                        If blnPassRowValidation Then
                            ' The stock must match on both code and description, each trimmed. On
                            ' success sStockCode receives the resolved Fin_Adv_StockCode that is
                            ' later written to the output row.
                            If Not gf_ValidatedStock(Trim(tblExcel.Rows(intRow).Item("StockCode")), Trim(tblExcel.Rows(intRow).Item("Stock")), sStockCode) Then
                                ps_ImportStockExcelValidation(tblErrorLog, "C", CStr(intRow + 1), 6, "inventory", sOrWorksheetName)
                                blnPassAllValidation = False
                                blnPassRowValidation = False
                            End If
                        End If

                        'Validation 3. validate dealing Ref Entity code (DealEntity)
                        If blnPassRowValidation Then
                            ' The dealing entity is resolved the same way as the entity, and it
                            ' produces its own reference flag. That flag later decides which
                            ' routine supplies a buyer's system rate.
                            If Not pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(tblExcel.Rows(intRow).Item("DealEntity")), MaP_DealEntityCode, MaP_DealIsReference) Then
                                ps_ImportStockExcelValidation(tblErrorLog, "D", CStr(intRow + 1), 7, "dealing entity", sOrWorksheetName)
                                blnPassAllValidation = False
                                blnPassRowValidation = False
                            End If
                        End If

                        'Validation 4. Inventory Entity <> Dealing Entity
                        If blnPassRowValidation Then
                            ' This compares the trimmed cell text of the two columns, not the
                            ' resolved codes.
                            If Trim(tblExcel.Rows(intRow).Item("Entity")) = Trim(tblExcel.Rows(intRow).Item("DealEntity")) Then
                                ps_ImportStockExcelValidation(tblErrorLog, "D", CStr(intRow + 1), 8, "", sOrWorksheetName)
                                blnPassAllValidation = False
                                blnPassRowValidation = False
                            End If
                        End If

                        'Validation 5 checking Is Dealing entity is buyer , value must be yes / null / false / true
                        If IsDBStrNull(tblExcel.Rows(intRow).Item("IsBuyer")) <> "" Then
                            ' Only "true" or "yes", in any letter case, make the dealing entity
                            ' the buyer. Any other non-empty text, such as "Y" or "1", silently
                            ' becomes "No", and no error is logged. This step runs even for rows
                            ' that have already failed.
                            If IsDBStrNull(Trim(tblExcel.Rows(intRow).Item("IsBuyer"))).ToLower = "true" Or IsDBStrNull(Trim(tblExcel.Rows(intRow).Item("IsBuyer"))).ToLower = "yes" Then
                                sIsBuyer = "Yes"
                            Else
                                sIsBuyer = "No"
                            End If
                        Else
                            ' An empty IsBuyer cell also gives "No".
                            sIsBuyer = "No"
                        End If

                        'Get Quantity
                        MaP_Quantity = IsDBNumberNull(tblExcel.Rows(intRow).Item("Quantity"))

                        'Get Price
                        MaP_Price = IsDBNumberNull(tblExcel.Rows(intRow).Item("Price"))

                        'New Rule :if quantity or price is zero, imported Inventory amount will be used and System will indicate this column to be manual input.

                        'Get Inventory Amount
                        If IsDBNumberNull(tblExcel.Rows(intRow).Item("Quantity")) = 0 Or IsDBNumberNull(tblExcel.Rows(intRow).Item("Price")) = 0 Then
                            ' If either quantity or price is zero, the inventory amount comes from
                            ' the sheet instead of being calculated. For example, Quantity 10 with
                            ' Price 0 makes the amount manual and takes it from the InventoryAmt
                            ' column.
                            sManualInventory = "Yes"
                        Else
                            sManualInventory = "No"
                        End If

                        If sManualInventory = "No" Then
                            ' The False is passed as FormatNumber's digits-after-decimal argument
                            ' and converts to 0, so the product is formatted with no decimal
                            ' places. For example, 10 × 2.5 gives "25". The result is a string,
                            ' and it is parsed again when unreal profit is calculated.
                            sInventoryAmt = FormatNumber(IsDBNumberNull(tblExcel.Rows(intRow).Item("Quantity")) * IsDBNumberNull(tblExcel.Rows(intRow).Item("Price")), False)
                        Else
                            ' In the manual case the sheet's InventoryAmt is used as it is, even
                            ' when it is zero or blank.
                            sInventoryAmt = IsDBNumberNull(tblExcel.Rows(intRow).Item("InventoryAmt"))
                        End If

                        'Get Profit margin
                        MaP_ProfitMargin = IsDBNumberNull(tblExcel.Rows(intRow).Item("ProfitMargin"))

                        ' If Profit margin is 0, Unreal Profit is not able to calculate, user has to enter manually
                        If IsDBNumberNull(tblExcel.Rows(intRow).Item("ProfitMargin")) = 0 Then
                            ' A zero or blank profit margin makes the unreal profit manual.
                            sManualUnrealProf = "Yes"
                        Else
                            sManualUnrealProf = "No"
                        End If

                        ' If Is Manual Unreal Profit = No, formula = Inventory Amount * Profit Margin/100
                        If sManualUnrealProf = "No" Then
                            ' The calculation uses the inventory amount already chosen above,
                            ' whether calculated or manual. For example, 2000 × 15 / 100 gives
                            ' "300", again formatted with no decimals.
                            sUnrealProfit = FormatNumber(IsDBNumberNull(sInventoryAmt) * IsDBNumberNull(MaP_ProfitMargin) / 100, False)
                        Else
                            ' In the manual case the sheet's UnrealProfit column is taken
                            ' directly.
                            sUnrealProfit = IsDBNumberNull(tblExcel.Rows(intRow).Item("UnrealProfit"))
                        End If

                        'Get Currency Code
                        If IsDBStrNull(tblExcel.Rows(intRow).Item("CurrencyCode")).Length = 0 Or IsDBStrNull(tblExcel.Rows(intRow).Item("Currency")).Length = 0 Then
                            ' When either currency column is blank, a method is chosen only for
                            ' rows still valid: "3" for a buyer, "1" for a non-reference entity
                            ' and "2" for a reference entity. A sub-group import always uses "2".
                            ' Rows that have already failed keep an empty method.
                            If blnPassRowValidation = True Then
                                If blnImportSubGroup = False Then
                                    If sIsBuyer = "Yes" Then
                                        strCurrencyMethod = "3"
                                    Else
                                        If sIsReference = "No" Then
                                            strCurrencyMethod = "1"
                                        Else
                                            strCurrencyMethod = "2"
                                        End If
                                    End If
                                Else
                                    strCurrencyMethod = "2"
                                End If
                            End If
                        Else
                            'Validate currency code and currency Name
                            If blnPassRowValidation = True Then
                                ' First the code and name are checked to see whether they form a
                                ' known currency pair. A failure is logged against both column H
                                ' and column I.
                                If Not pclsIntercoAdvInterco.gf_ValidatedCurrency(Trim(tblExcel.Rows(intRow).Item("CurrencyCode")), Trim(tblExcel.Rows(intRow).Item("Currency"))) Then
                                    ps_ImportStockExcelValidation(tblErrorLog, "H", CStr(intRow + 1), 6, "currency", sOrWorksheetName)
                                    ps_ImportStockExcelValidation(tblErrorLog, "I", CStr(intRow + 1), 6, "currency", sOrWorksheetName)
                                    blnPassAllValidation = False
                                    blnPassRowValidation = False
                                End If
                            End If

                            If blnPassRowValidation = True Then
                                ' The pair must then match the relevant entity: the dealing entity
                                ' when it is the buyer (method "3"), the row's own entity when it
                                ' is not a reference (method "1"), and otherwise the contra
                                ' entity. A failure logs code 12 in columns K and L, using the
                                ' code and description the lookup returned.
                                If sIsBuyer = "Yes" Then
                                    'Get Currency Code and currency name for Dealing Entity
                                    sDCurrencyCode = ""
                                    sDCurrencyDesc = ""
                                    'Get Currency Code and currency name
                                    If Not pclsIntercoAdvInterco.gf_ValidatedCurrency(MaP_DealEntityCode, MaP_DealIsReference, Trim(tblExcel.Rows(intRow).Item("CurrencyCode")), Trim(tblExcel.Rows(intRow).Item("Currency")), sDCurrencyCode, sDCurrencyDesc) Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "K", CStr(intRow + 1), 12, sDCurrencyCode, sOrWorksheetName)
                                        ps_ImportStockExcelValidation(tblErrorLog, "L", CStr(intRow + 1), 12, sDCurrencyDesc, sOrWorksheetName)
                                        blnPassAllValidation = False
                                        blnPassRowValidation = False
                                    Else
                                        strCurrencyMethod = "3"
                                    End If
                                ElseIf sIsReference = "No" Then
                                    'Get Currency Code and currency name for handling Entity
                                    sHCurrencyCode = ""
                                    sHCurrencyDesc = ""
                                    'Get Currency Code and currency name
                                    If Not pclsIntercoAdvInterco.gf_ValidatedCurrency(MaP_EntityCode, sIsReference, Trim(tblExcel.Rows(intRow).Item("CurrencyCode")), Trim(tblExcel.Rows(intRow).Item("Currency")), sHCurrencyCode, sHCurrencyDesc) Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "K", CStr(intRow + 1), 12, sHCurrencyCode, sOrWorksheetName)
                                        ps_ImportStockExcelValidation(tblErrorLog, "L", CStr(intRow + 1), 12, sHCurrencyDesc, sOrWorksheetName)
                                        blnPassAllValidation = False
                                        blnPassRowValidation = False
                                    Else
                                        strCurrencyMethod = "1"
                                    End If
                                Else
                                    'Get Currency Code and currency name for contra
                                    sContraCode = ""
                                    sContraDesc = ""
                                    'Get Currency Code and currency name
                                    If Not pclsIntercoAdvInterco.gf_ValidatedCurrency(MaP_EntityCode, sIsReference, sContraEntityCode, Trim(tblExcel.Rows(intRow).Item("CurrencyCode")), Trim(tblExcel.Rows(intRow).Item("Currency")), sContraCode, sContraDesc, strCurrencyMethod, blnImportSubGroup) Then
                                        ps_ImportStockExcelValidation(tblErrorLog, "K", CStr(intRow + 1), 12, sContraCode, sOrWorksheetName)
                                        ps_ImportStockExcelValidation(tblErrorLog, "L", CStr(intRow + 1), 12, sContraDesc, sOrWorksheetName)
                                        blnPassAllValidation = False
                                        blnPassRowValidation = False
                                    End If
                                End If
                            End If
                        End If

                        'Get Exchange Rate
                        'get Branch system rate or Group system rate
                        If IsDBNumberNull(tblExcel.Rows(intRow).Item("Rate")) <> 0 Then
                            ' Any non-zero Rate in the sheet counts as manual. A blank or zero
                            ' Rate makes the code look up a system rate for the selected period.
                            sManualRate = "Yes"
                        Else
                            sManualRate = "No"
                        End If

                        If blnPassRowValidation Then
                            If sManualRate = "No" Then
                                ' A temporary number box receives the rate that the retrieval
                                ' routine writes into it. Its text is read and the box is disposed
                                ' afterwards.
                                Dim txt As New FMerge_NumberBox
                                ' For a buyer, the rate comes from the dealing entity, using the
                                ' routine that matches its reference flag. Otherwise, method "1"
                                ' uses the row's own entity. Any other method, including "2", uses
                                ' the contra entity with gf_RetrieveCurrency.
                                If sIsBuyer = "Yes" Then
                                    If MaP_DealIsReference = "No" Then
                                        gf_RetrieveCurrency(MaP_DealEntityCode, txt, cboPeriod, "PL")
                                    Else
                                        gf_RetrieveRefEntityCurrency(MaP_DealEntityCode, txt, cboPeriod, "PL")
                                    End If
                                Else
                                    If strCurrencyMethod = "1" Then
                                        If sIsReference = "No" Then
                                            gf_RetrieveCurrency(MaP_EntityCode, txt, cboPeriod, "PL")
                                        Else
                                            gf_RetrieveRefEntityCurrency(MaP_EntityCode, txt, cboPeriod, "PL")
                                        End If
                                    Else
                                        gf_RetrieveCurrency(sContraEntityCode, txt, cboPeriod, "PL")
                                    End If
                                End If
                                ' A blank box text becomes 0 here, which makes the local value 0.
                                sSystemRate = IsDBNumberNull(txt.Text)
                                txt.Dispose()
                            Else
                                ' The manual rate feeds the local value as unreal profit × rate.
                                ' For example, 300 × 4.5 gives "1350", formatted with no decimal
                                ' places.
                                sSystemRate = IsDBNumberNull(tblExcel.Rows(intRow).Item("Rate"))
                            End If
                        End If

                        'Calculate Local Amount
                        If blnPassRowValidation Then
                            ' the local value formula = Unreal Profit * Rate 
                            sLocalValue = FormatNumber(IsDBNumberNull(sUnrealProfit) * IsDBNumberNull(sSystemRate), False)
                        End If

                        ' Only rows that pass every check are added. tblTable must already have
                        ' every column named below, or the assignment throws and the Catch ends
                        ' the whole import.
                        If blnPassRowValidation Then
                            dr = tblTable.NewRow
                            dr("EntityCode") = MaP_EntityCode
                            dr("Entity") = Trim(tblExcel.Rows(intRow).Item("Entity"))
                            dr("IsReference") = sIsReference
                            ' SubGroupCode is left blank for a non-reference entity and holds the
                            ' contra code for a reference entity.
                            If sIsReference = "No" Then
                                dr("SubGroupCode") = ""
                            Else
                                dr("SubGroupCode") = sContraEntityCode
                            End If
                            dr("Fin_Adv_StockCode") = sStockCode
                            dr("Fin_Dealing_Entity_Code") = MaP_DealEntityCode
                            dr("DealIsReference") = MaP_DealIsReference
                            dr("IsDEBuyer") = sIsBuyer
                            dr("Quantity") = MaP_Quantity
                            dr("Price") = MaP_Price
                            dr("InventoryAmt") = sInventoryAmt
                            dr("ManualInventoryAmt") = sManualInventory
                            dr("ProfitMargin") = MaP_ProfitMargin
                            dr("UnrealProfit") = sUnrealProfit
                            dr("ManualUnrealProfit") = sManualUnrealProf
                            dr("CurrencyMethod") = strCurrencyMethod
                            dr("Rate") = sSystemRate
                            dr("ManualRate") = sManualRate
                            dr("LocalValue") = sLocalValue
                            tblTable.Rows.Add(dr)
                        End If
                    Next intRow
                End If
            End If

        Catch ex As Exception
            ' An exception stops the loop part-way. Rows added before it stay in tblTable and
            ' errors logged before it stay in tblErrorLog, while the function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            blnPassAllValidation = False
        End Try
        Return blnPassAllValidation
    End Function

#End Region

    ''' <summary>
    ''' Looks up a stock by exact code and description within the current GroupId. On a match it
    ''' writes the stock's Fin_Adv_StockCode into sFinCode and returns True. It returns False when
    ''' nothing matches or an error occurs.
    ''' </summary>
    Private Function gf_ValidatedStock(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Try
            gf_ValidatedStock = False
            Dim strSQL As String = ""
            Dim dsCheck As New DataSet
            Dim myCode = sCode
            ' Single quotes are doubled so the value sits inside the SQL string literal. For
            ' example, A'B becomes A''B.
            myCode = myCode.Replace("'", "''")
            Dim myDesc = sDesc
            myDesc = myDesc.Replace("'", "''")
            strSQL = "SELECT Fin_Adv_StockCode FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Code = '" & myCode & "' AND " & _
                     "      Description = '" & myDesc & "'"
            dsCheck = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, the first one returned is used.
                            sFinCode = .Rows(0).Item("Fin_Adv_StockCode")
                            gf_ValidatedStock = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are not reported here, and sFinCode keeps whatever value it had before the
            ' call.
            gf_ValidatedStock = False
        End Try
    End Function

End Class
