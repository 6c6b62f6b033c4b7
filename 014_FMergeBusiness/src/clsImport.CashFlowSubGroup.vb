' Moves consolidation data from a loaded DataSet into the database along two kinds of path. The
' restore importers copy named DataSet tables into class-level DataTable fields and bulk-copy
' them, with reference tables such as entities and periods, into freshly created *_Restore tables.
' They then call one RestoreInsert stored procedure that receives only group and login, and
' finally clear the restore tables whether they succeeded or failed. The default-batch importers
' insert each batch header through a stored procedure that returns a new code, then insert that
' batch's detail rows under the new code. Every method reports success as True and failure as
' False, routing exceptions to gclsError.
Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Inserts the default detail rows of one intercompany offset batch, reading
    ''' dtTrxIntercoOffSetSubGrpImpDefaultDetail, which must already be filled before the call.
    ''' </summary>
    Private Function gf_IntercoOffSetSubGrpImportBatchDetail(ByRef sFinIntercoOffSetBatchCode As String,
                                                      ByRef sFinIntercoOffSetDefaultReturnCode As String
                                                     ) As Boolean
        ' The result starts as True, so a batch with no matching detail rows counts as success.
        Try : gf_IntercoOffSetSubGrpImportBatchDetail = True

            Dim sProcName As String : sProcName = "Finproc_Trx_Interco_OffSetSubGrpImp_Default_DetailInsert"

            Dim sqlFinIntercoOffSetBatchCode As New SqlClient.SqlParameter("@FinIntercoOffSetBatchCode", SqlDbType.Int)
            Dim sqlEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlFileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' Rows are matched on the batch code as it appears in the source data, compared as a
            ' quoted string, while the insert below uses the code the database returned for that
            ' batch.
            Dim drDetailInsert() As DataRow = dtTrxIntercoOffSetSubGrpImpDefaultDetail.Select("Fin_Interco_OffSetBatch_Code = '" & sFinIntercoOffSetBatchCode & "'")
            If drDetailInsert.Length > 0 Then
                For i As Integer = 0 To drDetailInsert.Length - 1
                    ' Each detail row is re-stamped with the returned code; e.g. rows selected
                    ' under source code '7' are inserted under returned code 42.
                    sqlFinIntercoOffSetBatchCode.Value = sFinIntercoOffSetDefaultReturnCode
                    sqlEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(drDetailInsert(i).Item("EntityCode")))
                    sqlFileName.Value = IsDBStrNull(drDetailInsert(i).Item("FileName"))

                    ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure and stops
                    ' at that row, so later rows are not attempted.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, sqlFinIntercoOffSetBatchCode, sqlEntityCode, sqlFileName) = 0 Then
                        gf_IntercoOffSetSubGrpImportBatchDetail = False : Exit Function
                    End If
                Next
            End If

        Catch ex As Exception : gf_IntercoOffSetSubGrpImportBatchDetail = False : gclsError.gf_ErrorHandler(ex) : End Try
    End Function

    ''' <summary>
    ''' Restores the intercompany stock-exclusion setup: it stages the DataSet's main and detail
    ''' tables plus entity, stock and entity-reference tables in restore tables, then runs the
    ''' RestoreInsert procedure against them.
    ''' </summary>
    Private Function pf_AdvIntercoStockExclSetup(ByRef lDataset As DataSet) As Boolean
        Dim dtChk As New DataSet
        ' The name list must match every restore table this method creates, since it drives both
        ' the clearing before the creates and the cleanup afterwards; a new restore table has to
        ' be added here too.
        Dim strCheckExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_AdvInterco_StockExclude_Main_Restore', 'M_AdvInterco_StockExclude_Detail_Restore', " & _
                               "               'M_Entity_Main_Restore', 'M_AdvInterCo_Stock_Main_Restore', 'M_EntityReference_Restore')"
        Dim strSQLString As String
        Try : pf_AdvIntercoStockExclSetup = True

            Dim strProcedureName As String = "Finproc_M_AdvInterco_StockExclude_RestoreInsert"

            With lDataset
                ' With no tables in the DataSet the fields keep whatever they held before, and
                ' those earlier contents are what gets bulk-copied.
                If .Tables.Count > 0 Then
                    ' If a named table is absent, IndexOf returns -1 and the indexer throws, which
                    ' lands in the Catch and yields False.
                    dtMAdvIntercoStockExcludeMain = .Tables(.Tables.IndexOf("M_AdvInterco_StockExclude_Main"))
                    dtMAdvIntercoStockExcludeDetail = .Tables(.Tables.IndexOf("M_AdvInterco_StockExclude_Detail"))
                End If
            End With

            ' Existing restore tables from an earlier run are passed to gf_DropData before the
            ' CREATE TABLE statements run, so the creates do not meet leftover tables of the same
            ' name.
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            ' Column types are the database's own Fin_* types; columns and order must fit what
            ' gf_BulkCopy writes from the main table.
            strSQLString = "CREATE TABLE M_AdvInterco_StockExclude_Main_Restore(Fin_AdvInterco_StockExclude_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQLString)

            ' A failed bulk copy still jumps to the cleanup label, so partly filled restore tables
            ' are cleared rather than left behind.
            If gf_BulkCopy("M_AdvInterco_StockExclude_Main_Restore", dtMAdvIntercoStockExcludeMain) = False Then pf_AdvIntercoStockExclSetup = False : GoTo DropRestoreTables

            strSQLString = "CREATE TABLE M_AdvInterco_StockExclude_Detail_Restore(Fin_AdvInterco_StockExclude_Code Fin_Code_Int NULL, EntityCodeI Fin_Code_Int NULL, EntityCodeII Fin_Code_Int NULL, Entity1IsReference bit NULL, Entity2IsReference bit NULL, Fin_Adv_StockCode Fin_Code_Int NULL, ExcludeAllCode bit NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_AdvInterco_StockExclude_Detail_Restore", dtMAdvIntercoStockExcludeDetail) = False Then pf_AdvIntercoStockExclSetup = False : GoTo DropRestoreTables

            ' The statement executed next is the one gf_CreateCommonTblStr leaves in strSQLString
            ' for the matching restore table.
            gf_CreateCommonTblStr("M_Entity_Main", strSQLString)
            gf_ExecuteDataset(strSQLString)

            ' Reference tables come from class-level fields such as dtEntity, not from lDataset.
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then pf_AdvIntercoStockExclSetup = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) = False Then pf_AdvIntercoStockExclSetup = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_EntityReference", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then pf_AdvIntercoStockExclSetup = False : GoTo DropRestoreTables

            ' The procedure gets only group and login; the data it inserts is read from the
            ' restore tables filled above, so they must exist when it runs.
            Dim sqlGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlLoginID As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)


            sqlGroupCode.Value = gCompanyCode
            sqlLoginID.Value = gLoginId

            With lDataset
                ' With an empty main table the procedure is skipped and the method still returns
                ' True after cleanup.
                If dtMAdvIntercoStockExcludeMain.Rows.Count > 0 Then
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, sqlGroupCode, sqlLoginID) = 0 Then
                        pf_AdvIntercoStockExclSetup = False
                        GoTo DropRestoreTables
                    End If
                End If
            End With

' Reached both after success and after any failed step, so restore tables are cleared on every
' path that does not throw.
DropRestoreTables:
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

        Catch ex As Exception
            ' An exception mid-way also clears the restore tables before reporting, keeping the
            ' next run's CREATE statements from colliding.
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            pf_AdvIntercoStockExclSetup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Restores cash-flow subgroup information by staging main and detail rows with period, entity
    ''' and level-four chart-of-account tables, then running the matching RestoreInsert procedure.
    ''' </summary>
    Private Function gf_CashFlowSubGroupInfoImport(ByRef lDataset As DataSet) As Boolean
        Dim dtChk As New DataSet
        Dim strCheckExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_CashFlow_SubGroupInfo_Main_Restore', 'Trx_CashFlow_SubgroupInfo_Detail_Restore', " & _
                               "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore')"
        Dim strSQLString As String
        Try : gf_CashFlowSubGroupInfoImport = True

            Dim strProcedureName As String = "Finproc_Trx_CashFlow_SubGroupInfo_RestoreInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' A missing table name makes IndexOf return -1 and the lookup throw, which is
                    ' handled by the Catch below.
                    dtTrxCashFlowSubGroupInfoMain = .Tables(.Tables.IndexOf("Trx_CashFlow_SubGroupInfo_Main"))
                    dtTrxCashFlowSubgroupInfoDetail = .Tables(.Tables.IndexOf("Trx_CashFlow_SubgroupInfo_Detail"))
                End If
            End With

            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            ' Amount columns use Fin_Value and the detail rate uses Fin_Currency; bulk-copied
            ' source columns must match these restore columns.
            strSQLString = "CREATE TABLE Trx_CashFlow_SubGroupInfo_Main_Restore(Fin_CF_SubGroup_Info_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, TransactionType Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, VarCOACode Fin_Code_Int NULL, VarAmt Fin_Value NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubGroupInfo_Main_Restore", dtTrxCashFlowSubGroupInfoMain) = False Then gf_CashFlowSubGroupInfoImport = False : GoTo DropRestoreTables

            strSQLString = "CREATE TABLE Trx_CashFlow_SubgroupInfo_Detail_Restore(Fin_CF_SubGroup_Info_Code Fin_Code_Int NULL, Fin_CF_SubGroup_Info_Detail_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, TBAmount Fin_Value NULL, Rate Fin_Currency NULL, ManualRate bit NULL, LocalValue Fin_Value NULL, Description Fin_Description NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubgroupInfo_Detail_Restore", dtTrxCashFlowSubgroupInfoDetail) = False Then gf_CashFlowSubGroupInfoImport = False : GoTo DropRestoreTables

            ' Reference tables are created and filled only after both transaction tables succeed;
            ' any earlier failure skips them and goes to cleanup.
            gf_CreateCommonTblStr("M_Period", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then gf_CashFlowSubGroupInfoImport = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_Entity_Main", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then gf_CashFlowSubGroupInfoImport = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_COA_LevelFour", strSQLString)
            gf_ExecuteDataset(strSQLString)

            ' dtCOALevelFour is the class-level chart-of-account table.
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then gf_CashFlowSubGroupInfoImport = False : GoTo DropRestoreTables

            Dim sqlGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlLoginid As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            sqlGroupCode.Value = gCompanyCode
            sqlLoginid.Value = gLoginId

            With lDataset
                ' The procedure runs only when the main table has rows; detail rows alone do not
                ' trigger it.
                If dtTrxCashFlowSubGroupInfoMain.Rows.Count > 0 Then
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, sqlGroupCode, sqlLoginid) = 0 Then
                        gf_CashFlowSubGroupInfoImport = False
                        GoTo DropRestoreTables
                    End If
                End If
            End With

' Shared exit for success and failure: the same sys.tables lookup feeds gf_DropData again.
DropRestoreTables:
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

        Catch ex As Exception
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            gf_CashFlowSubGroupInfoImport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each default cash-flow subgroup import batch header, then its detail rows, pairing
    ''' them through a code returned by the header insert.
    ''' </summary>
    Private Function gf_CashFlowSubgroupInfoBatchMain(ByRef lDataset As DataSet) As Boolean
        Try : gf_CashFlowSubgroupInfoBatchMain = True

            Dim sProcName As String : sProcName = "Finproc_Trx_CashFlow_SubgroupInfo_Default_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxCashFlowSubgroupInfoDefaultMain = .Tables(.Tables.IndexOf("Trx_CashFlow_SubgroupInfo_Default_Main"))
                    dtTrxCashFlowSubgroupInfoDefaultDetail = .Tables(.Tables.IndexOf("Trx_CashFlow_SubgroupInfo_Default_Detail"))
                End If
            End With

            Dim sqlGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sqlDefaultDirectory As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim sqlLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter: after each header insert it holds the database code for that
            ' batch, which is passed on to the detail insert.
            Dim sqlFinCFSubGroupImportBatchCode As New SqlClient.SqlParameter("@FinCFSubGroupImportBatch_ReturnCode", SqlDbType.Int)

            With dtTrxCashFlowSubgroupInfoDefaultMain
                If .Rows.Count > 0 Then
                    ' A stored-procedure result of 0 is read as failure for the header insert.
                    Const DefaultItemNotFound As Integer = 0
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            sqlGroupCode.Value = gCompanyCode
                            sqlBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            sqlDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            sqlLoginId.Value = gLoginId
                            ' Direction is set on every pass, but the same parameter object is
                            ' reused, so each iteration overwrites the previous returned code.
                            sqlFinCFSubGroupImportBatchCode.Direction = ParameterDirection.Output

                            ' The first failing header stops the whole loop; remaining batches and
                            ' their details are not attempted.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, sqlGroupCode, sqlDefaultDirectory, sqlBatchName, sqlLoginId, sqlFinCFSubGroupImportBatchCode) = DefaultItemNotFound Then gf_CashFlowSubgroupInfoBatchMain = False : Exit Function

                            ' The source batch code selects the detail rows and the returned code
                            ' stamps them; e.g. file batch '3' inserted as 58 sends its '3' detail
                            ' rows in under 58.
                            If gf_CashFlowSubgroupInfoDetail(IsDBStrNull(.Item("Fin_CF_SubGroup_ImportBatch_Code")), sqlFinCFSubGroupImportBatchCode.Value) = False Then gf_CashFlowSubgroupInfoBatchMain = False : Exit Function
                        End With
                    Next
                End If
            End With

        Catch ex As Exception : gf_CashFlowSubgroupInfoBatchMain = False : gclsError.gf_ErrorHandler(ex) : End Try
    End Function

    ''' <summary>
    ''' Inserts detail rows whose source batch code equals sDtblFinCode, writing sFinCode as their
    ''' batch code.
    ''' </summary>
    Private Function gf_CashFlowSubgroupInfoDetail(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean
        Try : gf_CashFlowSubgroupInfoDetail = True

            Dim sProcName As String : sProcName = "Finproc_Trx_CashFlow_SubgroupInfo_Default_DetailInsert"

            Dim sqlCFSubGroupImportBatchCode As New SqlClient.SqlParameter("@FinCFSubGroupImportBatch_Code", SqlDbType.Int)
            Dim sqlEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlFileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim sqlVarCOACode As New SqlClient.SqlParameter("@VarCOACode", SqlDbType.Int)

            ' The filter is built as a quoted string comparison on the source batch code; no match
            ' leaves the loop unrun and the result True.
            Dim drDetailInsert() As DataRow = dtTrxCashFlowSubgroupInfoDefaultDetail.Select("Fin_CF_SubGroup_ImportBatch_Code = '" & sDtblFinCode & "'")
            If drDetailInsert.Length > 0 Then
                For i As Integer = 0 To drDetailInsert.Length - 1
                    sqlCFSubGroupImportBatchCode.Value = sFinCode
                    sqlEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(drDetailInsert(i).Item("EntityCode")))
                    sqlFileName.Value = IsDBStrNull(drDetailInsert(i).Item("FileName"))
                    ' The variance account goes through pf_COA4 from its string value, while the
                    ' entity code goes through pf_EntityCodeTrans.
                    sqlVarCOACode.Value = pf_COA4(IsDBStrNull(drDetailInsert(i).Item("VarCOACode")))

                    ' A 0 result ends the method at that row with False.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, sqlCFSubGroupImportBatchCode, sqlEntityCode, sqlFileName, sqlVarCOACode) = 0 Then gf_CashFlowSubgroupInfoDetail = False : Exit Function
                Next
            End If

        Catch ex As Exception : gf_CashFlowSubgroupInfoDetail = False : gclsError.gf_ErrorHandler(ex) : End Try
    End Function

    ''' <summary>
    ''' Restores cash-flow subgroup forex data: four transaction tables plus period, entity and
    ''' cash-flow subcategory tables are staged in restore tables before one RestoreInsert call.
    ''' </summary>
    Private Function gf_CashFlowSubGroupForexImport(ByRef lDataset As DataSet) As Boolean
        Dim dtChk As New DataSet
        ' Seven names here match the seven restore tables created below; adding a restore table
        ' means adding its name here as well.
        Dim strCheckExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_CashFlow_SubGroup_Forex_Main_Restore', 'Trx_CashFlow_SubGroup_Forex_Detail_Restore', " & _
                               "               'M_Entity_Main_Restore', 'M_Period_Restore', 'M_CashFlow_SubCategory_Restore', " & _
                               "               'Trx_CashFlow_SubGroup_Forex_MIAcqDispEX_Restore', 'Trx_CashFlow_SubGroup_Forex_MIAcqDispOther_Restore')"
        Dim strSQLString As String
        Try : gf_CashFlowSubGroupForexImport = True

            Dim strProcedureName As String = "Finproc_Trx_CashFlow_SubGroup_Forex_RestoreInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxCashFlowSubGroupForexMain = .Tables(.Tables.IndexOf("Trx_CashFlow_SubGroup_Forex_Main"))
                    dtTrxCashFlowSubGroupForexDetail = .Tables(.Tables.IndexOf("Trx_CashFlow_SubGroup_Forex_Detail"))
                    ' Both acquisition/disposal tables are required in the DataSet; either missing
                    ' makes the lookup throw and the method return False.
                    dtTrxCashFlowSubGroupForexMIAcqDispEX = .Tables(.Tables.IndexOf("Trx_CashFlow_SubGroup_Forex_MIAcqDispEX"))
                    dtTrxCashFlowSubGroupForexMIAcqDispOther = .Tables(.Tables.IndexOf("Trx_CashFlow_SubGroup_Forex_MIAcqDispOther"))
                End If
            End With

            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            strSQLString = "CREATE TABLE Trx_CashFlow_SubGroup_Forex_Main_Restore(Fin_CashFlow_SubGroup_Forex_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubGroup_Forex_Main_Restore", dtTrxCashFlowSubGroupForexMain) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            strSQLString = "CREATE TABLE Trx_CashFlow_SubGroup_Forex_Detail_Restore(Fin_CashFlow_SubGroup_Forex_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubGroup_Forex_Detail_Restore", dtTrxCashFlowSubGroupForexDetail) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            ' The extra-code and other-split tables share the forex code with the main table,
            ' linking rows across the restore tables.
            strSQLString = "CREATE TABLE Trx_CashFlow_SubGroup_Forex_MIAcqDispEX_Restore(Fin_CashFlow_SubGroup_Forex_Code Fin_Code_Int NULL, Fin_CashFlow_Extra_Code Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubGroup_Forex_MIAcqDispEX_Restore", dtTrxCashFlowSubGroupForexMIAcqDispEX) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            strSQLString = "CREATE TABLE Trx_CashFlow_SubGroup_Forex_MIAcqDispOther_Restore(Fin_CashFlow_SubGroup_Forex_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_CashFlow_Extra_Code Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL)"
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("Trx_CashFlow_SubGroup_Forex_MIAcqDispOther_Restore", dtTrxCashFlowSubGroupForexMIAcqDispOther) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_Period", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_Entity_Main", strSQLString)
            gf_ExecuteDataset(strSQLString)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables

            gf_CreateCommonTblStr("M_CashFlow_SubCategory", strSQLString)
            gf_ExecuteDataset(strSQLString)

            ' dtSubCat is the class-level subcategory table copied for the procedure to resolve
            ' Fin_SubCategoryCode against.
            If gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) = False Then gf_CashFlowSubGroupForexImport = False : GoTo DropRestoreTables


            Dim sqlGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlLoginid As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            sqlGroupCode.Value = gCompanyCode
            sqlLoginid.Value = gLoginId

            With lDataset
                ' Only rows in the main forex table cause the procedure to run; otherwise nothing
                ' is inserted and True is kept.
                If dtTrxCashFlowSubGroupForexMain.Rows.Count > 0 Then
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, sqlGroupCode, sqlLoginid) = 0 Then
                        gf_CashFlowSubGroupForexImport = False
                        GoTo DropRestoreTables
                    End If
                End If
            End With

' Cleanup runs after success or any GoTo, using the same seven-name lookup.
DropRestoreTables:
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

        Catch ex As Exception
            ' On an exception the restore tables are cleared first, then the method reports False.
            strSQLString = strCheckExist
            dtChk = gf_ExecuteDataset(strSQLString)
            gf_DropData(dtChk)

            gf_CashFlowSubGroupForexImport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
