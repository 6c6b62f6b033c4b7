' Loads intercompany offset, offset-exclusion, offset forex and advance-stock forex data from a
' DataSet into the database, and also imports batch defaults. Each pf_ function follows the same
' sequence. It first drops any leftover *_Restore staging tables and then creates fresh ones. It
' bulk copies its transaction tables and the shared M_ tables into them, and runs a RestoreInsert
' stored procedure with the group code and login id. Finally it drops the staging tables again on
' every exit except an early bulk-copy failure. Data moves between steps through class-level
' DataTable fields: the transaction fields are reassigned from the DataSet, while the M_ fields
' must already hold data.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


#Region " Import "

#Region " Variable Declaration "

#End Region

#Region "Functions"

#Region "AdvIntercoStockForex"
    ''' <summary>
    ''' Returns True in two cases: every CREATE, bulk copy and the stored procedure succeed, or the
    ''' main table is empty and the procedure is skipped. It returns False on a failed bulk copy, a
    ''' procedure result of 0, or any exception. lDataset is passed ByRef but is only read, never
    ''' replaced.
    ''' </summary>
    Private Function pf_AdvIntercoStockForex(ByRef lDataset As DataSet) As Boolean
        Dim lFinDataCopierDataSet As New DataSet
        Dim lQuery As String
        Dim lResult As Boolean
        ' Lists every staging table this function creates. gf_DropData receives only the rows
        ' sys.tables returns, so names that do not exist yet are harmless. The same list is
        ' repeated four times below and must match the CREATE and bulk-copy set exactly, or a
        ' staging table will survive between runs.
        lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
            "WHERE Name IN ('Trx_AdvInterco_Stock_Forex_Main_Restore', 'Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore', " & _
            "               'Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
            "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
        Dim lGroupCodeParamater As SqlParameter
        Dim lLoginIdParamater As SqlParameter
        Dim lSpName As String
        Try

            lResult = True
            lSpName = "Finproc_Trx_AdvInterco_Stock_Forex_RestoreInsert"
            ' With an empty DataSet the three transaction fields keep whatever an earlier call
            ' left in them. IndexOf returns -1 for a missing table name, and indexing Tables with
            ' -1 throws. That sends control to the Catch block, which reports failure.
            If lDataset.Tables.Count > 0 Then
                dtTrxAdvIntercoStockForexMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Forex_Main"))
                dtTrxAdvIntercoStockForexSelling = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Forex_Detail_Selling"))
                dtTrxAdvIntercoStockForexPurchase = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Forex_Detail_Purchase"))
            End If
            ' The leading drop is needed because a failed bulk copy exits without the closing
            ' drop. Without it, the next CREATE TABLE would fail on an existing name.
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

            ' Fin_Code_Int, Fin_Value and Fin_Currency are not built-in SQL Server types, so these
            ' user-defined types must exist in the target database. The column layout must fit
            ' dtTrxAdvIntercoStockForexMain for gf_BulkCopy to load it.
            lQuery = "CREATE TABLE Trx_AdvInterco_Stock_Forex_Main_Restore" & _
            "(Fin_AdvInterco_Stock_Forex_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
            "Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, " & _
            "IsReference bit NULL, SubGroupCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            ' Exit Try on a False bulk copy jumps straight to Return and skips the closing drop.
            ' The staging tables then remain until the next call's leading drop removes them.
            If gf_BulkCopy("Trx_AdvInterco_Stock_Forex_Main_Restore", dtTrxAdvIntercoStockForexMain) = False Then lResult = False : Exit Try


            ' The selling and purchase staging tables have the same column layout. They differ
            ' only in table name and source DataTable.
            lQuery = "CREATE TABLE Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore" & _
            "(Fin_AdvInterco_Stock_Forex_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, Fin_Dealing_Entity_Code Fin_Code_Int NULL, " & _
            "PreviousValue Fin_Value NULL, CurrentAverageRate Fin_Currency NULL, PreviousAverageRate Fin_Currency NULL, Forex Fin_Value NULL, DealIsReference bit NULL,CurrencyMethod Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore", dtTrxAdvIntercoStockForexSelling) = False Then lResult = False : Exit Try

            lQuery = "CREATE TABLE Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore" & _
            "(Fin_AdvInterco_Stock_Forex_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, Fin_Dealing_Entity_Code Fin_Code_Int NULL, " & _
            "PreviousValue Fin_Value NULL, CurrentAverageRate Fin_Currency NULL, PreviousAverageRate Fin_Currency NULL, Forex Fin_Value NULL, DealIsReference bit NULL,CurrencyMethod Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore", dtTrxAdvIntercoStockForexPurchase) = False Then lResult = False : Exit Try

            ' lQuery is passed to gf_CreateCommonTblStr and then executed. The statement run is
            ' therefore whatever lQuery holds after that call returns.
            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            ' dtMAdvInterCoStockMain, dtEntity, dtPeriod and dtMEntityReference are not taken from
            ' lDataset. They must already be populated on this instance before the call, or the
            ' staging tables get whatever those fields currently hold.
            If gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Entity_Main", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Period", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_EntityReference", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then lResult = False : Exit Try


            ' The procedure receives only these two values: gCompanyCode as @GroupCode and
            ' gLoginId as @LoginID.
            lGroupCodeParamater = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginIdParamater = New SqlParameter("@LoginID", SqlDbType.Int)

            lGroupCodeParamater.Value = gCompanyCode
            lLoginIdParamater.Value = gLoginId
            ' An empty main table skips the procedure but still counts as success, so True is
            ' returned with nothing inserted. A procedure result of 0 counts as failure: the
            ' staging tables are dropped here and False is returned, skipping the normal cleanup
            ' below.
            If dtTrxAdvIntercoStockForexMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, lGroupCodeParamater, lLoginIdParamater) = 0 Then
                    lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                   "WHERE Name IN ('Trx_AdvInterco_Stock_Forex_Main_Restore', 'Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore', " & _
                   "               'Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
                   "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
                    lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
                    gf_DropData(lFinDataCopierDataSet)
                    lResult = False : Exit Try
                End If
            End If
            ' Normal completion path: the staging tables are dropped once the procedure has run,
            ' or immediately if it was skipped.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
              "WHERE Name IN ('Trx_AdvInterco_Stock_Forex_Main_Restore', 'Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore', " & _
              "               'Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
              "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

        Catch ex As Exception

            ' Any exception ends here, including a missing DataSet table, a failed CREATE TABLE or
            ' a procedure error. The staging tables are dropped, False is returned, and the
            ' exception goes to gf_ErrorHandler with True.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
               "WHERE Name IN ('Trx_AdvInterco_Stock_Forex_Main_Restore', 'Trx_AdvInterco_Stock_Forex_Detail_Selling_Restore', " & _
               "               'Trx_AdvInterco_Stock_Forex_Detail_Purchase_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
               "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
            lResult = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
        Return lResult
    End Function
