' Restores advance intercompany stock setup data and its import transactions from a DataSet into
' the database, and records default import batches. The setup and import functions follow the same
' path. They copy named tables from the dataset into the class's shared DataTable fields and drop
' any leftover _Restore staging tables. They then create each staging table, bulk copy a DataTable
' into it, and run a stored procedure with the group code and login ID. The staging tables are
' dropped when the procedure succeeds, when it fails and when an exception occurs. In this file
' only pf_AdvIntercoStockSetup assigns dtMAdvInterCoStockMain, which pf_AdvIntercoStockImport also
' bulk copies, while dtEntity, dtCOALevelFour, dtPeriod and dtMEntityReference are only read here.
' The batch functions insert each default batch main row and then, using the code the main
' procedure returns, that batch's detail rows.
Imports FMerge
Imports FMergeControl.clsFileConnection
Imports ICSharpCode.SharpZipLib.Zip
Imports FMergeControl.clsFileSetting
Imports FinAccounts.globalModule
Imports System.DirectoryServices
Imports DrateTix.clsFileWatcher

Partial Public Class clsImport
    Inherits clsData

#Region " Advance InterCo Stock Variable DataTable "

#End Region

#Region " Setup "

#Region " Advance InterCo Stock Setup / 3 Advance InterCo Stock "

    ''' <summary>
    ''' Stages the setup tables (stock main, entity, entity detail, JV, JV detail, plus entity,
    ''' level-four COA and entity reference) in _Restore tables and runs
    ''' Finproc_M_AdvInterCo_Stock_RestoreInsert over them; returns False on the first failed bulk
    ''' copy, a zero procedure result or any exception.
    ''' </summary>
    Private Function pf_AdvIntercoStockSetup(ByRef lDataset As DataSet) As Boolean
        Dim lsSql As String
        Dim lDtResult As New DataSet
        Dim lsSPImportName As String
        ' Starts as True; every failure branch below sets False before leaving, so the caller sees
        ' True only when no step failed.
        pf_AdvIntercoStockSetup = True

        Try
            '3 Advance InterCo Stock (Setup)
            lsSPImportName = "Finproc_M_AdvInterCo_Stock_RestoreInsert"
            '3.1 M_AdvInterCo_Stock_Main
            If lDataset.Tables.Count > 0 Then
                ' IndexOf gives -1 for a table name the dataset lacks, and indexing with -1
                ' throws, which lands in the Catch block and returns False. If the dataset has no
                ' tables at all, these fields keep whatever they held before, and the bulk copies
                ' below use those earlier tables.
                dtMAdvInterCoStockMain = lDataset.Tables(lDataset.Tables.IndexOf("M_AdvInterCo_Stock_Main"))
                dtMAdvIntercoStockEntity = lDataset.Tables(lDataset.Tables.IndexOf("M_AdvInterco_Stock_Entity"))
                dtMAdvIntercoStockEntityDetail = lDataset.Tables(lDataset.Tables.IndexOf("M_AdvInterco_Stock_Entity_Detail"))
                dtMAdvIntercoStockJV = lDataset.Tables(lDataset.Tables.IndexOf("M_AdvInterco_Stock_JV"))
                dtMAdvIntercoStockJVDetail = lDataset.Tables(lDataset.Tables.IndexOf("M_AdvInterco_Stock_JV_Detail"))
            End If
            ' Finds staging tables left over from an earlier run so they can be dropped before the
            ' CREATE TABLE statements below run against the same names.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('M_AdvInterCo_Stock_Main_Restore', 'M_AdvInterco_Stock_Entity_Restore', " & _
                    "               'M_AdvInterco_Stock_Entity_Detail_Restore', 'M_AdvInterco_Stock_JV_Restore', 'M_AdvInterco_Stock_JV_Detail_Restore', " & _
                    "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            Call gf_DropData(lDtResult)

            ' gf_CreateCommonTblStr fills lsSql with the statement that the next line runs, which
            ' must create the M_AdvInterCo_Stock_Main_Restore table the bulk copy targets.
            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", lsSql)
            gf_ExecuteDataset(lsSql)
            ' Exit Try jumps past End Try and so skips the drop at the end of the Try block;
            ' staging tables already created stay in place until the lookup at the start of the
            ' next run drops them.
            If Not gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.2 M_AdvInterco_Stock_Entity
            lsSql = "CREATE TABLE M_AdvInterco_Stock_Entity_Restore" & _
                    "(Fin_Adv_StockCode Fin_Code_Int NULL, Fin_Adv_EntityCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
                    "IsDefault BIT NULL, EntityReferenceCode Fin_Code_Int NULL)"

            ' The column lists here are spelled out in the CREATE TABLE text rather than built by
            ' gf_CreateCommonTblStr, so a change to the entity table's layout must be made in this
            ' string as well.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_AdvInterco_Stock_Entity_Restore", dtMAdvIntercoStockEntity) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.3 M_AdvInterco_Stock_Entity_Detail
            lsSql = "CREATE TABLE M_AdvInterco_Stock_Entity_Detail_Restore" & _
                    "(Fin_Adv_EntityCode Fin_Code_Int NULL, Fin_Sales_Code Fin_Code_Int NULL, " & _
                    "Fin_Purchase_Code Fin_Code_Int NULL, Fin_Inventory_Code Fin_Code_Int NULL, Fin_UnrealProfCode Fin_Code_Int NULL)"

            ' Entity detail carries the sales, purchase, inventory and unrealised-profit codes per
            ' advance entity code; it is staged even when it has no rows.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_AdvInterco_Stock_Entity_Detail_Restore", dtMAdvIntercoStockEntityDetail) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.4 M_AdvInterco_Stock_JV
            lsSql = "CREATE TABLE M_AdvInterco_Stock_JV_Restore" & _
                    "(Fin_Adv_StockCode Fin_Code_Int NULL, Fin_Adv_JVCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, IsDefault bit NULL, " & _
                    "EntityReferenceCode Fin_Code_Int NULL)"

            ' The JV staging table mirrors the entity one (stock code, own code, entity code,
            ' IsDefault, entity reference code) but is keyed by Fin_Adv_JVCode.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_AdvInterco_Stock_JV_Restore", dtMAdvIntercoStockJV) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.5 M_AdvInterco_Stock_JV_Detail
            lsSql = "CREATE TABLE M_AdvInterco_Stock_JV_Detail_Restore" & _
                    "(Fin_Adv_JVCode Fin_Code_Int NULL, InvestmentJVEquity Fin_Code_Int NULL, " & _
                    "ShareOfJVEquity Fin_Code_Int NULL, TaxOfJVEquity Fin_Code_Int NULL)"

            ' JV detail holds the three JV equity codes per Fin_Adv_JVCode.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_AdvInterco_Stock_JV_Detail_Restore", dtMAdvIntercoStockJVDetail) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.6 M_Entity
            gf_CreateCommonTblStr("M_Entity_Main", lsSql)
            ' From here the shared entity, COA and entity reference tables are staged from fields
            ' that this function never assigns, so they must already hold their data when it is
            ' called.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.7 M_COA
            gf_CreateCommonTblStr("M_COA_LevelFour", lsSql)
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            '3.8 M_EntityReference Setup
            gf_CreateCommonTblStr("M_EntityReference", lsSql)
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) Then
                pf_AdvIntercoStockSetup = False
                Exit Try
            End If

            ' The same two parameters serve the single procedure call: the group code comes from
            ' gCompanyCode and the login from gLoginId.
            Dim lsParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lsParamLoginId As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lsParamGroupCode.Value = gCompanyCode
            lsParamLoginId.Value = gLoginId
            ' The procedure runs only when the main table has rows. With zero main rows the
            ' staging tables are still created, filled and then dropped below, and the function
            ' returns True without any restore having run.
            If dtMAdvInterCoStockMain.Rows.Count > 0 Then
                ' A return of 0 is treated as failure. The staging tables are dropped right away
                ' and False is returned, so no _Restore tables are left behind after a failed
                ' procedure.
                If gf_ExecuteStoredProcedure( _
                CommandType.StoredProcedure, lsSPImportName, lsParamGroupCode,
                                             lsParamLoginId) = 0 Then
                    'Rollback using gf_ExecuteDataset with drop table

                    lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                            "WHERE Name IN ('M_AdvInterCo_Stock_Main_Restore', 'M_AdvInterco_Stock_Entity_Restore', " & _
                            "               'M_AdvInterco_Stock_Entity_Detail_Restore', 'M_AdvInterco_Stock_JV_Restore', 'M_AdvInterco_Stock_JV_Detail_Restore', " & _
                            "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"

                    lDtResult = gf_ExecuteDataset(lsSql)
                    gf_DropData(lDtResult)

                    pf_AdvIntercoStockSetup = False
                    Exit Try
                End If
            End If

            ' Normal cleanup after a successful run or an empty main table; the same eight names
            ' as the opening lookup, so every staging table this function may have created is
            ' covered.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('M_AdvInterCo_Stock_Main_Restore', 'M_AdvInterco_Stock_Entity_Restore', " & _
                    "               'M_AdvInterco_Stock_Entity_Detail_Restore', 'M_AdvInterco_Stock_JV_Restore', 'M_AdvInterco_Stock_JV_Detail_Restore', " & _
                    "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            gf_DropData(lDtResult)

        Catch ex As Exception
            ' On any exception the staging tables are dropped before the error is reported, so a
            ' failed run leaves none of them behind for this name list.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('M_AdvInterCo_Stock_Main_Restore', 'M_AdvInterco_Stock_Entity_Restore', " & _
                    "               'M_AdvInterco_Stock_Entity_Detail_Restore', 'M_AdvInterco_Stock_JV_Restore', 'M_AdvInterco_Stock_JV_Detail_Restore', " & _
                    "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            gf_DropData(lDtResult)

            pf_AdvIntercoStockSetup = False
            ' The second argument here is True, whereas the batch functions below pass False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#End Region

