' Saves unrealised-profit detail rows of an inter-company stock import batch, and checks what the
' current user group may do on the batch import/export stock form. The private save routine picks
' the rows of a caller-supplied table that match one entity, one reference flag and one contra
' entity. It turns their Yes/No text columns into bits and runs one insert stored procedure per
' row under a single import code. The two public checks return the result of a clsData permission
' lookup for the "BacthImExStockTrans" form key and the current UserGroupId. On an exception, each
' passes it to the error handler and returns False.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports RalviRel

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits clsData

#Region "Private Function"

    ''' <summary>
    ''' Returns True when every matching row was sent, and also when no row matches. An exception
    ''' stops the loop, goes to gclsError with True, and makes the result False, but rows already
    ''' sent by earlier calls have already been executed.
    ''' </summary>
    Private Function pf_SaveDetailUnrealProf(ByRef sFinCode As String, _
                                             ByRef dtblTable As DataTable, _
                                             ByRef sEntityCode As String, _
                                             ByRef sIsReference As String, _
                                             ByRef sContraEntityCode As String) As Boolean
        Try
            pf_SaveDetailUnrealProf = True

            Dim strSQL As String
            Dim sqlAdvInterco As SqlParameter
            Dim SqlParamAdvStockCode As SqlParameter
            Dim sqlDealingEntity As SqlParameter
            Dim sqlParamQuantity As SqlParameter
            Dim sqlParamPrice As SqlParameter
            Dim sqlParamInventoryAmt As SqlParameter
            Dim sqlParamManualInven As SqlParameter
            Dim sqlParamProfitMargin As SqlParameter
            Dim sqlParamUnrealProfit As SqlParameter
            Dim sqlParamManualUnrealProf As SqlParameter
            Dim sqlParamCurrencyMethod As SqlParameter
            Dim sqlParamRate As SqlParameter
            Dim sqlParamManualRate As SqlParameter
            Dim sqlParamLocalValue As SqlParameter
            Dim sqlParamIsBuyer As SqlParameter
            Dim sqlParamDealIsReference As SqlParameter

            Dim drStock As DataRow()
            Dim blnManualInven, blnIsBuyer, blnManualRate, blnmanualProf As Boolean
            Dim i As Integer

            strSQL = "Finproc_Trx_AdvInterco_Stock_Import_Detail_UnrealProfitInsert"

            ' The sixteen parameter objects are created once and reused for every row. Each pass
            ' sets all their values again before the call, so nothing carries over from the
            ' previous row.
            SqlParamAdvStockCode = New SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
            sqlAdvInterco = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            sqlDealingEntity = New SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            sqlParamQuantity = New SqlParameter("@Quantity", SqlDbType.Float)
            sqlParamPrice = New SqlParameter("@Price", SqlDbType.Decimal)
            sqlParamInventoryAmt = New SqlParameter("@InventoryAmt", SqlDbType.Float)
            sqlParamManualInven = New SqlParameter("@ManualInventoryAmt", SqlDbType.Bit)
            sqlParamProfitMargin = New SqlParameter("@ProfitMargin", SqlDbType.Float)
            sqlParamUnrealProfit = New SqlParameter("@UnrealProfit", SqlDbType.Float)
            sqlParamManualUnrealProf = New SqlParameter("@ManualUnrealProfit", SqlDbType.Bit)
            sqlParamRate = New SqlParameter("@Rate", SqlDbType.Float)
            sqlParamManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            sqlParamLocalValue = New SqlParameter("@LocalValue", SqlDbType.Float)
            sqlParamIsBuyer = New SqlParameter("@IsDEBuyer", SqlDbType.Bit)
            sqlParamDealIsReference = New SqlParameter("@DealIsReference", SqlDbType.Bit)
            sqlParamCurrencyMethod = New SqlParameter("@CurrencyMethod", SqlDbType.Int)

            ' The three arguments are joined with AND into one filter expression. The contra
            ' entity code is compared with the SubGroupCode column, not with a column of its own
            ' name.
            drStock = dtblTable.Select("EntityCode = '" & sEntityCode & "'" & _
                                       " AND IsReference = '" & sIsReference & "'" & _
                                       " AND SubGroupCode = '" & sContraEntityCode & "'")

            ' With no matching rows the loop is skipped and the function still returns True.
            If drStock.Length > 0 Then
                For i = 0 To drStock.Length - 1
                    ' The same sFinCode is bound on every row, so all inserted details share one
                    ' import code.
                    SqlParamAdvStockCode.Value = sFinCode
                    sqlAdvInterco.Value = drStock(i).Item("Fin_Adv_StockCode")
                    sqlDealingEntity.Value = drStock(i).Item("Fin_Dealing_Entity_Code")

                    ' Flag columns hold text: only the exact value "No" gives False, and any other
                    ' text, such as "Yes", gives True.
                    If drStock(i).Item("DealIsReference") = "No" Then
                        sqlParamDealIsReference.Value = False
                    Else
                        sqlParamDealIsReference.Value = True
                    End If


                    ' The flag is reset before each test so its value never depends on the
                    ' previous row. The same pattern is repeated for the manual inventory, manual
                    ' profit and manual rate columns.
                    blnIsBuyer = False

                    If drStock(i).Item("IsDEBuyer") = "No" Then
                        blnIsBuyer = False
                    Else
                        blnIsBuyer = True
                    End If

                    sqlParamIsBuyer.Value = blnIsBuyer

                    sqlParamQuantity.Value = clsExtended.IsDBNumberNull(drStock(i).Item("Quantity"))
                    sqlParamPrice.Value = clsExtended.IsDBNumberNull(drStock(i).Item("Price"))

                    sqlParamInventoryAmt.Value = clsExtended.IsDBNumberNull(drStock(i).Item("InventoryAmt"))

                    blnManualInven = False

                    If drStock(i).Item("ManualInventoryAmt") = "No" Then
                        blnManualInven = False
                    Else
                        blnManualInven = True
                    End If

                    sqlParamManualInven.Value = blnManualInven

                    sqlParamProfitMargin.Value = clsExtended.IsDBNumberNull(drStock(i).Item("ProfitMargin"))

                    sqlParamUnrealProfit.Value = clsExtended.IsDBNumberNull(drStock(i).Item("UnrealProfit"))

                    blnmanualProf = False

                    If drStock(i).Item("ManualUnrealProfit") = "No" Then
                        blnmanualProf = False
                    Else
                        blnmanualProf = True
                    End If

                    sqlParamManualUnrealProf.Value = blnmanualProf
                    sqlParamCurrencyMethod.Value = clsExtended.IsDBStrNull(drStock(i).Item("CurrencyMethod"))
                    sqlParamRate.Value = clsExtended.IsDBNumberNull(drStock(i).Item("Rate"))

                    blnManualRate = False

                    If drStock(i).Item("ManualRate") = "No" Then
                        blnManualRate = False
                    Else
                        blnManualRate = True
                    End If

                    sqlParamManualRate.Value = blnManualRate
                    sqlParamLocalValue.Value = clsExtended.IsDBNumberNull(drStock(i).Item("LocalValue"))

                    ' Each matching row makes its own call to
                    ' clsConnection.gf_ExecuteStoredProcedure with the same parameter objects. For
                    ' example, three matching rows give three executions, and a failure on the
                    ' third leaves the first two already run.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                              SqlParamAdvStockCode, sqlAdvInterco, sqlDealingEntity, _
                                              sqlParamQuantity, sqlParamPrice, sqlParamInventoryAmt, _
                                              sqlParamManualInven, sqlParamProfitMargin, _
                                              sqlParamUnrealProfit, sqlParamManualUnrealProf, sqlParamRate, sqlParamManualRate, _
                                              sqlParamLocalValue, sqlParamIsBuyer, sqlParamDealIsReference, sqlParamCurrencyMethod)
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetailUnrealProf = False
        End Try
    End Function

#End Region

#Region "Public Function"

    ''' <summary>
    ''' blnIsSave chooses the check: True asks whether the user group may save on the form, and
    ''' False asks whether it may delete. An exception is reported to the error handler with False,
    ''' and the function returns False, which denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("BacthImExStockTrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("BacthImExStockTrans", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same form key and user group as the save/delete check but asks for the process
    ''' right. An exception likewise returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("BacthImExStockTrans", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class