#End Region

#Region "Interco OffSet"
    ''' <summary>
    ''' Applies the same staging sequence to offset transactions. It stages the two
    ''' Trx_Interco_OffSet tables from lDataset together with M_COA_LevelFour, M_Entity_Main,
    ''' M_Period and M_EntityReference, then runs Finproc_Trx_Interco_OffSet_RestoreInsert. The
    ''' return rules match pf_AdvIntercoStockForex.
    ''' </summary>
    Private Function pf_IntercoOffsetData(ByRef lDataset As DataSet) As Boolean
        Dim lFinDataCopierDataSet As New DataSet
        Dim lQuery As String
        Dim lResult As Boolean
        ' Six staging tables are listed. The list must stay identical in all four places it
        ' appears and must match the tables created below.
        lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
            "WHERE Name IN ('Trx_Interco_OffSet_Main_Restore', 'Trx_Interco_OffSet_Detail_Restore', " & _
            "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
        Dim lGroupCodeParamater As SqlParameter
        Dim lLoginIdParamater As SqlParameter
        Dim lSpName As String
        Try

            lResult = True
            lSpName = "Finproc_Trx_Interco_OffSet_RestoreInsert"
            ' lDataset must contain tables named exactly Trx_Interco_OffSet_Main and
            ' Trx_Interco_OffSet_Detail. Otherwise IndexOf gives -1 and the indexer throws into
            ' the Catch block.
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxIntercoOffSetMain = .Tables(.Tables.IndexOf("Trx_Interco_OffSet_Main"))
                    dtTrxIntercoOffSetDetail = .Tables(.Tables.IndexOf("Trx_Interco_OffSet_Detail"))
                End If
            End With
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

            ' This main layout has no timestamp column and places Fin_Period_Code after
            ' SubGroupCode. It therefore differs from the stock forex main table, and each layout
            ' must fit its own source DataTable.
            lQuery = "CREATE TABLE Trx_Interco_OffSet_Main_Restore" & _
            "(Fin_Interco_Offset_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
            "IsReference bit NULL, SubGroupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_Interco_OffSet_Main_Restore", dtTrxIntercoOffSetMain) = False Then lResult = False : Exit Try

            ' Detail rows share Fin_Interco_Offset_Code with the main table and add their own
            ' detail code. They also carry a COA code, a dealing entity with its reference flag,
            ' the offset amount, a rate with a ManualRate flag, a local value and the currency
            ' method.
            lQuery = "CREATE TABLE Trx_Interco_OffSet_Detail_Restore" & _
            "(Fin_Interco_Offset_Code Fin_Code_Int NULL, Fin_Interco_OffSet_Detail_Code Fin_Code_Int NULL, " & _
            "Fin_COA_Code Fin_Code_Int NULL, Fin_Dealing_Entity_Code Fin_Code_Int NULL, DealIsReference bit NULL, " & _
            "OffSetAmt Fin_Value NULL, Rate Fin_Currency NULL, ManualRate bit NULL, LocalValue Fin_Value NULL, CurrencyMethod Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_Interco_OffSet_Detail_Restore", dtTrxIntercoOffSetDetail) = False Then lResult = False : Exit Try

            ' dtCOALevelFour is staged here instead of the stock master. Like dtEntity, dtPeriod
            ' and dtMEntityReference, it must be loaded on this instance before the call.
            gf_CreateCommonTblStr("M_COA_LevelFour", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Entity_Main", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Period", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then lResult = False : Exit Try


            gf_CreateCommonTblStr("M_EntityReference", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then lResult = False : Exit Try

            lGroupCodeParamater = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginIdParamater = New SqlParameter("@LoginID", SqlDbType.Int)

            lGroupCodeParamater.Value = gCompanyCode
            lLoginIdParamater.Value = gLoginId
            ' Same rule as the stock forex path: no main rows means no procedure call and a True
            ' result. A 0 result means drop the staging tables and return False.
            If dtTrxIntercoOffSetMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, lGroupCodeParamater, lLoginIdParamater) = 0 Then
                    lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                     "WHERE Name IN ('Trx_Interco_OffSet_Main_Restore', 'Trx_Interco_OffSet_Detail_Restore', " & _
                     "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
                    lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
                    gf_DropData(lFinDataCopierDataSet)
                    lResult = False : Exit Try
                End If
            End If
            ' Success path cleanup: it removes all six staging tables after the procedure.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
               "WHERE Name IN ('Trx_Interco_OffSet_Main_Restore', 'Trx_Interco_OffSet_Detail_Restore', " & _
               "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
        Catch ex As Exception

            ' Exception path: it drops the same six tables, returns False and reports through
            ' gf_ErrorHandler with True.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
               "WHERE Name IN ('Trx_Interco_OffSet_Main_Restore', 'Trx_Interco_OffSet_Detail_Restore', " & _
               "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
            lResult = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
        Return lResult
    End Function
#End Region

#Region "Interco OffSet Exclude SetUp"
    ''' <summary>
    ''' Stages an offset exclusion setup and runs Finproc_M_Interco_OffsetExclude_RestoreInsert.
    ''' Only five staging tables are used; no M_Period table is created, so the period field is not
    ''' touched here. The return rules match the other pf_ functions.
    ''' </summary>
    Private Function pf_IntercoOffsetExclSetup(ByRef lDataset As DataSet) As Boolean
        Dim lFinDataCopierDataSet As New DataSet
        Dim lQuery As String
        Dim lResult As Boolean
        ' Five names, without M_Period_Restore. Adding a staging table below requires adding it to
        ' all four copies of this list.
        lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
            "WHERE Name IN ('M_Interco_OffsetExclude_Main_Restore', 'M_Interco_OffsetExclude_Detail_Restore', " & _
            "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"
        Dim lGroupCodeParamater As SqlParameter
        Dim lLoginIdParamater As SqlParameter
        Dim lSpName As String
        Try

            lResult = True
            lSpName = "Finproc_M_Interco_OffsetExclude_RestoreInsert"
            ' lDataset must contain M_Interco_OffsetExclude_Main and
            ' M_Interco_OffsetExclude_Detail. An empty DataSet leaves both fields with their
            ' previous contents.
            With lDataset
                If .Tables.Count > 0 Then
                    dtMIntercoOffsetExcludeMain = .Tables(.Tables.IndexOf("M_Interco_OffsetExclude_Main"))
                    dtMIntercoOffsetExcludeDetail = .Tables(.Tables.IndexOf("M_Interco_OffsetExclude_Detail"))
                End If
            End With
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

            ' The main staging table holds an nvarchar Code and a Description per exclusion, using
            ' the Fin_Code_NvarChar and Fin_Description database types.
            lQuery = "CREATE TABLE M_Interco_OffsetExclude_Main_Restore" & _
            "(Fin_Interco_OffSetExclude_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, " & _
            "Description Fin_Description NULL, LoginID Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Interco_OffsetExclude_Main_Restore", dtMIntercoOffsetExcludeMain) = False Then lResult = False : Exit Try

            ' Detail rows repeat Fin_Interco_OffSetExclude_Code from the main table. They hold two
            ' entity codes, each with its own reference flag, plus a COA code and an
            ' ExcludeAllCode bit.
            lQuery = "CREATE TABLE M_Interco_OffsetExclude_Detail_Restore" & _
            "(Fin_Interco_OffSetExclude_Code Fin_Code_Int NULL, EntityCodeI Fin_Code_Int NULL, EntityCodeII Fin_Code_Int NULL, " & _
            "Entity1IsReference bit NULL, Entity2IsReference bit NULL, Fin_COA_Code Fin_Code_Int NULL, ExcludeAllCode bit NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Interco_OffsetExclude_Detail_Restore", dtMIntercoOffsetExcludeDetail) = False Then lResult = False : Exit Try

            ' The M_ staging tables are created in a different order here than in the offset
            ' functions. Order does not matter between them, because each is created and loaded
            ' independently.
            gf_CreateCommonTblStr("M_Entity_Main", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_COA_LevelFour", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_EntityReference", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then lResult = False : Exit Try

            lGroupCodeParamater = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginIdParamater = New SqlParameter("@LoginID", SqlDbType.Int)

            lGroupCodeParamater.Value = gCompanyCode
            lLoginIdParamater.Value = gLoginId
            ' The procedure runs only when the exclusion main table has rows. A result of 0 drops
            ' the staging tables and returns False.
            If dtMIntercoOffsetExcludeMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, lGroupCodeParamater, lLoginIdParamater) = 0 Then
                    lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                   "WHERE Name IN ('M_Interco_OffsetExclude_Main_Restore', 'M_Interco_OffsetExclude_Detail_Restore', " & _
                   "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"
                    lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
                    gf_DropData(lFinDataCopierDataSet)
                    lResult = False : Exit Try
                End If
            End If
            ' Success path cleanup of the five staging tables.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
           "WHERE Name IN ('M_Interco_OffsetExclude_Main_Restore', 'M_Interco_OffsetExclude_Detail_Restore', " & _
           "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

        Catch ex As Exception

            ' Exception path: it drops the five staging tables, returns False and passes the
            ' exception to gf_ErrorHandler with True.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
          "WHERE Name IN ('M_Interco_OffsetExclude_Main_Restore', 'M_Interco_OffsetExclude_Detail_Restore', " & _
          "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
            lResult = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
        Return lResult
    End Function
#End Region

#Region "Interco Offset Forex"
    ''' <summary>
    ''' Stages offset forex transactions with M_COA_LevelFour, M_Entity_Main, M_Period and
    ''' M_EntityReference, then runs the forex restore procedure. The control flow and return values
    ''' are the same as pf_IntercoOffsetData.
    ''' </summary>
    Private Function pf_IntercoOffsetForex(ByRef lDataset As DataSet) As Boolean
        Dim lFinDataCopierDataSet As New DataSet
        Dim lQuery As String
        Dim lResult As Boolean
        ' Same six-table shape as the offset list, with the forex main and detail names. All four
        ' copies below must stay in step with the CREATE statements.
        lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
            "WHERE Name IN ('Trx_Interco_Offset_Forex_Main_Restore', 'Trx_Interco_Offset_Forex_Detail_Restore', " & _
            "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
        Dim lGroupCodeParamater As SqlParameter
        Dim lLoginIdParamater As SqlParameter
        Dim lSpName As String
        Try

            lResult = True
            ' Unlike the other three procedure names, this one has no underscore before
            ' RestoreInsert. The string must match the database object exactly.
            lSpName = "Finproc_Trx_Interco_Offset_ForexRestoreInsert"
            ' lDataset must contain Trx_Interco_Offset_Forex_Main and
            ' Trx_Interco_Offset_Forex_Detail. A missing name makes the indexer throw and the
            ' function return False.
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxIntercoOffsetForexMain = .Tables(.Tables.IndexOf("Trx_Interco_Offset_Forex_Main"))
                    dtTrxIntercoOffsetForexDetail = .Tables(.Tables.IndexOf("Trx_Interco_Offset_Forex_Detail"))
                End If
            End With
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)

            ' Same column layout as the offset main staging table, under the forex code column
            ' name.
            lQuery = "CREATE TABLE Trx_Interco_Offset_Forex_Main_Restore" & _
            "(Fin_Interco_Offset_Forex_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
            "IsReference bit NULL, SubGroupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_Interco_Offset_Forex_Main_Restore", dtTrxIntercoOffsetForexMain) = False Then lResult = False : Exit Try

            ' The detail layout resembles the stock forex selling and purchase tables, with two
            ' differences: Fin_COA_Code replaces Fin_Adv_StockCode, and DealIsReference comes
            ' right after the dealing entity.
            lQuery = "CREATE TABLE Trx_Interco_Offset_Forex_Detail_Restore" & _
            "(Fin_Interco_Offset_Forex_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_Dealing_Entity_Code Fin_Code_Int NULL, " & _
            "DealIsReference bit NULL, PreviousValue Fin_Value NULL, CurrentAverageRate Fin_Currency NULL, PreviousAverageRate Fin_Currency NULL, Forex Fin_Value NULL, CurrencyMethod Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("Trx_Interco_Offset_Forex_Detail_Restore", dtTrxIntercoOffsetForexDetail) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_COA_LevelFour", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Entity_Main", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_Period", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then lResult = False : Exit Try

            gf_CreateCommonTblStr("M_EntityReference", lQuery)
            clsConnection.gf_ExecuteDataset(lQuery)
            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then lResult = False : Exit Try

            lGroupCodeParamater = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginIdParamater = New SqlParameter("@LoginID", SqlDbType.Int)

            lGroupCodeParamater.Value = gCompanyCode
            lLoginIdParamater.Value = gLoginId
            ' An empty forex main table skips the procedure and returns True. A 0 result drops the
            ' staging tables and returns False.
            If dtTrxIntercoOffsetForexMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, lGroupCodeParamater, lLoginIdParamater) = 0 Then
                    lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                 "WHERE Name IN ('Trx_Interco_Offset_Forex_Main_Restore', 'Trx_Interco_Offset_Forex_Detail_Restore', " & _
                 "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
                    lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
                    gf_DropData(lFinDataCopierDataSet)
                    lResult = False : Exit Try
                End If
            End If
            ' Success path cleanup of the six forex staging tables.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
             "WHERE Name IN ('Trx_Interco_Offset_Forex_Main_Restore', 'Trx_Interco_Offset_Forex_Detail_Restore', " & _
             "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
        Catch ex As Exception

            ' Exception path: drop, return False, and report with True.
            lQuery = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
             "WHERE Name IN ('Trx_Interco_Offset_Forex_Main_Restore', 'Trx_Interco_Offset_Forex_Detail_Restore', " & _
             "               'M_COA_LevelFour_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
            lFinDataCopierDataSet = clsConnection.gf_ExecuteDataset(lQuery.ToString)
            gf_DropData(lFinDataCopierDataSet)
            lResult = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
        Return lResult
    End Function