#Region " Import "

#Region " Advance InterCo Stock Import / 10 Advance InterCo Stock "

    ''' <summary>
    ''' Stages the import transaction tables (main, selling detail, purchase detail,
    ''' unrealised-profit detail) together with stock main, entity, period and entity reference
    ''' copies, then runs Finproc_Trx_AdvInterco_Stock_Import_RestoreInsert; the same True/False
    ''' contract as the setup function.
    ''' </summary>
    Private Function pf_AdvIntercoStockImport(ByRef lDataset As DataSet) As Boolean
        Dim lsSql As String
        Dim lDtResult As New DataSet
        Dim lsSPImportName As String
        pf_AdvIntercoStockImport = True

        Try
            '10 Advance InterCo Stock
            lsSPImportName = "Finproc_Trx_AdvInterco_Stock_Import_RestoreInsert"
            '10.1 Trx_AdvInterco_Stock_Import_Main
            If lDataset.Tables.Count > 0 Then
                ' Same lookup rule as in setup: a missing table name throws and ends in the Catch
                ' block, and an empty dataset leaves the fields unchanged.
                dtTrxAdvIntercoStockImportMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Main"))
                dtTrxAdvIntercoStockImportSelling = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Detail_Selling"))
                dtTrxAdvIntercoStockImportPurchase = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Detail_Purchase"))
                dtTrxAdvIntercoStockImportUnrealProfit = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Detail_UnrealProfit"))
            End If
            ' This name list differs from the setup list: it adds the four Trx tables and
            ' M_Period_Restore and leaves out the entity, JV and COA staging tables.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('Trx_AdvInterco_Stock_Import_Main_Restore', 'Trx_AdvInterco_Stock_Import_Detail_Selling_Restore', " & _
                    "               'Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore', 'Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore', " & _
                    "               'M_AdvInterCo_Stock_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            gf_DropData(lDtResult)


            ' Fin_UpdateTimeStamp is declared as SQL timestamp, a column type whose value the
            ' server generates, so it is not a value carried over from the dataset.
            lsSql = "CREATE TABLE Trx_AdvInterco_Stock_Import_Main_Restore" & _
                    "(Fin_AdvInterco_stockImport_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
                    "Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, IsReference bit NULL, " & _
                    "SubGroupCode Fin_Code_Int NULL)"

            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("Trx_AdvInterco_Stock_Import_Main_Restore", dtTrxAdvIntercoStockImportMain) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.2 Trx_AdvInterco_Stock_Import_Detail_Selling
            lsSql = "CREATE TABLE Trx_AdvInterco_Stock_Import_Detail_Selling_Restore" & _
                    "(Fin_AdvInterco_stockImport_Code Fin_Code_Int NULL, Fin_AdvInterco_Detail_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, " & _
                    "Fin_Dealing_Entity_Code Fin_Code_Int NULL, Quantity Fin_Value NULL, Price Fin_Value NULL, Value Fin_Value NULL, " & _
                    "ManualValue BIT NULL, Rate Fin_Currency NULL, ManualRate BIT NULL, LocalValue Fin_Value NULL, DealIsReference BIT NULL, CurrencyMethod Fin_Code_Int NULL)"

            ' Selling and purchase detail share an identical column layout; a change to one CREATE
            ' TABLE string usually needs the same change in the other.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("Trx_AdvInterco_Stock_Import_Detail_Selling_Restore", dtTrxAdvIntercoStockImportSelling) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.3 Trx_AdvInterco_Stock_Import_Detail_Purchase
            lsSql = "CREATE TABLE Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore" & _
                    "(Fin_AdvInterco_stockImport_Code Fin_Code_Int NULL, Fin_AdvInterco_Detail_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, " & _
                    "Fin_Dealing_Entity_Code Fin_Code_Int NULL, Quantity Fin_Value NULL, Price Fin_Value NULL, Value Fin_Value NULL, " & _
                    "ManualValue BIT NULL, Rate Fin_Currency NULL, ManualRate BIT NULL, LocalValue Fin_Value NULL, DealIsReference BIT NULL, CurrencyMethod Fin_Code_Int NULL)"

            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore", dtTrxAdvIntercoStockImportPurchase) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.4 Trx_AdvInterco_Stock_Import_Detail_UnrealProfit
            lsSql = "CREATE TABLE Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore" & _
                    "(Fin_AdvInterco_stockImport_Code Fin_Code_Int NULL, Fin_AdvInterco_Detail_Code Fin_Code_Int NULL, Fin_Adv_StockCode Fin_Code_Int NULL, " & _
                    "Fin_Dealing_Entity_Code Fin_Code_Int NULL, Quantity Fin_Value NULL, Price Fin_Value NULL, InventoryAmt Fin_Value NULL, " & _
                    "ManualInventoryAmt BIT NULL, ProfitMargin Fin_Currency NULL, UnrealProfit Fin_Value NULL, ManualUnrealProfit BIT NULL, Rate Fin_Currency NULL, " & _
                    "ManualRate BIT NULL, LocalValue Fin_Value NULL, IsDEBuyer BIT NULL, DealIsReference BIT NULL, CurrencyMethod Fin_Code_Int NULL)"

            ' The unrealised-profit detail adds inventory amount, profit margin, unrealised profit
            ' and the IsDEBuyer flag to the common detail columns, each amount with its own
            ' manual-override bit.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore", dtTrxAdvIntercoStockImportUnrealProfit) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.5 M_AdvInterCo_Stock Main
            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", lsSql)
            ' dtMAdvInterCoStockMain is assigned only by pf_AdvIntercoStockSetup in this file, so
            ' the stock main rows staged here are whatever that function last loaded.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.6 M_Entity
            gf_CreateCommonTblStr("M_Entity_Main", lsSql)
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            '10.7 M_Period
            gf_CreateCommonTblStr("M_Period", lsSql)
            ' M_Period is staged only by the import path; dtPeriod is read but not assigned in
            ' this file.
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            'M_EntityReference Setup
            gf_CreateCommonTblStr("M_EntityReference", lsSql)
            gf_ExecuteDataset(lsSql)
            If Not gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) Then
                pf_AdvIntercoStockImport = False
                Exit Try
            End If

            Dim lsParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lsParamLoginId As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lsParamGroupCode.Value = gCompanyCode
            lsParamLoginId.Value = gLoginId
            ' As in setup, the procedure runs only when the import main table has rows; otherwise
            ' the staged data is simply dropped and True is returned.
            If dtTrxAdvIntercoStockImportMain.Rows.Count > 0 Then
                ' A zero result rolls back by dropping the eight import staging tables and returns
                ' False.
                If gf_ExecuteStoredProcedure( _
                CommandType.StoredProcedure, lsSPImportName, lsParamGroupCode,
                                             lsParamLoginId) = 0 Then
                    'Rollback using gf_ExecuteDataset with drop table

                    lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                            "WHERE Name IN ('Trx_AdvInterco_Stock_Import_Main_Restore', 'Trx_AdvInterco_Stock_Import_Detail_Selling_Restore', " & _
                            "               'Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore', 'Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore', " & _
                            "               'M_AdvInterCo_Stock_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"

                    lDtResult = gf_ExecuteDataset(lsSql)
                    gf_DropData(lDtResult)

                    pf_AdvIntercoStockImport = False
                    Exit Try
                End If
            End If

            ' Final cleanup with the import name list; the setup staging tables not in this list
            ' are left alone.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('Trx_AdvInterco_Stock_Import_Main_Restore', 'Trx_AdvInterco_Stock_Import_Detail_Selling_Restore', " & _
                    "               'Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore', 'Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore', " & _
                    "               'M_AdvInterCo_Stock_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            gf_DropData(lDtResult)

        Catch ex As Exception
            ' The exception path drops the same import staging tables before reporting and
            ' returning False.
            lsSql = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('Trx_AdvInterco_Stock_Import_Main_Restore', 'Trx_AdvInterco_Stock_Import_Detail_Selling_Restore', " & _
                    "               'Trx_AdvInterco_Stock_Import_Detail_Purchase_Restore', 'Trx_AdvInterco_Stock_Import_Detail_UnrealProfit_Restore', " & _
                    "               'M_AdvInterCo_Stock_Main_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"

            lDtResult = gf_ExecuteDataset(lsSql)
            gf_DropData(lDtResult)

            pf_AdvIntercoStockImport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#Region " Advance InterCo Stock Import Default Batch "

    ''' <summary>
    ''' Inserts each default batch main row through
    ''' Finproc_Trx_AdvInterco_Stock_Import_Default_MainInsert and then that batch's detail rows; it
    ''' stops at the first failure, and rows inserted by earlier iterations are not undone here.
    ''' </summary>
    Private Function gf_AdvIntercoStockImportBatchMain(ByRef lDataset As DataSet) As Boolean
        gf_AdvIntercoStockImportBatchMain = True

        Try
            Dim lsSPImportName As String
            lsSPImportName = "Finproc_Trx_AdvInterco_Stock_Import_Default_MainInsert"

            If lDataset.Tables.Count > 0 Then
                ' Only the two default batch tables are taken from the dataset; there are no
                ' staging tables on this path.
                dtTrxAdvIntercoStockImportDefaultMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Default_Main"))
                dtTrxAdvIntercoStockImportDefaultDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvInterco_Stock_Import_Default_Detail"))
            End If

            ' The parameter objects are created once and reused for every row, with their values
            ' overwritten on each iteration.
            Dim lsParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lsParamBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lsParamDirectory As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lsParamLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim lsParamFormName As New SqlClient.SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            Dim lsParamExportOptions As New SqlClient.SqlParameter("@ExportOption", SqlDbType.Int)
            Dim lsParamImportOptions As New SqlClient.SqlParameter("@ImportOption", SqlDbType.Int)
            ' This parameter is marked Output, so after each call it carries the code returned for
            ' the batch just inserted.
            Dim lsParamFinAdvIntercoStockDefaultCode As New SqlClient.SqlParameter("@FinAdvIntercoStockDefaultReturnCode", SqlDbType.Int)

            With dtTrxAdvIntercoStockImportDefaultMain
                If .Rows.Count > 0 Then
                    ' One procedure call per main row; an empty table leaves the function
                    ' returning True with nothing inserted.
                    For intCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(intCount)

                            lsParamGroupCode.Value = gCompanyCode
                            ' Row values pass through IsDBStrNull or IsDBNumberNothing before
                            ' binding, while the group code always comes from gCompanyCode rather
                            ' than from the row.
                            lsParamBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            lsParamDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            lsParamLoginId.Value = IsDBNumberNothing(.Item("LoginID"))
                            lsParamFormName.Value = IsDBStrNull(.Item("FormName"))
                            lsParamExportOptions.Value = IsDBNumberNothing(.Item("ExportOption"))
                            lsParamImportOptions.Value = IsDBNumberNothing(.Item("ImportOption"))
                            lsParamFinAdvIntercoStockDefaultCode.Direction = ParameterDirection.Output

                            ' A zero result stops the loop with False before any detail rows for
                            ' this batch are written.
                            If gf_ExecuteStoredProcedure( _
                                      CommandType.StoredProcedure,
                                      lsSPImportName,
                                      lsParamGroupCode,
                                      lsParamBatchName,
                                      lsParamDirectory,
                                      lsParamLoginId,
                                      lsParamFormName,
                                      lsParamExportOptions,
                                      lsParamImportOptions,
                                      lsParamFinAdvIntercoStockDefaultCode) = 0 Then
                                gf_AdvIntercoStockImportBatchMain = False
                                Exit For
                            End If

                            'DETAIL SECTION
                            If Not gf_AdvIntercoStockImportBatchDetail(IsDBStrNull(.Item("Fin_AdvInterco_ImportBatch_Code")),
                                                                       lsParamFinAdvIntercoStockDefaultCode.Value) Then
                                ' The detail call receives the row's own
                                ' Fin_AdvInterco_ImportBatch_Code to find its detail rows, and the
                                ' output code from the main insert to store against them; a
                                ' failure there also stops the loop and returns False.
                                gf_AdvIntercoStockImportBatchMain = False
                                Exit For
                            End If

                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception ends the loop and returns False; the error handler is called with
            ' False as its second argument.
            gf_AdvIntercoStockImportBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Inserts every default detail row whose Fin_AdvInterco_ImportBatch_Code matches the given
    ''' code, attaching each one to the batch code returned by the main insert; returns False on the
    ''' first zero result or exception.
    ''' </summary>
    Private Function gf_AdvIntercoStockImportBatchDetail(ByRef sFinAdvIntercoImportBatchCode As String, _
                                                         ByRef sFinAdvIntercoStockDefaultReturnCode As String) As Boolean
        gf_AdvIntercoStockImportBatchDetail = True

        Try
            Dim lsSPImportName As String
            lsSPImportName = "Finproc_Trx_AdvInterco_Stock_Import_Default_DetailInsert"

            Dim lsParamFinAdvIntercoImportBatchCode As New SqlClient.SqlParameter("@FinAdvIntercoImportBatchCode", SqlDbType.Int)
            Dim lsParamEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lsParamFileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The filter quotes the code as text; for a batch code of 7 it reads
            ' Fin_AdvInterco_ImportBatch_Code = '7' and returns that batch's rows, or an empty
            ' array, in which case nothing is inserted and True is returned.
            Dim lDrResult() As DataRow = dtTrxAdvIntercoStockImportDefaultDetail.Select("Fin_AdvInterco_ImportBatch_Code = '" & sFinAdvIntercoImportBatchCode & "'")
            If lDrResult.Length > 0 Then
                For intCount As Integer = 0 To lDrResult.Length - 1

                    ' Every detail row of the batch gets the same new code returned by the main
                    ' procedure, not its original batch code.
                    lsParamFinAdvIntercoImportBatchCode.Value = sFinAdvIntercoStockDefaultReturnCode
                    ' The stored entity code goes through pf_EntityCodeTrans before binding, so
                    ' the procedure receives the translated code rather than the value held in the
                    ' row.
                    lsParamEntityCode.Value = pf_EntityCodeTrans(CStr(IsDBNumberNothing(lDrResult(intCount).Item("EntityCode"))))
                    lsParamFileName.Value = IsDBStrNull(lDrResult(intCount).Item("FileName"))

                    ' A zero result from the detail procedure stops at that row; detail rows
                    ' inserted before it in this loop remain.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
                                                 lsSPImportName,
                                                 lsParamFinAdvIntercoImportBatchCode,
                                                 lsParamEntityCode,
                                                 lsParamFileName) = 0 Then
                        gf_AdvIntercoStockImportBatchDetail = False
                        Exit For
                    End If

                Next
            End If

        Catch ex As Exception
            ' Exceptions, including a failing Select filter, return False to
            ' gf_AdvIntercoStockImportBatchMain, which then stops its own loop.
            gf_AdvIntercoStockImportBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region


#End Region

#End Region

End Class
