' Imports investment-transaction setup records from a DataSet into the database.
' gf_InvTranSetup_Main binds the DataSet's tables to class fields and inserts each main row
' through a stored procedure. It writes the key returned for each row into an added column, then
' calls gf_InvTranSetup_Extra, gf_InvTranSetup_EditAdj_Main and gf_InvTranSetup_Disp_Main with
' that row's old and new keys. gf_InvTranSetup_UsefulLife and gf_InvTranSetup_Detail read those
' same class fields, so they depend on Main having run first. They create "_Restore" staging
' tables, bulk copy the DataTables into them, call a restore procedure with the group code, and
' hand the list of staging tables to gf_DropData. Each function returns False on the first
' failure, and callers stop there.
Imports System.Data.SqlClient

Partial Public Class clsImport : Inherits clsData

#Region "Data Table"

#End Region

#Region "M_InvTranSetup_Main"

    'Investment Transaction - Import 
    Private Function gf_InvTranSetup_Main(ByRef lDataSet As DataSet) As Boolean
        Dim lstrSqlStmt As String
        Dim lintCount As Integer

        'function parameter
        Dim lParamCode As SqlParameter
        Dim lParamDesc As SqlParameter
        Dim lParamGroupCode As SqlParameter
        Dim lParamPeriodCode As SqlParameter
        Dim lParamSellEntityCode As SqlParameter
        Dim lParamBuyEntityCode As SqlParameter
        Dim lParamTransType As SqlParameter
        Dim lParamOpeBal As SqlParameter
        Dim lParamDTAOpeBal As SqlParameter
        Dim lParamFinCoCode As SqlParameter
        Dim lParamChangeEachPeriodAmt As SqlParameter
        Dim lParamChangeLastPeriodAmt As SqlParameter
        Dim lParamInfiniteUsefulLife As SqlParameter
        Dim lParamIsAssociate As SqlParameter
        Dim lParamPSetupCodeReturn As SqlParameter

        Try
            ' Starts as success. Each failing step below sets False and leaves at once, so a False
            ' result means later rows and child tables were not processed.
            gf_InvTranSetup_Main = True


            lstrSqlStmt = "Finproc_M_InvTranSetup_MainInsert"

            ' Tables(IndexOf(name)) becomes Tables(-1) when a named table is absent, and that
            ' throws into the Catch. With no tables at all, the class fields keep whatever they
            ' held before.
            If lDataSet.Tables.Count > 0 Then
                dtInvTranSetupMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Main"))
                dtInvTranSetupDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Detail"))
                dtInvTranSetupDepn = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Depn"))
                dtInvTranSetupExtra = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Extra"))
                dtInvTranSetupUsefulLife = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_UsefulLife"))
                dtInvTranSetupEditAdjMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_EditAdj_Main"))
                dtInvTranSetupEditAdjDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_EditAdj_Detail"))
                dtInvTranMonthlyNCI = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_InvTran_Monthly_NCI"))
                dtMInvTranSetupDispMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Disp_Main"))
                dtMInvTranSetupDispDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTranSetup_Disp_Detail"))
            End If

            ' The parameter objects are created once and reused for every row; only their Value is
            ' overwritten on each pass.
            lParamCode = New SqlParameter("@Code", SqlDbType.NVarChar)
            lParamDesc = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            lParamSellEntityCode = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            lParamBuyEntityCode = New SqlParameter("@BuyingEntityCode", SqlDbType.Int)
            lParamTransType = New SqlParameter("@TransactionType", SqlDbType.Int)
            lParamOpeBal = New SqlParameter("@OpeningBal", SqlDbType.Decimal)
            lParamDTAOpeBal = New SqlParameter("@DTAOpeningBal", SqlDbType.Decimal)
            lParamFinCoCode = New SqlParameter("@InvestingCo", SqlDbType.Int)
            lParamChangeEachPeriodAmt = New SqlParameter("@LatestChangeEachPeriodAmt", SqlDbType.Int)
            lParamChangeLastPeriodAmt = New SqlParameter("@LatestChangeLastPeriodAmt", SqlDbType.Int)
            lParamInfiniteUsefulLife = New SqlParameter("@InfiniteUsefulLife", SqlDbType.Bit)
            lParamIsAssociate = New SqlParameter("@IsAssociate", SqlDbType.Bit)
            ' The stored procedure fills this output parameter with the key it assigns to the
            ' inserted main record.
            lParamPSetupCodeReturn = New SqlParameter("@Fin_InvTranSetupCodeReturn", SqlDbType.Int)

            ' These columns receive the newly assigned keys. Columns.Add throws if a column of
            ' that name already exists, so running this twice on the same DataSet ends in the
            ' Catch.
            dtInvTranSetupMain.Columns.Add("Fin_New_InvTranSetupCode", GetType(System.String))
            dtInvTranSetupEditAdjMain.Columns.Add("Fin_New_InvTranSetup_Edit_Code", GetType(System.String))
            dtMInvTranSetupDispMain.Columns.Add("Fin_New_InvTranSetup_Disp_Code", GetType(System.String))

            With dtInvTranSetupMain
                If .Rows.Count > 0 Then
                    For lintCount = 0 To .Rows.Count - 1
                        lParamCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(lintCount)("Code")))
                        lParamDesc.Value = Trim(clsExtended.IsDBStrNull(.Rows(lintCount)("Description")))
                        ' The group code comes from gCompanyCode and is the same for every row,
                        ' not from the imported data.
                        lParamGroupCode.Value = gCompanyCode
                        ' The period code and the three entity codes below go through pf_Period
                        ' and pf_EntityCodeTrans before binding, so the raw imported numbers are
                        ' not sent as they stand.
                        lParamPeriodCode.Value = pf_Period(clsExtended.IsDBNumberNull(.Rows(lintCount)("Fin_Period_Code")))
                        lParamSellEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(lintCount)("SellingEntityCode")))
                        lParamBuyEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(lintCount)("BuyingEntityCode")))
                        lParamTransType.Value = clsExtended.IsDBNumberNull(.Rows(lintCount)("TransactionType"))
                        lParamOpeBal.Value = clsExtended.IsDBNumberNull(.Rows(lintCount)("OpeningBal"))
                        lParamDTAOpeBal.Value = clsExtended.IsDBNumberNull(.Rows(lintCount)("DTAOpeningBal"))
                        lParamFinCoCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(lintCount)("InvestingCo")))
                        lParamChangeEachPeriodAmt.Value = clsExtended.IsDBNumberNull(.Rows(lintCount)("LatestChangeEachPeriodAmt"))
                        lParamChangeLastPeriodAmt.Value = clsExtended.IsDBNumberNull(.Rows(lintCount)("LatestChangeLastPeriodAmt"))
                        ' These two bit values are bound raw, without the null helpers. A DBNull
                        ' in the row is sent as SQL NULL.
                        lParamInfiniteUsefulLife.Value = .Rows(lintCount)("InfiniteUsefulLife")
                        lParamIsAssociate.Value = .Rows(lintCount)("IsAssociate")
                        ' The direction must be Output before the call, or the procedure's
                        ' assigned key would not be copied back into Value for the next lines.
                        lParamPSetupCodeReturn.Direction = ParameterDirection.Output

                        ' A failed insert stops the whole import at this row. This method does not
                        ' undo rows inserted on earlier passes.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrSqlStmt, lParamCode, lParamDesc, lParamGroupCode, _
                            lParamPeriodCode, lParamSellEntityCode, lParamBuyEntityCode, lParamTransType, lParamOpeBal, lParamDTAOpeBal, lParamFinCoCode, _
                            lParamChangeEachPeriodAmt, lParamChangeLastPeriodAmt, lParamInfiniteUsefulLife, lParamIsAssociate, lParamPSetupCodeReturn) = False Then
                            gf_InvTranSetup_Main = False
                            Exit Function
                        End If

                        ' Keeping the new key beside the old Fin_InvTranSetupCode lets the later
                        ' bulk copies of dtInvTranSetupMain carry both values into the staging
                        ' table.
                        .Rows(lintCount)("Fin_New_InvTranSetupCode") = lParamPSetupCodeReturn.Value

                        ' Child rows are found by the old key from the source row, while the new
                        ' key is passed so they are inserted under the record just created. The
                        ' Object Value is converted to String for the ByRef parameter.
                        If gf_InvTranSetup_Extra(clsExtended.IsDBStrNull(.Rows(lintCount)("Fin_InvTranSetupCode")), lParamPSetupCodeReturn.Value) = False Then
                            gf_InvTranSetup_Main = False
                            Exit Function
                        End If

                        ' The edit-adjustment records follow the same old-key lookup and new-key
                        ' link as the extra records above.
                        If gf_InvTranSetup_EditAdj_Main(clsExtended.IsDBStrNull(.Rows(lintCount)("Fin_InvTranSetupCode")), lParamPSetupCodeReturn.Value) = False Then
                            gf_InvTranSetup_Main = False
                            Exit Function
                        End If
                        'added 06/05/2014
                        If gf_InvTranSetup_Disp_Main(clsExtended.IsDBStrNull(.Rows(lintCount)("Fin_InvTranSetupCode")), lParamPSetupCodeReturn.Value) = False Then
                            gf_InvTranSetup_Main = False
                            Exit Function
                        End If
                        'ended added 06/05/2014
                    Next lintCount
                End If
            End With
        Catch ex As Exception
            ' Errors from any step, including a missing table, land here. They are reported
            ' through gclsError with True, and the function returns False.
            gf_InvTranSetup_Main = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Stages the main setup rows, useful-life rows and periods in "_Restore" tables, then runs the
    ''' useful-life restore procedure for the current group.
    ''' </summary>
    Private Function gf_InvTranSetup_UsefulLife() As Boolean
        Dim lds As DataSet = New DataSet
        Dim lstrScriptTbl As String
        Dim lstrSqlStmt As String = ""
        Dim lcmdParam As SqlParameter
        Dim lstrSqlStmt2 As String

        lstrScriptTbl = ""
        ' Lists which of the three staging tables already exist. The same query runs at start,
        ' after a procedure failure, at normal end and in the Catch, and each time the result goes
        ' to gf_DropData.
        lstrScriptTbl = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_UsefulLife_Restore', 'M_Period_Restore', 'M_InvTranSetup_Main_Restore')"

        Try
            gf_InvTranSetup_UsefulLife = True

            lstrSqlStmt2 = "Finproc_M_InvTranSetup_UsefulLife_Restore"

            lstrSqlStmt = lstrScriptTbl
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            ' Clearing first means leftovers from an earlier run that stopped midway do not block
            ' the CREATE statements below.
            gf_DropData(lds)

            'InvTran Setup Main - Create table
            gf_CreateCommonTblStr("M_InvTranSetup_Main", lstrSqlStmt)
            ' What runs here is whatever gf_CreateCommonTblStr leaves in lstrSqlStmt for
            ' M_InvTranSetup_Main.
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'InvTran Setup Main - Insert table
            If gf_BulkCopy("M_InvTranSetup_Main_Restore", dtInvTranSetupMain) = False Then
                gf_InvTranSetup_UsefulLife = False
                Exit Function
            End If
            'end InvTran Setup Main

            'InvTran Setup Useful Life - Create table
            lstrSqlStmt = "CREATE TABLE M_InvTranSetup_UsefulLife_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, " & _
                          "TotalUsefulLife Fin_Code_Int NULL, PeriodLapsed Fin_Code_Int NULL, RemainUsefulLife Fin_Code_Int NULL, UPRAmt Fin_Value NULL, ManualEachPeriod bit NULL)"
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'InvTran Setup Useful Life - Insert table
            If gf_BulkCopy("M_InvTranSetup_UsefulLife_Restore", dtInvTranSetupUsefulLife) = False Then
                gf_InvTranSetup_UsefulLife = False
                Exit Function
            End If
            'end MInvTran Setup Useful Life

            'Period - Create table
            gf_CreateCommonTblStr("M_Period", lstrSqlStmt)
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'Period - Insert table
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_InvTranSetup_UsefulLife = False
                Exit Function
            End If
            'end M_Period

            lcmdParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            lcmdParam.Value = gCompanyCode

            ' With no useful-life rows, the procedure is skipped and the staging tables are simply
            ' created, filled and dropped again, so the result is still True.
            If dtInvTranSetupUsefulLife.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrSqlStmt2, lcmdParam) = False Then
                    ' Staging tables are cleared before returning False, so a procedure failure
                    ' leaves no "_Restore" tables behind.
                    lstrSqlStmt = lstrScriptTbl
                    lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
                    gf_DropData(lds)
                    gf_InvTranSetup_UsefulLife = False
                    Exit Function
                End If
            End If

            ' Normal end: the staging tables are removed once the procedure has read them.
            lstrSqlStmt = lstrScriptTbl
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            gf_DropData(lds)

        Catch ex As Exception
            gf_InvTranSetup_UsefulLife = False

            ' Cleanup runs in the Catch too. If this query itself throws, that exception leaves
            ' the function unreported.
            lstrSqlStmt = lstrScriptTbl
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            gf_DropData(lds)

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "M_InvTranSetup_Extra"

    'Investment Transaction - Import 
    Private Function gf_InvTranSetup_Extra(ByRef sFinInvTranSetupCode As String, ByRef sTaxInvTranSetupReturnCode As String) As Boolean
        Dim lstrSqlStmt As String

        'function parameter
        Dim lParamInvTranSetupCode As SqlParameter
        Dim lParamSalesCode As SqlParameter
        Dim lParamSalesDisposalAmt As SqlParameter
        Dim lParamPurchOriCostCode As SqlParameter
        Dim lParamPurchOriCostAmt As SqlParameter
        Dim lParamOriAccDepnCode As SqlParameter
        Dim lParamOriAccDepnAmt As SqlParameter
        Dim lParamUnrealProfCode As SqlParameter
        Dim lParamUnrealProfAmt As SqlParameter
        Dim lParamFinTaxRateCatCode As SqlParameter
        Dim lParamTaxRate As SqlParameter
        Dim lParamDeferTaxCode As SqlParameter
        Dim lParamDeferTaxAmt As SqlParameter
        Dim lParamTaxExpensesCode As SqlParameter
        Dim lParamDepnCode As SqlParameter
        Dim lParamAccDepnCode As SqlParameter
        Dim lParamHistoricalRecord As SqlParameter
        Dim lParamTaxExpCodeRealisation As SqlParameter

        Dim lstrrowCount() As DataRow

        Dim lintCount As Integer

        Try
            gf_InvTranSetup_Extra = True

            lstrSqlStmt = "Finproc_M_InvTranSetup_ExtraInsert"

            lParamInvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            lParamSalesCode = New SqlParameter("@Fin_SalesCode", SqlDbType.Int)
            lParamSalesDisposalAmt = New SqlParameter("@SalesDisposalProceedAmt", SqlDbType.Decimal)
            lParamPurchOriCostCode = New SqlParameter("@Fin_PurchaseOriCostCode", SqlDbType.Int)
            lParamPurchOriCostAmt = New SqlParameter("@PurchaseOriCostAmt", SqlDbType.Decimal)
            lParamOriAccDepnCode = New SqlParameter("@Fin_OriAccDepnCode", SqlDbType.Int)
            lParamOriAccDepnAmt = New SqlParameter("@OriAccDepnAmt", SqlDbType.Decimal)
            lParamUnrealProfCode = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
            lParamUnrealProfAmt = New SqlParameter("@UnrealProfAmt", SqlDbType.Decimal)
            lParamFinTaxRateCatCode = New SqlParameter("@Fin_TaxRateCatCode", SqlDbType.Int)
            lParamTaxRate = New SqlParameter("@TaxRate", SqlDbType.Decimal)
            lParamDeferTaxCode = New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            lParamDeferTaxAmt = New SqlParameter("@DeferTaxAmt", SqlDbType.Decimal)
            lParamTaxExpensesCode = New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            lParamDepnCode = New SqlParameter("@Fin_DepnCode", SqlDbType.Int)
            lParamAccDepnCode = New SqlParameter("@Fin_AccDepnCode", SqlDbType.Int)
            lParamHistoricalRecord = New SqlParameter("@HistoricalRecord", SqlDbType.Bit)
            lParamTaxExpCodeRealisation = New SqlParameter("@Fin_TaxExpCodeRealisation", SqlDbType.Int)

            ' Doubling apostrophes keeps the DataTable filter expression valid. A code A'B becomes
            ' the filter Fin_InvTranSetupCode = 'A''B'. The comparison is made against a string
            ' literal.
            lstrrowCount = dtInvTranSetupExtra.Select("Fin_InvTranSetupCode = '" & Replace(sFinInvTranSetupCode, "'", "''") & "'")
            ' When no extra rows match, nothing is inserted and the result stays True.
            If lstrrowCount.Length > 0 Then
                For lintCount = 0 To lstrrowCount.Length - 1

                    ' The same new main key goes with every matching row; the Int parameter
                    ' converts the string on send.
                    lParamInvTranSetupCode.Value = sTaxInvTranSetupReturnCode

                    ' Account codes pass through IsDBNumberNothing and then pf_COA4, while the
                    ' amounts use IsDBNumberNull. The two helpers are not interchangeable here.
                    lParamSalesCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_SalesCode")))

                    lParamSalesDisposalAmt.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("SalesDisposalProceedAmt"))

                    lParamPurchOriCostCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_PurchaseOriCostCode")))

                    lParamPurchOriCostAmt.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("PurchaseOriCostAmt"))

                    lParamOriAccDepnCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_OriAccDepnCode")))

                    lParamOriAccDepnAmt.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("OriAccDepnAmt"))

                    lParamUnrealProfCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_UnrealProfCode")))

                    lParamUnrealProfAmt.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("UnrealProfAmt"))

                    ' The tax-rate category goes through pf_FinTaxRateCode rather than pf_COA4.
                    lParamFinTaxRateCatCode.Value = pf_FinTaxRateCode(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_TaxRateCatCode")))

                    lParamTaxRate.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("TaxRate"))

                    lParamDeferTaxCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_DeferTaxCode")))

                    lParamDeferTaxAmt.Value = clsExtended.IsDBNumberNull(lstrrowCount(lintCount)("DeferTaxAmt"))

                    lParamTaxExpensesCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_TaxExpensesCode")))
                    lParamDepnCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_DepnCode")))
                    lParamAccDepnCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_AccDepnCode")))
                    ' HistoricalRecord is bound raw, so DBNull is sent as SQL NULL.
                    lParamHistoricalRecord.Value = lstrrowCount(lintCount)("HistoricalRecord")

                    lParamTaxExpCodeRealisation.Value = pf_COA4(clsExtended.IsDBNumberNothing(lstrrowCount(lintCount)("Fin_TaxExpCodeRealisation")))

                    ' The first failed insert stops the loop and returns False, and
                    ' gf_InvTranSetup_Main then abandons the rest of the import.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrSqlStmt, lParamInvTranSetupCode, lParamSalesCode, lParamSalesDisposalAmt, lParamPurchOriCostCode, lParamPurchOriCostAmt, _
                                                               lParamOriAccDepnCode, lParamOriAccDepnAmt, lParamUnrealProfCode, lParamUnrealProfAmt, lParamFinTaxRateCatCode, lParamTaxRate, _
                                                               lParamDeferTaxCode, lParamDeferTaxAmt, lParamTaxExpensesCode, lParamDepnCode, lParamAccDepnCode, lParamHistoricalRecord, lParamTaxExpCodeRealisation) = False Then
                        gf_InvTranSetup_Extra = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            gf_InvTranSetup_Extra = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "M_InvTranSetup_Detail"

    'Investment Transaction - Import 
    Private Function gf_InvTranSetup_Detail() As Boolean
        Dim lds As DataSet = New DataSet
        Dim lstrSqlStmt As String = ""
        Dim lcmdParam As SqlParameter
        Dim lstrSqlStmt2 As String

        Try
            gf_InvTranSetup_Detail = True

            lstrSqlStmt2 = "Finproc_M_InvTranSetup_DetailInsert_Restore"

            ' Lists the existing staging tables so gf_DropData can clear leftovers before the
            ' CREATE statements. This literal is repeated at every exit below, and all four copies
            ' must list the same tables.
            lstrSqlStmt = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Detail_Restore', 'M_COA_LevelFour_Restore', 'M_InvTranSetup_Main_Restore')"
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            gf_DropData(lds)

            'M_InvTranSetup_Main - Create table
            gf_CreateCommonTblStr("M_InvTranSetup_Main", lstrSqlStmt)
            ' lstrSqlStmt holds whatever gf_CreateCommonTblStr built for M_InvTranSetup_Main.
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'M_InvTranSetup_Main - Insert table
            If gf_BulkCopy("M_InvTranSetup_Main_Restore", dtInvTranSetupMain) = False Then
                gf_InvTranSetup_Detail = False
                Exit Function
            End If
            'end M_InvTranSetup_Main

            'M_InvTranSetup_Detail - Create table
            lstrSqlStmt = "CREATE TABLE M_InvTranSetup_Detail_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL,                                            Debit DECIMAL(22,7) NULL, Credit DECIMAL(22,7) NULL,                                            Forex_Rate DECIMAL(22,12) NULL, Forex_Debit DECIMAL(22,7) NULL,                                            Forex_Credit DECIMAL(22,7) NULL)"
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'M_InvTranSetup_Detail - Insert table
            If gf_BulkCopy("M_InvTranSetup_Detail_Restore", dtInvTranSetupDetail) = False Then
                gf_InvTranSetup_Detail = False
                Exit Function
            End If
            'end M_InvTranSetup_Detail

            'M_COA_LevelFour(Temp) - Create temp
            gf_CreateCommonTblStr("M_COA_LevelFour", lstrSqlStmt)
            clsConnection.gf_ExecuteDataset(lstrSqlStmt)

            'M_COA_LevelFour(Temp) - Insert temp table
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                gf_InvTranSetup_Detail = False
                Exit Function
            End If
            'end M_COA_LevelFour

            'Import
            lcmdParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            lcmdParam.Value = gCompanyCode

            ' With no detail rows, the procedure is skipped and the result stays True once the
            ' staging tables are dropped.
            If dtInvTranSetupDetail.Rows.Count > 0 Then
                'call stored procedure
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrSqlStmt2, lcmdParam) = False Then
                    ' Staging tables are cleared before a procedure failure is returned.
                    lstrSqlStmt = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Detail_Restore', 'M_COA_LevelFour_Restore', 'M_InvTranSetup_Main_Restore')"
                    lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
                    gf_DropData(lds)

                    gf_InvTranSetup_Detail = False
                    Exit Function
                End If
            End If

            ' Normal end: the staging tables are removed after the procedure has run.
            lstrSqlStmt = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Detail_Restore', 'M_COA_LevelFour_Restore', 'M_InvTranSetup_Main_Restore')"
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            gf_DropData(lds)

        Catch ex As Exception
            gf_InvTranSetup_Detail = False

            ' The Catch clears the staging tables before reporting, just as the normal and failure
            ' paths do.
            lstrSqlStmt = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Detail_Restore', 'M_COA_LevelFour_Restore', 'M_InvTranSetup_Main_Restore')"
            lds = clsConnection.gf_ExecuteDataset(lstrSqlStmt)
            gf_DropData(lds)

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