#End Region

#Region "Interco OffSet Sub Grp Default Impt Batch"
    ''' <summary>
    ''' Unlike the pf_ functions, this stages nothing. For each row of the default main table, it
    ''' calls Finproc_Trx_Interco_OffSetSubGrpImp_Default_MainInsert and then passes the procedure's
    ''' output code to gf_IntercoOffSetSubGrpImportBatchDetail. It returns False at the first failed
    ''' insert, failed detail step or exception. Rows handled before that point are not undone here.
    ''' </summary>
    Private Function gf_IntercoOffSetSubGrpImportBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim lResult As Boolean

        Try
            lResult = True

            Dim lSpName As String

            lSpName = "Finproc_Trx_Interco_OffSetSubGrpImp_Default_MainInsert"
            ' Both fields are reassigned only when lDataset has tables. A missing table name makes
            ' IndexOf return -1 and the indexer throw into the Catch block.
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxIntercoOffSetSubGrpImpDefaultMain = .Tables(.Tables.IndexOf("Trx_Interco_OffSetSubGrpImp_Default_Main"))
                    dtTrxIntercoOffSetSubGrpImpDefaultDetail = .Tables(.Tables.IndexOf("Trx_Interco_OffSetSubGrpImp_Default_Detail"))

                End If
            End With


            ' Parameters are created once and reused for every row. Each iteration overwrites
            ' their values before the call, so no value carries over from the previous row.
            Dim lGroupCodeParameter As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lBatchNameParameter As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lDefaultDirectoryParameter As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lLoginIdParameter As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lFormNameParameter As New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            Dim lExportOptionParameter As New SqlParameter("@ExportOption", SqlDbType.Int)
            Dim lImportOptionParameter As New SqlParameter("@ImportOption", SqlDbType.Int)
            ' This is the output parameter. After each call, its Value is the code that the detail
            ' step receives for the current row.
            Dim lIntercoOffSetDefaultReturnCodeParameter As New SqlParameter("@FinIntercoOffSetDefaultReturnCode", SqlDbType.Int)

            ' With zero main rows the loop never runs and the function returns True without
            ' calling either procedure.
            With dtTrxIntercoOffSetSubGrpImpDefaultMain
                If .Rows.Count > 0 Then
                    For lRowCount As Integer = 0 To dtTrxIntercoOffSetSubGrpImpDefaultMain.Rows.Count - 1
                        With dtTrxIntercoOffSetSubGrpImpDefaultMain.Rows(lRowCount)
                            ' The group code comes from gCompanyCode, while the login comes from
                            ' LoginId rather than gLoginId as in the pf_ functions. Text columns
                            ' pass through clsExtended.IsDBStrNull and option columns through
                            ' clsExtended.IsDBNumberNothing before binding.
                            lGroupCodeParameter.Value = gCompanyCode
                            lBatchNameParameter.Value = clsExtended.IsDBStrNull(.Item("BatchName"))
                            lDefaultDirectoryParameter.Value = clsExtended.IsDBStrNull(.Item("DefaultDirectory"))
                            lLoginIdParameter.Value = LoginId
                            lFormNameParameter.Value = clsExtended.IsDBStrNull(.Item("FormName"))
                            lExportOptionParameter.Value = clsExtended.IsDBNumberNothing(.Item("ExportOption"))
                            lImportOptionParameter.Value = clsExtended.IsDBNumberNothing(.Item("ImportOption"))

                            ' The output direction must be set before the call so that Value can
                            ' be read back on the next line.
                            lIntercoOffSetDefaultReturnCodeParameter.Direction = ParameterDirection.Output


                            ' A result of 0 ends the loop at once with False. The detail step for
                            ' this row and all later rows are skipped.
                            If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, lGroupCodeParameter, lBatchNameParameter, lDefaultDirectoryParameter, lLoginIdParameter, lFormNameParameter, lExportOptionParameter, lImportOptionParameter, lIntercoOffSetDefaultReturnCodeParameter) = 0 Then lResult = False : Exit Try

                            ' The row's Fin_Interco_OffSetBatch_Code and the returned output code
                            ' are both passed on. For example, with three main rows and a detail
                            ' failure on the second, the first row's insert and detail stay in
                            ' place, the second row's main insert stays, and the third row is
                            ' never processed.
                            If gf_IntercoOffSetSubGrpImportBatchDetail(clsExtended.IsDBStrNull(.Item("Fin_Interco_OffSetBatch_Code")), lIntercoOffSetDefaultReturnCodeParameter.Value) = False Then lResult = False : Exit Try

                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            lResult = False
            ' Any exception returns False. gf_ErrorHandler is called with False here, whereas the
            ' pf_ functions pass True.
            gclsError.gf_ErrorHandler(ex, False)

        End Try

        Return lResult

    End Function
#End Region

#End Region

#End Region

End Class
