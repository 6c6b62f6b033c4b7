' Restores advanced interco elimination setup and interco report batch definitions from an
' imported DataSet into the current group's database. pf_AdvIntercoEliminationSetup creates
' *_Restore tables, bulk copies the imported and reference tables into them, runs one stored
' procedure to merge them, and then drops the staging tables on every exit path. The two batch
' functions insert each imported batch header through a stored procedure, read the new batch code
' from an output parameter, and pass the old and new codes to a detail routine that inserts the
' matching detail rows. The class-level DataTable fields are the shared state:
' pf_AdvInterCoEliminationCode reads dtMAdvIntercoEliminationMain, so the setup must run before
' gf_AdvIntercoRptDetailBatchMain.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO

Partial Public Class clsImport
    Inherits clsData

#Region "Local Data Table"

#End Region

    ''' <summary>
    ''' Adv Interco Elimination Direct Main and Detail for Restore
    ''' </summary>
    ''' <param name="lDataset"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function pf_AdvIntercoEliminationSetup(ByRef lDataset As DataSet) As Boolean
        Dim lTableDataSet As New DataSet
        Dim lSQLstring As String
        Dim lSQL As String
        ' Lists every staging table this function creates. The query is reused before the first
        ' CREATE, after a failed merge, after success and in the Catch, so a table left by an
        ' earlier or partial run never makes a later CREATE fail.
        lSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_AdvInterco_Elimination_Main_Restore', 'M_AdvInterco_Elimination_Detail_Restore', " & _
               "               'M_AdvInterco_Elimination_Detail_Stock_Default_Restore', 'M_AdvInterco_Detail_Elimination_Stock_Exclude_Restore', " & _
               "               'M_AdvInterco_Detail_Elimination_Percentage_Restore', 'M_AdvInterco_Elimination_Detail_Stock_Restore', " & _
               "               'M_AdvInterco_Elimination_Detail_Extra_Restore', 'M_Entity_Main_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
               "               'M_TaxRate_Main_Restore', 'M_COA_LevelFour_Restore', 'M_AdvInterco_Detail_Elimination_UserDefinePercentage_Restore', " & _
               "               'Trx_AdvInterco_Monthly_NCI_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"

        Try
            pf_AdvIntercoEliminationSetup = True
            Dim lProcName As String = "Finproc_M_AdvInterco_Elimination_RestoreInsert"
            With lDataset
                ' With no tables, the fields keep whatever they held before. A missing named table
                ' makes IndexOf return -1, the indexer then throws, and execution falls into the
                ' Catch, which drops the staging tables and returns False.
                If .Tables.Count > 0 Then
                    dtMAdvIntercoEliminationMain = .Tables(.Tables.IndexOf("M_AdvInterco_Elimination_Main"))
                    dtMAdvIntercoEliminationDetail = .Tables(.Tables.IndexOf("M_AdvInterco_Elimination_Detail"))
                    dtMAdvIntercoEliminationDetailStockDefault = .Tables(.Tables.IndexOf("M_AdvInterco_Elimination_Detail_Stock_Default"))
                    dtMAdvIntercoDetailEliminationStockExclude = .Tables(.Tables.IndexOf("M_AdvInterco_Detail_Elimination_Stock_Exclude"))
                    dtMAdvIntercoDetailEliminationPercentage = .Tables(.Tables.IndexOf("M_AdvInterco_Detail_Elimination_Percentage"))
                    dtMAdvIntercoEliminationDetailStock = .Tables(.Tables.IndexOf("M_AdvInterco_Elimination_Detail_Stock"))
                    dtMAdvIntercoEliminationDetailExtra = .Tables(.Tables.IndexOf("M_AdvInterco_Elimination_Detail_Extra"))

                    dtMAdvIntercoDetailEliminationUserDefinePercentage = .Tables(.Tables.IndexOf("M_AdvInterco_Detail_Elimination_UserDefinePercentage"))
                    dtTrxAdvIntercoMonthlyNCI = .Tables(.Tables.IndexOf("Trx_AdvInterco_Monthly_NCI"))
                End If
            End With

            ' Drop Table First
            lSQLstring = lSQL
            lTableDataSet = clsConnection.gf_ExecuteDataset(lSQLstring)
            gf_DropData(lTableDataSet)

            ' Create Schema
            lSQLstring = "CREATE TABLE M_AdvInterco_Elimination_Main_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, Fin_Interco_Description Fin_Description NULL, Groupcode Fin_Code_Int NULL, Fin_SubGroupCode Fin_Code_Int NULL, AggregateEntityCode Fin_Code_Int NULL, AggregateGroupCode Fin_Code_Int NULL, RevenueAggregateCode Fin_Description NULL, RevenueCheckReminder bit NULL, RevenueCheckSegment bit NULL, RevenueCheckAutoReversal bit NULL, RevenuereclassType bit NULL, UnrealProfAggregateCode Fin_Description NULL, UnrealProfCheckReminder bit NULL, UnrealProfCheckAutoReversal bit NULL, UnrealProfreclassType bit NULL, Tracehold Fin_Value NULL, AllocateOfSegment Fin_Code_Int NULL, AllocateSegmentVariance Fin_Code_Int NULL, Fin_TaxRateCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, RevenueRemarks NVARCHAR(500) NULL, UnrealProfRemarks NVARCHAR(500) NULL, RevenueEntitySegment BIT NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Elimination_Main_Restore", dtMAdvIntercoEliminationMain) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If
            lSQLstring = "CREATE TABLE M_AdvInterco_Elimination_Detail_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, EntityReferenceCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Elimination_Detail_Restore", dtMAdvIntercoEliminationDetail) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE M_AdvInterco_Elimination_Detail_Stock_Default_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Elimination_Detail_Stock_Default_Restore", dtMAdvIntercoEliminationDetailStockDefault) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE M_AdvInterco_Detail_Elimination_Stock_Exclude_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, EntityCodeI Fin_Code_Int NULL, EntityCodeII Fin_Code_Int NULL, ExcludeAllCode bit NULL, Fin_Adv_StockCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, Entity1IsReference BIT NULL, Entity2IsReference BIT NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Detail_Elimination_Stock_Exclude_Restore", dtMAdvIntercoDetailEliminationStockExclude) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE M_AdvInterco_Detail_Elimination_Percentage_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_TaxRateCode Fin_Code_Int NULL, Percentage Fin_Currency NULL, NCIPercentage Fin_Currency NULL, Fin_UpdateTimeStamp timestamp NULL, EntityReferenceCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Detail_Elimination_Percentage_Restore", dtMAdvIntercoDetailEliminationPercentage) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE M_AdvInterco_Elimination_Detail_Stock_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, Fin_Interco_EntityCode Fin_Code_Int NULL, Fin_Interco_EntityDealCode Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, BookEntityIsReference BIT NULL, DealEntityIsReference BIT NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Elimination_Detail_Stock_Restore", dtMAdvIntercoEliminationDetailStock) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE M_AdvInterco_Elimination_Detail_Extra_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Elimination_Detail_Extra_Restore", dtMAdvIntercoEliminationDetailExtra) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Load Entity Table to copy data
            gf_CreateCommonTblStr("M_Entity_Main", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            ' dtEntity and the other common tables copied below are not assigned in this function,
            ' so they must already be filled before it is called.
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Load Adv Interco Stock Table to copy data
            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Load Tax Rate Table to copy data
            gf_CreateCommonTblStr("M_TaxRate_Main", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_TaxRate_Main_Restore", dtTaxRateMain) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            'Load COA Table to copy data
            gf_CreateCommonTblStr("M_COA_LevelFour", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Create Temp Tables
            lSQLstring = "CREATE TABLE M_AdvInterco_Detail_Elimination_UserDefinePercentage_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, SellingEntityCode Fin_Code_Int NULL, BuyingEntityCode Fin_Code_Int NULL, Percentage Fin_Currency NULL, NCIPercentage Fin_Currency NULL, Fin_UpdateTimeStamp timestamp NULL, SellingEntityReference BIT NULL, BuyingEntityReference BIT NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_AdvInterco_Detail_Elimination_UserDefinePercentage_Restore", dtMAdvIntercoDetailEliminationUserDefinePercentage) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            lSQLstring = "CREATE TABLE Trx_AdvInterco_Monthly_NCI_Restore(Fin_AdvInterco_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, SellingEntityCode Fin_Code_Int NULL, BuyingEntityCode Fin_Code_Int NULL, NCIPercentage Fin_Currency NULL, SellingEntityRefence bit NULL, BuyingEntityRefernce bit NULL)"
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("Trx_AdvInterco_Monthly_NCI_Restore", dtTrxAdvIntercoMonthlyNCI) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Load Period
            gf_CreateCommonTblStr("M_Period", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' Load Entity Reference
            gf_CreateCommonTblStr("M_EntityReference", lSQLstring)
            clsConnection.gf_ExecuteDataset(lSQLstring)
            If Not gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) Then
                pf_AdvIntercoEliminationSetup = False
                Exit Function
            End If

            ' The group code parameter tells the stored procedure which group the merged rows
            ' belong to.
            Dim lParam As New SqlParameter("@GroupCode", SqlDbType.Int)
            lParam.Value = gCompanyCode
            ' The merge procedure runs only when the imported main table has rows. With zero rows
            ' the staging tables are still created, copied and dropped, and the function returns
            ' True.
            If dtMAdvIntercoEliminationMain.Rows.Count > 0 Then
                ' A return value of 0 counts as failure. The staging tables are dropped before
                ' returning False, so none are left behind.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lProcName, lParam) = 0 Then
                    lSQLstring = lSQL
                    lTableDataSet = clsConnection.gf_ExecuteDataset(lSQLstring)
                    gf_DropData(lTableDataSet)
                    pf_AdvIntercoEliminationSetup = False
                    Exit Function
                End If
            End If

            ' On success the staging tables are dropped as well, because the merge procedure has
            ' already read them.
            lSQLstring = lSQL
            lTableDataSet = clsConnection.gf_ExecuteDataset(lSQLstring)
            gf_DropData(lTableDataSet)
        Catch ex As Exception
            ' Any exception, including one from a missing dataset table, ends here. Staging tables
            ' are cleaned up and False is returned.
            lSQLstring = lSQL
            lTableDataSet = clsConnection.gf_ExecuteDataset(lSQLstring)
            gf_DropData(lTableDataSet)
            pf_AdvIntercoEliminationSetup = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 1. Create Default Batch Table and Detail Table
    ''' </summary>
    ''' <param name="lDataset"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_IntercoRptDetailBatchMain(ByRef lDataset As DataSet) As Boolean
        ' Batch headers are inserted one at a time, each followed by its own details. An error or
        ' a zero return at any row stops the loop and returns False. An empty header table returns
        ' True.
        Try
            gf_IntercoRptDetailBatchMain = True
            Dim lProcName As String = "Finproc_Trx_Interco_Detail_Default_MainInsert"
            With lDataset
                ' Both fields are read again inside the loop and in
                ' gf_IntercoRptDetailBatchDetail. If they are missing from the dataset, the
                ' indexer throws and the Catch returns False.
                If .Tables.Count > 0 Then
                    dtTrxIntercoDetailDefaultMain = .Tables(.Tables.IndexOf("Trx_Interco_Detail_Default_Main"))
                    dtTrxIntercoDetailDefaultDetail = .Tables(.Tables.IndexOf("Trx_Interco_Detail_Default_Detail"))
                End If
            End With
            ' The parameter objects are created once and reused for every row. Only their values
            ' are replaced on each pass, and the output direction on the return parameter is set
            ' again each time.
            Dim lParam As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lParamdirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lParamFinInterCoCode As New SqlParameter("@Fin_Interco_Code", SqlDbType.Int)
            Dim lParamViewLevel As New SqlParameter("@ViewLevel", SqlDbType.Int)
            Dim lParamTraceholdAmt As New SqlParameter("@TraceholdAmt", SqlDbType.Decimal)
            Dim lParamRemoveZero As New SqlParameter("@RemoveZero", SqlDbType.Bit)
            Dim lParamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lParamReturn As New SqlParameter("@Fin_IntercoBatch_ReturnCode", SqlDbType.Int)
            With dtTrxIntercoDetailDefaultMain
                If .Rows.Count > 0 Then
                    For lCount As Integer = 0 To dtTrxIntercoDetailDefaultMain.Rows.Count - 1
                        Dim lRow As DataRow = dtTrxIntercoDetailDefaultMain.Rows(lCount)
                        lParam.Value = gCompanyCode
                        lParamdirectory.Value = IsDBStrNull(lRow.Item("DefaultDirectory"))
                        lParamBatchName.Value = IsDBStrNull(lRow.Item("BatchName"))
                        ' The interco code from the imported file is translated by pf_InterCoCode
                        ' before the insert.
                        lParamFinInterCoCode.Value = pf_InterCoCode(lRow.Item("Fin_Interco_Code"))
                        lParamViewLevel.Value = lRow.Item("ViewLevel")
                        lParamTraceholdAmt.Value = IsDBNumberNull(lRow.Item("TraceholdAmt"))
                        lParamRemoveZero.Value = lRow.Item("RemoveZero")
                        lParamLoginId.Value = gLoginId
                        lParamReturn.Direction = ParameterDirection.Output
                        ' The procedure's return value is checked for 0 as failure. The output
                        ' parameter @Fin_Interco_Batch_Code_ReturnCode then holds the batch code
                        ' created in this database.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lProcName, lParam, lParamdirectory, lParamBatchName, lParamFinInterCoCode, lParamViewLevel, lParamTraceholdAmt, lParamRemoveZero, lParamLoginId, lParamReturn) = 0 Then
                            gf_IntercoRptDetailBatchMain = False
                            Exit Function
                        End If
                        ' The imported batch code is the key that finds this batch's detail rows.
                        ' The new code from the output parameter is the value those rows are
                        ' inserted under.
                        If Not gf_IntercoRptDetailBatchDetail(IsDBStrNull(lRow.Item("Fin_Interco_Batch_Code")), lParamReturn.Value) Then
                            gf_IntercoRptDetailBatchMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_IntercoRptDetailBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' 3.03 Create Interco Batch Detail
    ''' </summary>
    ''' <param name="sDtblFinCode"></param>
    ''' <param name="sFinCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_IntercoRptDetailBatchDetail(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean
        ' Inserts every detail row whose Fin_Interco_Batch_Code matches the imported batch code,
        ' re-pointing it at the new batch code. If no rows match, the function returns True.
        Dim lProcName As String = "Finproc_Trx_Interco_Detail_Default_DetailInsert"
        Dim lRows() As DataRow
        Try
            gf_IntercoRptDetailBatchDetail = True
            Dim lParamFinBatchCode As New SqlParameter("@Fin_Interco_Batch_Code", SqlDbType.Int)
            Dim lParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lParamRefEntityCode As New SqlParameter("@EntityReferenceCode", SqlDbType.Int)

            ' The batch code is compared as a quoted string literal in the DataTable.Select filter
            ' expression. For example, "7" produces Fin_Interco_Batch_Code = '7'.
            lRows = dtTrxIntercoDetailDefaultDetail.Select("Fin_Interco_Batch_Code = '" & sDtblFinCode & "'")
            If lRows.Length > 0 Then
                For i As Integer = 0 To lRows.Length - 1
                    lParamFinBatchCode.Value = sFinCode
                    ' The entity code is translated through pf_EntityCodeTrans so that the detail
                    ' row refers to the entity in this database.
                    lParamEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(lRows(i)("EntityCode")))
                    ' If the reference code reads as 0, the value 0 is sent unchanged. Any other
                    ' value, for example 5, is mapped through pf_EntityReferenceCode first.
                    If IsDBNumberNull(lRows(i)("EntityReferenceCode")) <> 0 Then
                        lParamRefEntityCode.Value = pf_EntityReferenceCode(IsDBNumberNothing(lRows(i)("EntityReferenceCode")))
                    Else
                        lParamRefEntityCode.Value = 0
                    End If
                    ' The first zero return stops the loop and returns False. Rows inserted before
                    ' that point are not removed here.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lProcName, lParamFinBatchCode, lParamEntityCode, lParamRefEntityCode) = 0 Then
                        gf_IntercoRptDetailBatchDetail = False
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            gf_IntercoRptDetailBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' 1. Create Default Batch Table and Detail Table
    ''' </summary>
    ''' <param name="lDataset"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_AdvIntercoRptDetailBatchMain(ByRef lDataset As DataSet) As Boolean
        ' Follows the same header-then-detail flow as gf_IntercoRptDetailBatchMain for advanced
        ' interco batches. The differences are that this procedure takes no view-level or
        ' remove-zero values, and it returns the new code in @Fin_AdvIntercoBatch_ReturnCode.
        Try
            gf_AdvIntercoRptDetailBatchMain = True
            Dim lProcName As String = "Finproc_Trx_AdvInterCo_Detail_Default_MainInsert"
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxAdvInterCoDetailDefaultMain = .Tables(.Tables.IndexOf("Trx_AdvInterCo_Detail_Default_Main"))
                    dtTrxAdvInterCoDetailDefaultDetail = .Tables(.Tables.IndexOf("Trx_AdvInterCo_Detail_Default_Detail"))
                End If
            End With
            Dim lParam As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lParamdirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lParamFinInterCoCode As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim lParamTraceholdAmt As New SqlParameter("@TraceholdAmt", SqlDbType.Decimal)
            Dim lParamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lParamReturn As New SqlParameter("@Fin_AdvIntercoBatch_ReturnCode", SqlDbType.Int)
            With dtTrxAdvInterCoDetailDefaultMain
                If .Rows.Count > 0 Then
                    For lCount As Integer = 0 To dtTrxAdvInterCoDetailDefaultMain.Rows.Count - 1
                        Dim lRow As DataRow = dtTrxAdvInterCoDetailDefaultMain.Rows(lCount)
                        lParam.Value = gCompanyCode
                        lParamdirectory.Value = IsDBStrNull(lRow.Item("DefaultDirectory"))
                        lParamBatchName.Value = IsDBStrNull(lRow.Item("BatchName"))
                        ' The code mapping reads dtMAdvIntercoEliminationMain. If
                        ' pf_AdvIntercoEliminationSetup has not filled that field, the lookup ends
                        ' in its Catch and "0" is sent as the code.
                        lParamFinInterCoCode.Value = pf_AdvInterCoEliminationCode(lRow.Item("Fin_AdvInterco_Code"))
                        lParamTraceholdAmt.Value = IsDBNumberNull(lRow.Item("TraceholdAmt"))
                        lParamLoginId.Value = gLoginId
                        lParamReturn.Direction = ParameterDirection.Output
                        ' A zero return stops processing. The new batch code is read from the
                        ' output parameter only after a successful call.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lProcName, lParam, lParamdirectory, lParamBatchName, lParamFinInterCoCode, lParamTraceholdAmt, lParamLoginId, lParamReturn) = 0 Then
                            gf_AdvIntercoRptDetailBatchMain = False
                            Exit Function
                        End If
                        ' The imported advanced batch code selects the detail rows, and the newly
                        ' returned code is the value they are attached to.
                        If Not gf_AdvIntercoRptDetailBatchDetail(IsDBStrNull(lRow.Item("Fin_AdvInterco_Batch_Code")), lParamReturn.Value) Then
                            gf_AdvIntercoRptDetailBatchMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_AdvIntercoRptDetailBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' To get AdvIntercoEliminationCode after merged entity associate direct code before import
    ''' </summary>
    ''' <param name="sCode">AdvInterco Elimination Direct Code</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function pf_AdvInterCoEliminationCode(ByRef sCode As String) As String

        ' Maps an imported code to the code now stored in this database by matching the
        ' elimination description within the current group. It returns "0" for an empty code, a
        ' code not found, no database match, or any error.
        Dim lDataSet As New DataSet
        Dim lSQL As String
        Dim lRows() As DataRow
        Dim lInterCoName As String
        Try
            pf_AdvInterCoEliminationCode = "0"

            ' An empty code returns "0" without a lookup.
            If sCode = "" Then
                pf_AdvInterCoEliminationCode = "0"
                Exit Function
            End If

            'Find Intercode Code after merged based on Intercode description
            If dtMAdvIntercoEliminationMain.Rows.Count > 0 Then
                ' The old code is looked up in the imported main table to get its description. The
                ' description is the link between old and new codes because the codes themselves
                ' can differ after the merge.
                lRows = dtMAdvIntercoEliminationMain.Select("Fin_AdvInterco_Code = '" & sCode & "'")
                If lRows.Length > 0 Then
                    lInterCoName = lRows(0)("Fin_Interco_Description")
                    ' Single quotes are doubled before the description is embedded in the SQL
                    ' text. For example, Group A's Elim becomes Group A''s Elim.
                    lInterCoName = lInterCoName.Replace("'", "''")
                    lSQL = "SELECT Fin_AdvInterco_Code FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) WHERE Groupcode = '" & gCompanyCode & "' AND Fin_Interco_Description = '" & lInterCoName & "'"
                    lDataSet = clsConnection.gf_ExecuteDataset(lSQL)
                End If
                ' If the imported code was not found, lDataSet is still the empty DataSet created
                ' above, so Tables.Count is 0 and the result is "0".
                With lDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' When several rows share the description, the first row returned
                                ' is used. The column value is converted to String on assignment.
                                pf_AdvInterCoEliminationCode = .Rows(0)("Fin_AdvInterco_Code")
                            Else
                                pf_AdvInterCoEliminationCode = "0"
                            End If
                        End With
                    Else
                        pf_AdvInterCoEliminationCode = "0"
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors, including a dtMAdvIntercoEliminationMain field that was never set, are
            ' reported and the function returns "0" instead of throwing.
            gclsError.gf_ErrorHandler(ex, True)
            pf_AdvInterCoEliminationCode = "0"

        End Try
    End Function

End Class
