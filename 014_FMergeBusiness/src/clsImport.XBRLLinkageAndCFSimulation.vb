' Restores imported XBRL linkage, XBRL share-item and cash-flow simulation batch data from a
' DataSet into the database under the current company code. The two XBRL routines follow one
' pattern: look up leftover *_Restore staging tables in sys.tables and drop them, create each
' staging table, bulk copy the matching DataTable into it, run a RestoreInsert stored procedure
' with @GroupCode, then drop the staging tables again. pf_XBRLSetCode reads the same dtMXBRLSet
' field that is copied into M_XBRL_Set_Restore. It maps an imported set code to its new code. The
' cash-flow routine inserts each batch row through a stored procedure, takes the new batch code
' from an output parameter, and passes it to the detail routine, which inserts that batch's detail
' rows under the new code. Each Boolean routine catches every exception, reports it through
' gclsError and returns False instead of throwing.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


    'XBRL Linkage table udpate on 19/11/2019
    Private Function gf_XBRLLinkage(ByRef ldataset As DataSet) As Boolean
        ' The query lists which of the 21 staging tables already exist, and its result set is what
        ' gf_DropData receives. Every table created below is named in this list, so a new staging
        ' table must also be added here or it will not be cleared between runs.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_XBRL_Linkage_Main_Restore', 'M_XBRL_Linkage_Extra_Restore', 'M_XBRL_Linkage_COA_Restore', " & _
               "               'M_XBRL_Linkage_SOCIE_Restore', 'M_XBRL_Linkage_Notes_Restore', 'M_XBRL_Linkage_ExceptionCol_Restore', " & _
               "               'M_XBRL_Linkage_ExceptionRow_Restore', 'M_XBRL_Item_Restore', 'M_XBRL_SubCat_Restore', " & _
               "               'M_COA_LevelFour_Restore', 'M_SOCIE_SubCategory_Main_Restore', 'M_SOCIE_Tranx_Sub_Restore', " & _
               "               'M_NotesV2_Setup_Main_Restore', 'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore', " & _
               "               'M_Entity_Main_Restore', 'M_XBRL_Set_Restore', 'M_XBRL_SectionMain_Restore', 'M_XBRL_MainCat_Main_Restore', " & _
               "               'Trx_OtherSubCategory_Restore', 'M_XBRL_Linkage_OCI_Restore')"
        Dim sSpName As String
        Dim sCreateSql As String
        Dim ds As DataSet
        Dim prmCompanyCode As SqlParameter
        Dim lintField As Integer

        Try
            ' The result starts as True, and only the failure paths below set it to False.
            gf_XBRLLinkage = True

            sSpName = "Finproc_M_XBRL_Linkage_RestoreInsert"

            ' With an empty DataSet the fields keep whatever they held before. With at least one
            ' table, IndexOf returns -1 for a missing name, and indexing the collection with -1
            ' throws, so a missing linkage table ends in the Catch block with a result of False.
            With ldataset
                If .Tables.Count > 0 Then
                    dtMXBRLLinkageMain = .Tables(.Tables.IndexOf("M_XBRL_Linkage_Main"))
                    dtMXBRLLinkageExtra = .Tables(.Tables.IndexOf("M_XBRL_Linkage_Extra"))
                    dtMXBRLLinkageCOA = .Tables(.Tables.IndexOf("M_XBRL_Linkage_COA"))
                    dtMXBRLLinkageOCI = .Tables(.Tables.IndexOf("M_XBRL_Linkage_OCI"))
                    dtMXBRLLinkageSOCIE = .Tables(.Tables.IndexOf("M_XBRL_Linkage_SOCIE"))
                    dtMXBRLLinkageNotes = .Tables(.Tables.IndexOf("M_XBRL_Linkage_Notes"))
                    dtMXBRLLinkageExceptionCol = .Tables(.Tables.IndexOf("M_XBRL_Linkage_ExceptionCol"))
                    dtMXBRLLinkageExceptionRow = .Tables(.Tables.IndexOf("M_XBRL_Linkage_ExceptionRow"))
                End If
            End With

            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            ' Leftover staging tables are cleared before any CREATE TABLE runs, because creating a
            ' table whose name already exists fails.
            gf_DropData(ds)

            'M_XBRL_Linkage_Main
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_Main_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_MediumDescription NULL, ObreRixSource Fin_Code_Int NULL, Fin_XBRL_Item_Code Fin_Code_Int NULL, Nature Fin_Code_NvarChar NULL, ValueType Fin_Code_Int NULL)"
            ' All columns allow NULL, so source rows with empty fields can still be copied. A
            ' False from gf_BulkCopy ends the whole sequence at once: later staging tables are not
            ' created and the stored procedure does not run.
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_Main_Restore", dtMXBRLLinkageMain) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_Extra
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_Extra_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, Fin_XBRL_SubCat_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_Extra_Restore", dtMXBRLLinkageExtra) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_COA
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_COA_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, Fin_From_COA_Code Fin_Code_Int NULL, Fin_To_COA_Code Fin_Code_Int NULL)"
            ' COA linkage rows hold a from/to range of chart-of-account codes per linkage code.
            ' The OCI, SOCIE and Notes tables below use the same from/to pairing on their own sub
            ' codes.
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_COA_Restore", dtMXBRLLinkageCOA) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_OCI
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_OCI_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, " & _
                         "TransactionType Fin_Code_Int NULL, " & _
                         "Fin_From_OtherSubCategoryCode Fin_Code_Int NULL, " & _
                         "Fin_To_OtherSubCategoryCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_OCI_Restore", dtMXBRLLinkageOCI) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_SOCIE
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_SOCIE_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, " & _
                         "TransactionType Fin_Code_Int NULL, " & _
                         "Fin_From_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                         "Fin_To_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                         "Fin_SOCIE_SubCategoryCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_SOCIE_Restore", dtMXBRLLinkageSOCIE) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_Notes
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_Notes_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, " & _
                         "Fin_Notes_Code Fin_Code_Int NULL, " & _
                         "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " & _
                         "Fin_From_Notes_SubTranx_Code Fin_Code_Int NULL, " & _
                         "Fin_To_Notes_SubTranx_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_Notes_Restore", dtMXBRLLinkageNotes) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_ExceptionalCol
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_ExceptionCol_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, IsGroup bit NULL, Fin_XBRL_SubCat_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_ExceptionCol_Restore", dtMXBRLLinkageExceptionCol) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Linkage_ExceptionalRow
            sCreateSql = "CREATE TABLE M_XBRL_Linkage_ExceptionRow_Restore(Fin_XBRL_LinkageCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, IsGroup bit NULL, Fin_XBRL_Item_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Linkage_ExceptionRow_Restore", dtMXBRLLinkageExceptionRow) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Item
            gf_CreateCommonTblStr("M_XBRL_Item", sCreateSql)
            ' The next line executes sCreateSql, so gf_CreateCommonTblStr is expected to leave the
            ' statement for this shared table in that variable. The DataTables copied in this
            ' section are class fields that this method never assigns from ldataset, so they must
            ' already be loaded when it is called.
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Item_Restore", dtMXBRLItem) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_SubCat
            gf_CreateCommonTblStr("M_XBRL_SubCat", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_SubCat_Restore", dtMXBRLSubCat) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_COA_LevelFour
            gf_CreateCommonTblStr("M_COA_LevelFour", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_SOCIE_SubCategory_Main
            gf_CreateCommonTblStr("M_SOCIE_SubCategory_Main", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_SOCIE_SubCategory_Main_Restore", dtMSOCIESubCategoryMain) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_SOCIE_Tranx_Sub
            gf_CreateCommonTblStr("M_SOCIE_Tranx_Sub", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_SOCIE_Tranx_Sub_Restore", dtMSOCIETranxSub) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_NotesV2_Setup_Main
            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_Notes_SubCategory
            gf_CreateCommonTblStr("M_Notes_SubCategory", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_Notes_SubTranx
            gf_CreateCommonTblStr("M_Notes_SubTranx", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_Entity_Main
            gf_CreateCommonTblStr("M_Entity_Main", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            ' The entity master is copied from dtEntity, which this method also does not load.
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_Set
            gf_CreateCommonTblStr("M_XBRL_Set", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_SectionMain
            gf_CreateCommonTblStr("M_XBRL_SectionMain", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_SectionMain_Restore", dtMXBRLSectionMain) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'M_XBRL_MainCat_Main
            gf_CreateCommonTblStr("M_XBRL_MainCat_Main", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_MainCat_Main_Restore", dtMXBRLMainCatMain) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            'Trx_OtherSubCategory
            gf_CreateCommonTblStr("Trx_OtherSubCategory", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("Trx_OtherSubCategory_Restore", dtOtherSubCategory) Then
                gf_XBRLLinkage = False
                GoTo gf_Exit
            End If

            ' @GroupCode is taken from gCompanyCode and not from the imported rows, so the restore
            ' is scoped to the company code held globally.
            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCompanyCode.Value = gCompanyCode

            ' The procedure runs only when there are linkage main rows; with none, the staging
            ' tables are just dropped and the function returns True. A return of 0 from
            ' gf_ExecuteStoredProcedure counts as failure, and the staging tables are dropped
            ' before returning False.
            If dtMXBRLLinkageMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSpName, prmCompanyCode) = 0 Then
                    sCreateSql = sSQL
                    ds = clsConnection.gf_ExecuteDataset(sCreateSql)
                    gf_DropData(ds)
                    gf_XBRLLinkage = False
                    GoTo gf_Exit
                End If
            End If

            ' On a normal finish the query is rerun and every staging table still present is
            ' dropped, so the next import starts with none.
            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            gf_DropData(ds)

        Catch ex As Exception
            ' Any exception is reported through gclsError, including a missing source table. The
            ' staging tables are then dropped before the function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            gf_DropData(ds)
            gf_XBRLLinkage = False
        End Try

' Every early exit jumps here with the result already set to False.
gf_Exit:

    End Function
    'XBRL Linkage table udpate on 19/11/2019
    Private Function pf_XBRLSetCode(ByRef sFin_XBRL_Set_Code As String) As Integer
        Dim drXBRLSet() As DataRow

        Try
            ' The function returns 0 for "no mapping" in four cases: dtMXBRLSet is empty, no row
            ' matches, the row's new code reads as 0 through IsDBNumberNothing, or an error
            ' occurs.
            pf_XBRLSetCode = 0
            With dtMXBRLSet
                If .Rows.Count > 0 Then
                    ' The code is compared as a quoted value in the DataTable filter. For example,
                    ' "12" builds Fin_XBRL_Set_Code = '12'. Only the first matching row is used.
                    ' If its Fin_New_XBRL_Set_Code is 40, the function returns 40.
                    drXBRLSet = .Select("Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'")
                    If drXBRLSet.Length > 0 Then
                        If IsDBNumberNothing(drXBRLSet(0).Item("Fin_New_XBRL_Set_Code")) = 0 Then
                            pf_XBRLSetCode = 0
                        Else
                            pf_XBRLSetCode = drXBRLSet(0).Item("Fin_New_XBRL_Set_Code")
                        End If
                    Else
                        pf_XBRLSetCode = 0
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_XBRLSetCode = 0
        End Try
    End Function
    'XBRL Share Item table udpate on 02/01/2020
    Private Function gf_XBRLShareItem(ByRef ldataset As DataSet) As Boolean
        ' Only two staging tables take part here: the share items, which carry Fin_XBRL_Set_Code,
        ' and the XBRL set table.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_XBRL_ShareItem_Restore', 'M_XBRL_Set_Restore')"
        Dim sSpName As String
        Dim sCreateSql As String
        Dim ds As DataSet
        Dim prmCompanyCode As SqlParameter
        Dim lintField As Integer

        Try
            gf_XBRLShareItem = True

            sSpName = "Finproc_M_XBRL_ShareItem_RestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' Only the share-item table is read from the DataSet. A missing table name
                    ' gives index -1 and throws into the Catch block. dtMXBRLSet is copied below
                    ' without being reloaded here, so it must already hold the set rows.
                    dtMXBRLShareItem = .Tables(.Tables.IndexOf("M_XBRL_ShareItem"))
                End If
            End With

            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            ' Leftover staging tables are dropped first so that both CREATE TABLE statements can
            ' succeed.
            gf_DropData(ds)

            'M_XBRL_LinkageShareItem
            sCreateSql = "CREATE TABLE M_XBRL_ShareItem_Restore(Fin_XBRL_ShareItem_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Fin_XBRL_Set_Code Fin_Code_Int NULL, ElementID Fin_MediumDescription NULL)"
            clsConnection.gf_ExecuteDataset(sCreateSql)
            ' A failed copy returns False before the set table is created or the procedure runs.
            If Not gf_BulkCopy("M_XBRL_ShareItem_Restore", dtMXBRLShareItem) Then
                gf_XBRLShareItem = False
                GoTo gf_Exit
            End If

            'M_XBRL_Set
            gf_CreateCommonTblStr("M_XBRL_Set", sCreateSql)
            clsConnection.gf_ExecuteDataset(sCreateSql)
            If Not gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLShareItem = False
                GoTo gf_Exit
            End If

            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCompanyCode.Value = gCompanyCode

            ' With no share-item rows the procedure is skipped and the function still returns True
            ' after dropping the staging tables. A return of 0 drops them and returns False.
            If dtMXBRLShareItem.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSpName, prmCompanyCode) = 0 Then
                    sCreateSql = sSQL
                    ds = clsConnection.gf_ExecuteDataset(sCreateSql)
                    gf_DropData(ds)
                    gf_XBRLShareItem = False
                    GoTo gf_Exit
                End If
            End If

            ' On a normal finish both staging tables are dropped.
            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            gf_DropData(ds)

        Catch ex As Exception
            ' Errors are reported, the staging tables are dropped, and the function returns False.
            gclsError.gf_ErrorHandler(ex, False)
            sCreateSql = sSQL
            ds = clsConnection.gf_ExecuteDataset(sCreateSql)
            gf_DropData(ds)
            gf_XBRLShareItem = False
        End Try

gf_Exit:

    End Function

    ''' <summary>
    ''' Inserts each Trx_CashFlow_Simulation_Batch_Main row and then that batch's detail rows. It
    ''' works row by row through stored procedures, with no staging tables, and stops at the first
    ''' failure.
    ''' </summary>
    Private Function gf_CFSimulationBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim prmCompanyCode As SqlParameter
        Dim prmDefaultDirectory As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim prmIntercoCF1 As SqlParameter
        Dim prmIntercoCF2 As SqlParameter
        Dim prmIntercoCF3 As SqlParameter
        Dim prmIntercoCF4 As SqlParameter
        Dim prmIntercoCF5 As SqlParameter
        Dim prmIntercoCF6 As SqlParameter
        Dim prmIntercoCF7 As SqlParameter
        Dim prmIntercoCF8 As SqlParameter
        Dim prmIntercoCF9 As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmHideVariance As SqlParameter
        Dim prmHideSubEntityNoData As SqlParameter
        Dim prmCFMethod As SqlParameter
        Dim prmViewLevel As SqlParameter
        Dim prmExcludeErrorTrackingWS As SqlParameter
        Dim prmFin_CashFlow_Simulation_Batch_ReturnCode As SqlParameter
        Dim sSpName As String
        Dim lintField As Integer

        Try
            gf_CFSimulationBatchMain = True

            sSpName = "Finproc_Trx_CashFlow_Simulation_Batch_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' The detail table is kept in a field because gf_CFSimulationBatchDetail
                    ' filters it per batch instead of receiving it as an argument. A missing table
                    ' name throws into the Catch block.
                    dtTrxCashFlowSimulationBatchMain = .Tables(.Tables.IndexOf("Trx_CashFlow_Simulation_Batch_Main"))
                    dtTrxCashFloSimulationBatchDetail = .Tables(.Tables.IndexOf("Trx_CashFlow_Simulation_Batch_Detail"))
                End If
            End With

            ' The parameter objects are built once and refilled on every pass, so every input
            ' value must be set again for each row. The output parameter's value after each call
            ' is the code of the batch just inserted.
            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            prmIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            prmIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            prmIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            prmIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            prmIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            prmIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            prmIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            prmIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmHideVariance = New SqlParameter("@HideVariance", SqlDbType.Bit)
            prmHideSubEntityNoData = New SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
            prmCFMethod = New SqlParameter("@CFMethod", SqlDbType.Int)
            prmViewLevel = New SqlParameter("@ViewLevel", SqlDbType.Int)
            prmExcludeErrorTrackingWS = New SqlParameter("@ExcludeErrorTrackingWS", SqlDbType.Bit)
            prmFin_CashFlow_Simulation_Batch_ReturnCode = New SqlParameter("@Fin_CashFlow_Simulation_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxCashFlowSimulationBatchMain
                ' With no batch rows nothing is inserted and the function returns True.
                If .Rows.Count > 0 Then
                    For lintField = 0 To .Rows.Count - 1
                        With .Rows(lintField)
                            ' GroupCode and LoginId come from the globals gCompanyCode and
                            ' gLoginId, not from the row, so each batch is stored under the
                            ' current company and login.
                            prmCompanyCode.Value = gCompanyCode
                            ' The two text columns go through IsDBStrNull. The bit and int columns
                            ' are passed exactly as stored, so a DBNull in the row is sent to the
                            ' procedure as NULL.
                            prmDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            prmBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            prmIntercoCF1.Value = .Item("IntercoCF1")
                            prmIntercoCF2.Value = .Item("IntercoCF2")
                            prmIntercoCF3.Value = .Item("IntercoCF3")
                            prmIntercoCF4.Value = .Item("IntercoCF4")
                            prmIntercoCF5.Value = .Item("IntercoCF5")
                            prmIntercoCF6.Value = .Item("IntercoCF6")
                            prmIntercoCF7.Value = .Item("IntercoCF7")
                            prmIntercoCF8.Value = .Item("IntercoCF8")
                            prmIntercoCF9.Value = .Item("IntercoCF9")
                            prmLoginId.Value = gLoginId
                            prmHideVariance.Value = .Item("HideVariance")
                            prmHideSubEntityNoData.Value = .Item("HideSubEntityNoData")
                            prmCFMethod.Value = .Item("CFMethod")
                            prmViewLevel.Value = .Item("ViewLevel")
                            prmExcludeErrorTrackingWS.Value = .Item("ExcludeErrorTrackingWS")
                            ' The direction must be Output so that the procedure's new batch code
                            ' can be read back after the call.
                            prmFin_CashFlow_Simulation_Batch_ReturnCode.Direction = ParameterDirection.Output

                            ' A return of 0 counts as failure and ends the loop with False.
                            ' Batches inserted on earlier passes are not removed here.
                            If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSpName, prmCompanyCode, prmDefaultDirectory, prmBatchName, prmIntercoCF1, prmIntercoCF2,
                                prmIntercoCF3, prmIntercoCF4, prmIntercoCF5, prmIntercoCF6, prmIntercoCF7, prmIntercoCF8, prmIntercoCF9,
                                prmLoginId, prmHideVariance, prmHideSubEntityNoData, prmCFMethod, prmViewLevel, prmExcludeErrorTrackingWS, prmFin_CashFlow_Simulation_Batch_ReturnCode) = 0 Then
                                gf_CFSimulationBatchMain = False
                                GoTo gf_Exit
                            End If

                            ' The batch code from the file selects the detail rows, while the
                            ' output value from the insert becomes their new parent code. For
                            ' example, a row with code 5 that was inserted as batch 83 has its
                            ' detail rows (code 5) inserted under 83.
                            If Not gf_CFSimulationBatchDetail(IsDBStrNull(.Item("Fin_CashFlow_Simulation_Batch_Code")), prmFin_CashFlow_Simulation_Batch_ReturnCode.Value) Then
                                gf_CFSimulationBatchMain = False
                                GoTo gf_Exit
                            End If
                        End With
                    Next
                End If
            End With

' The label sits inside the Try block, so jumps from the loop leave without passing through the
' Catch block.
gf_Exit:
        Catch ex As Exception
            gf_CFSimulationBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one batch. It uses the old batch code to find the rows in
    ''' dtTrxCashFloSimulationBatchDetail and the new code returned by the main insert as their
    ''' parent.
    ''' </summary>
    Private Function gf_CFSimulationBatchDetail(ByRef sFinCashFlowSimulationBatchCode As String, ByRef sFinCashFlowSimulationBatchReturnCode As String) As Boolean
        Dim drTrxCashFlowSimulationBatchDetail() As DataRow
        Dim prmFinCashFlowSimulationBatchCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmIsGroup As SqlParameter
        Dim prmFileName As SqlParameter
        Dim sSpName As String
        Dim lintField As Integer

        Try
            gf_CFSimulationBatchDetail = True

            sSpName = "Finproc_Trx_CashFlow_Simulation_Batch_DetailInsert"

            prmFinCashFlowSimulationBatchCode = New SqlParameter("@Fin_CashFlow_Simulation_Batch_Code", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            prmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            ' The filter compares the old code as a quoted value. For example, code 5 builds
            ' Fin_CashFlow_Simulation_Batch_Code = '5'. When no rows match, nothing is inserted
            ' and the function returns True.
            drTrxCashFlowSimulationBatchDetail = dtTrxCashFloSimulationBatchDetail.Select("Fin_CashFlow_Simulation_Batch_Code = '" & sFinCashFlowSimulationBatchCode & "'")

            If drTrxCashFlowSimulationBatchDetail.Length > 0 Then
                For lintField = 0 To drTrxCashFlowSimulationBatchDetail.Length - 1
                    ' Every detail row of this batch is sent with the same new parent code.
                    prmFinCashFlowSimulationBatchCode.Value = sFinCashFlowSimulationBatchReturnCode
                    ' The stored entity code is first read through IsDBNumberNothing and then
                    ' passed through pf_EntityCodeTrans before it is sent as @EntityCode.
                    prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(drTrxCashFlowSimulationBatchDetail(lintField).Item("EntityCode")))
                    prmIsGroup.Value = drTrxCashFlowSimulationBatchDetail(lintField).Item("IsGroup")
                    prmFileName.Value = IsDBStrNull(drTrxCashFlowSimulationBatchDetail(lintField).Item("FileName"))

                    ' Each detail row is its own procedure call. A return of 0 stops the loop with
                    ' False, and rows sent on earlier passes stay in place.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSpName, prmFinCashFlowSimulationBatchCode, prmEntityCode, prmIsGroup, prmFileName) = 0 Then
                        gf_CFSimulationBatchDetail = False
                        GoTo gf_Exit
                    End If
                Next
            End If

gf_Exit:
        Catch ex As Exception
            ' Any exception sets the result to False, and the error is then reported through
            ' gclsError.
            gf_CFSimulationBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
End Class
