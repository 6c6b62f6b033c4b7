' Moves imported data from a DataSet passed in by the caller into database tables for sub-group
' forex batches, budget journal templates, budget journal report exclusions, and SOCIE main and
' sub categories. Each importer first stores its DataSet tables in class fields. It then either
' calls an insert stored procedure once per row, using the output code to link child rows to their
' new parent, or bulk copies whole tables into *_Restore tables and runs one restore procedure
' against them. Order matters: SOCIE main categories must run before sub categories, and journal
' template headers before their details, because later steps read the fields, columns and restore
' tables that earlier steps leave behind. Each importer returns False on the first failed insert,
' bulk copy or procedure call, and on any exception.
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports DrateTix
Imports DrateTix.TotMemberCatString
Imports System.Security.AccessControl

Partial Public Class clsImport
    Inherits clsData

#Region "Predefine Datas"
#End Region

    '******************************************************************************
    'Purpose: First step for move all data from Temp tables to Data tables
    '******************************************************************************
#Region "Import Data"

#Region "Budget Reporting Subgroup ForEx Default"

    ''' <summary>
    ''' Import BudgetReporting SubGroupForexBatch Batch Main Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function gf_SubgroupForexBatchMain(ByRef lDataset As DataSet) As Boolean
        ' Walks each batch header row, inserts it through the MainInsert procedure, and then
        ' imports that batch's detail rows under the code the procedure hands back. Headers and
        ' details are therefore written interleaved, not all headers first. The parameter objects
        ' are created once and reused, and only their values change per row. Returns True unless
        ' an insert returns 0, a detail import fails or an exception occurs.
        Dim lSQLStoredProcedure As String
        Dim lSqlParameter1BatchCode As SqlClient.SqlParameter
        Dim lSqlParameterBatchName As SqlClient.SqlParameter
        Dim lSqlParameterDefaultDirectory As SqlClient.SqlParameter
        Dim lSqlParameterLoginID As SqlClient.SqlParameter
        Dim lSqlParameterIDReturn As SqlClient.SqlParameter

        Try
            'declare
            gf_SubgroupForexBatchMain = True

            '****** Basic *******
            'variable
            lSQLStoredProcedure = "Finproc_Trx_CashFlow_SubgroupForex_Default_MainInsert"

            ' An empty DataSet leaves both fields as they were. If either named table is missing,
            ' IndexOf gives -1 and the indexer throws, which the Catch turns into False.
            If lDataset.Tables.Count > 0 Then
                dtTrxCashFlowSubgroupForexDefaultMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_SubgroupForex_Default_Main"))
                ' gf_SubgroupForexBatchDetail filters this field and takes no table argument, so
                ' it only works after this assignment.
                dtTrxCashFlowSubgroupForexDefaultDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_SubgroupForex_Default_Detail"))
            End If

            'declare sql parameter 
            lSqlParameter1BatchCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameterBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            lSqlParameterDefaultDirectory = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            lSqlParameterLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter: after each successful insert it holds the new batch code, which
            ' becomes the parent key for that batch's details.
            lSqlParameterIDReturn = New SqlClient.SqlParameter("@FinCFSubGroup_ForexImportBatch_ReturnCode", SqlDbType.Int)

            With dtTrxCashFlowSubgroupForexDefaultMain
                If .Rows.Count > 0 Then
                    For intTempRow1 As Integer = 0 To .Rows.Count - 1
                        With .Rows(intTempRow1)
                            ' The group code always comes from gCompanyCode, never from the
                            ' imported row, so every batch is written under the current company
                            ' code.
                            lSqlParameter1BatchCode.Value = gCompanyCode

                            lSqlParameterBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            lSqlParameterDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            lSqlParameterLoginID.Value = gLoginId
                            lSqlParameterIDReturn.Direction = ParameterDirection.Output

                            ' A return of 0 from gf_ExecuteStoredProcedure counts as failure, and
                            ' any other value as success. Stopping here leaves rows already
                            ' written for earlier batches in place.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSQLStoredProcedure, lSqlParameter1BatchCode, lSqlParameterDefaultDirectory, lSqlParameterBatchName, lSqlParameterLoginID, lSqlParameterIDReturn) = 0 Then
                                gf_SubgroupForexBatchMain = False
                                Exit Function
                            Else
                                'master id is same?
                                If Not gf_SubgroupForexBatchDetail(IsDBStrNull(.Item("Fin_CF_SubGroup_ForexImportBatch_Code")), lSqlParameterIDReturn.Value) Then
                                    gf_SubgroupForexBatchMain = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Next intTempRow1
                End If
            End With

        Catch ex As Exception
            gf_SubgroupForexBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    ''' <summary>
    ''' Import Budget Reporting SubGroupForex Batch Detail Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function gf_SubgroupForexBatchDetail(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean
        ' Writes the detail rows of one batch into the database under the new parent code, finding
        ' them by the batch's old code in dtTrxCashFlowSubgroupForexDefaultDetail. A batch with no
        ' matching details succeeds without making any call.
        Dim lSqlParameterFIN_CF_ForexBatchCode As SqlClient.SqlParameter
        Dim lSqlParameterFileName As SqlClient.SqlParameter
        Dim lSqlParameterEntityCode As SqlClient.SqlParameter
        Dim dtTableCurrentRow() As DataRow
        Dim sSQLStoredProcedure As String

        Try
            'declare
            gf_SubgroupForexBatchDetail = True

            ''****** Basic *******
            'variable
            sSQLStoredProcedure = "Finproc_Trx_CashFlow_SubgroupForex_Default_DetailInsert"

            'declare sql parameter
            lSqlParameterFIN_CF_ForexBatchCode = New SqlClient.SqlParameter("@Fin_CF_SubGroup_ForexImportBatchCode", SqlDbType.Int)
            lSqlParameterEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            lSqlParameterFileName = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' For old code 7 the filter text is Fin_CF_SubGroup_ForexImportBatch_Code = '7'. A
            ' header code with no details yields an empty array.
            dtTableCurrentRow = dtTrxCashFlowSubgroupForexDefaultDetail.Select("Fin_CF_SubGroup_ForexImportBatch_Code = '" & sDtblFinCode & "'")

            If dtTableCurrentRow.Length > 0 Then
                For intTempRow1 As Integer = 0 To dtTableCurrentRow.Length - 1
                    ' Every detail row of the batch gets the same new parent code. Only the entity
                    ' code, passed through pf_EntityCodeTrans, and the file name vary per row.
                    lSqlParameterFIN_CF_ForexBatchCode.Value = sFinCode
                    lSqlParameterEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(dtTableCurrentRow(intTempRow1).Item("EntityCode")))
                    lSqlParameterFileName.Value = IsDBStrNull(dtTableCurrentRow(intTempRow1).Item("FileName"))

                    ' The first failing insert ends the loop, so later details are not written,
                    ' and the caller then stops its own header loop too.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterFIN_CF_ForexBatchCode, lSqlParameterEntityCode, lSqlParameterFileName) = 0 Then
                        gf_SubgroupForexBatchDetail = False

                        Exit Function
                    End If
                Next intTempRow1

            End If

        Catch ex As Exception
            gf_SubgroupForexBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)

        End Try

    End Function

#End Region

#Region "Budget Journal Template"

    ''' <summary>
    ''' Import Budget Journal Template Main Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function pf_BudgetJournalTemplate(ByRef lDataset As DataSet) As Boolean
        ' Stages the journal template headers and three lookup tables as *_Restore tables, then
        ' runs one restore procedure for the current group and login. It also stores the details
        ' table in a field for pf_BudgetJournalTemplateDetail, which takes no arguments and so
        ' depends on this method having run first.
        Dim dsImport As New DataSet
        Dim sSql As String
        Dim lSqlParameterCode As SqlClient.SqlParameter
        Dim lSqlParameterLoginID As SqlClient.SqlParameter
        Dim sSQLStoredProcedure As String

        Try
            'declare
            pf_BudgetJournalTemplate = True

            'variable
            sSQLStoredProcedure = "Finproc_Trx_Budget_JournalTemplate_MainRestoreInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxBudgetJournalTemplateMain = .Tables(.Tables.IndexOf("Trx_Budget_JournalTemplate_Main"))
                    dtTrxBudgetJournalTemplateDetails = .Tables(.Tables.IndexOf("Trx_Budget_JournalTemplate_Details"))
                End If
            End With

            ' Looks up which of the four restore tables already exist and hands that list to
            ' gf_DropData before they are recreated, since CREATE TABLE fails on an existing name.
            ' The same lookup-and-drop pair is repeated on the exit paths below, each with the
            ' list that path needs.
            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

            ' sSql is passed in here and then executed on the next line, so this call supplies the
            ' statement that creates the _Restore table the bulk copy targets. The same three
            ' steps repeat for each lookup table.
            Call gf_CreateCommonTblStr("Trx_Budget_JournalTemplate_Main", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("Trx_Budget_JournalTemplate_Main_Restore", dtTrxBudgetJournalTemplateMain) Then
                Return False
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", sSql)

            gf_ExecuteDataset(sSql)
            ' dtEntity, dtMBudgetPlan and dtBudgetReportingGroupMain are not loaded in this
            ' method; they hold whatever earlier import steps put there.
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                Return False
            End If

            Call gf_CreateCommonTblStr("M_BudgetPlan", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("M_BudgetPlan_Restore", dtMBudgetPlan) Then
                Return False
            End If

            Call gf_CreateCommonTblStr("M_BudgetReportingGroup_Main", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("M_BudgetReportingGroup_Main_Restore", dtBudgetReportingGroupMain) Then
                Return False
            End If

            lSqlParameterCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameterLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            lSqlParameterCode.Value = gCompanyCode
            lSqlParameterLoginID.Value = gLoginId

            ' The restore procedure runs only when there are header rows. With none, it is skipped
            ' and the method still returns True.
            If dtTrxBudgetJournalTemplateMain.Rows.Count > 0 Then
                ' On a 0 result, all four restore tables are dropped, including the header table
                ' that a successful run keeps.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterCode, lSqlParameterLoginID) = 0 Then
                    sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                        & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    dsImport = gf_ExecuteDataset(sSql)
                    Call gf_DropData(dsImport)

                    Return False
                End If
            End If

            ' Success drops only the three lookup tables. Trx_Budget_JournalTemplate_Main_Restore
            ' stays for pf_BudgetJournalTemplateDetail, whose closing cleanup removes it.
            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

        Catch ex As Exception

            ' Any exception drops all four tables, whichever step threw. It reports through
            ' gf_ErrorHandler with True, where the forex batch import passes False.
            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

            pf_BudgetJournalTemplate = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Import Budget Journal Template Detail Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function pf_BudgetJournalTemplateDetail() As Boolean
        ' Stages template detail lines together with M_COA_LevelFour and M_Industries lookups,
        ' then runs the details restore procedure for the current group. It reads
        ' dtTrxBudgetJournalTemplateDetails and works while the header restore table from
        ' pf_BudgetJournalTemplate still exists. Its opening cleanup leaves that table alone,
        ' while its success, failure and exception cleanups drop it.
        Dim dsImport As New DataSet
        Dim sSql As String
        Dim lSqlParameterCode As SqlClient.SqlParameter
        Dim sSQLStoredProcedure As String


        Try
            'declare
            pf_BudgetJournalTemplateDetail = True

            'variable
            sSQLStoredProcedure = "Finproc_Trx_Budget_JournalTemplate_DetailsRestoreInsert"

            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_JournalTemplate_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            gf_DropData(dsImport)

            ' The columns of the details restore table are spelled out here with database-defined
            ' types instead of being produced by gf_CreateCommonTblStr. They must therefore be
            ' kept in step with the details data bulk copied into the table.
            sSql = "CREATE TABLE Trx_Budget_JournalTemplate_Details_Restore(" _
                & "Fin_Budget_Journal_Template_Code Fin_Code_Int NULL, " _
                & "Fin_COA_Code Fin_Code_Int NULL, " _
                & "Debit Fin_Value NULL, " _
                & "Credit Fin_Value NULL, " _
                & "Forex_Rate Fin_Currency NULL, " _
                & "Forex_Debit Fin_Value NULL, " _
                & "Forex_Credit Fin_Value NULL, " _
                & "Fin_IndustriesCode Fin_Code_Int NULL, " _
                & "Fin_Customer_Location Fin_Code_Int NULL, " _
                & "Fin_Customer_Assets Fin_Code_Int NULL" _
                & ")"
            gf_ExecuteDataset(sSql)

            If Not gf_BulkCopy("Trx_Budget_JournalTemplate_Details_Restore", dtTrxBudgetJournalTemplateDetails) Then
                Return False
            End If


            Call gf_CreateCommonTblStr("M_COA_LevelFour", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                Return False
            End If

            Call gf_CreateCommonTblStr("M_Industries", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                Return False
            End If

            lSqlParameterCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lSqlParameterCode.Value = gCompanyCode

            If dtTrxBudgetJournalTemplateDetails.Rows.Count > 0 Then
                ' Only the group code is sent here, with no login ID, unlike the header restore
                ' call.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterCode) = 0 Then
                    sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                        & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'Trx_Budget_JournalTemplate_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
                    dsImport = gf_ExecuteDataset(sSql)
                    Call gf_DropData(dsImport)

                    Return False
                End If
            End If

            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'Trx_Budget_JournalTemplate_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)


        Catch ex As Exception

            sSql = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_JournalTemplate_Main_Restore', 'Trx_Budget_JournalTemplate_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

            pf_BudgetJournalTemplateDetail = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

#End Region

#Region "Budget Journal GroupET Report Exclude"

    ''' <summary>
    ''' Import Budget Journal GroupET Report Exclude Main Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function pf_BudgetJrGrpETRptExclude(ByRef lDataset As DataSet) As Boolean
        ' Stages exclusion rows with reporting-group and journal header lookups as restore tables,
        ' then runs one restore procedure for the current group and login. sSqlCheck holds the
        ' single lookup used both before the tables are created and on the success, failure and
        ' exception paths, so all three tables are dropped together there.
        Dim dsImport As New DataSet
        Dim sSqlCheck As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                & "WHERE Name IN ('Trx_Budget_Journal_GrpETRpt_Exclude_Restore', 'M_BudgetReportingGroup_Main_Restore', " _
                & "               'Trx_Journal_Main_Restore')"
        Dim sSql As String
        Dim lSqlParameterGroupCode, lSqlParameterLoginID As SqlClient.SqlParameter
        Dim sSQLStoredProcedure As String

        Try
            'declare
            pf_BudgetJrGrpETRptExclude = True

            'variable
            sSQLStoredProcedure = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeRestoreInsert"

            With lDataset
                If .Tables.Count > 0 Then dtTrxBudgetJournalGrpETRptExclude = .Tables(.Tables.IndexOf("Trx_Budget_Journal_GrpETRpt_Exclude"))
            End With

            sSql = sSqlCheck
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

            ' The exclusion restore table is defined here with three fixed columns, which the bulk
            ' copied exclusion data has to supply.
            sSql = "CREATE TABLE Trx_Budget_Journal_GrpETRpt_Exclude_Restore(" _
                & "SubGroupCode Fin_Code_Int NULL, " _
                & "Fin_JournalCode Fin_Code_Int NULL, " _
                & "LoginID Fin_Code_Int NULL" _
                & ")"
            gf_ExecuteDataset(sSql)

            If Not gf_BulkCopy("Trx_Budget_Journal_GrpETRpt_Exclude_Restore", dtTrxBudgetJournalGrpETRptExclude) Then
                Return False
            End If

            ' M_BudgetReportingGroup_Main_Restore is also created by pf_BudgetJournalTemplate.
            ' Each method drops it before creating it and again when it finishes successfully, so
            ' the two do not collide on it.
            Call gf_CreateCommonTblStr("M_BudgetReportingGroup_Main", sSql)

            gf_ExecuteDataset(sSql)
            If Not gf_BulkCopy("M_BudgetReportingGroup_Main_Restore", dtBudgetReportingGroupMain) Then
                Return False
            End If

            Call gf_CreateCommonTblStr("Trx_Journal_Main", sSql)

            gf_ExecuteDataset(sSql)
            ' dtJournal is a field filled elsewhere; this method only copies it into
            ' Trx_Journal_Main_Restore.
            If Not gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) Then
                Return False
            End If

            lSqlParameterGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameterLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            lSqlParameterGroupCode.Value = gCompanyCode
            lSqlParameterLoginID.Value = gLoginId

            ' With no exclusion rows the procedure is skipped, and the three tables are still
            ' dropped before True is returned.
            If dtTrxBudgetJournalGrpETRptExclude.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterGroupCode, lSqlParameterLoginID) = 0 Then
                    sSql = sSqlCheck
                    dsImport = gf_ExecuteDataset(sSql)
                    Call gf_DropData(dsImport)

                    Return False
                End If
            End If

            sSql = sSqlCheck
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

        Catch ex As Exception

            sSql = sSqlCheck
            dsImport = gf_ExecuteDataset(sSql)
            Call gf_DropData(dsImport)

            pf_BudgetJrGrpETRptExclude = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

#End Region

#Region "SOCIE Main Category"

    ''' <summary>
    ''' Import M_SOCIE_MainCategory Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function pf_SOCIEMainCat(ByRef ldataset As DataSet) As Boolean
        ' Inserts each SOCIE main category row for the current group and records the
        ' database-assigned code in a new Fin_New_SOCIE_MainCategoryCode column on the same
        ' DataTable. That column is the old-to-new map that pf_SOCIEMainCategoryCode reads, so
        ' this method has to finish before pf_SOCIESubCat runs.
        Dim lSqlParameterFinSOCIEMainCategoryCode As SqlClient.SqlParameter
        Dim lSqlParameterGroupCode As SqlClient.SqlParameter
        Dim lSqlParameterCode As SqlClient.SqlParameter
        Dim lSqlParameterDescription As SqlClient.SqlParameter
        Dim lSqlParameterFinSOCIECategoryType As SqlClient.SqlParameter
        Dim lSqlParameterIsDefault As SqlClient.SqlParameter
        Dim lSqlParameterLoginID As SqlClient.SqlParameter
        Dim lSqlParameterFinSOCIEMainCategoryCodeReturn As SqlClient.SqlParameter
        Dim sSQLStoredProcedure As String

        Try
            'declare
            pf_SOCIEMainCat = True

            'variable
            sSQLStoredProcedure = "Finproc_M_SOCIE_MainCategoryInsert"

            With ldataset
                If .Tables.Count > 0 Then dtMSOCIEMainCategory = .Tables(.Tables.IndexOf("M_SOCIE_MainCategory"))
            End With

            lSqlParameterFinSOCIEMainCategoryCode = New SqlClient.SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            lSqlParameterGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameterCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lSqlParameterDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lSqlParameterFinSOCIECategoryType = New SqlClient.SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
            lSqlParameterIsDefault = New SqlClient.SqlParameter("@IsDefault", SqlDbType.Bit)
            lSqlParameterLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lSqlParameterFinSOCIEMainCategoryCodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_MainCategoryCodeReturn", SqlDbType.Int)

            With dtMSOCIEMainCategory
                'insert temp table
                .Columns.Add("Fin_New_SOCIE_MainCategoryCode", GetType(String))

                If .Rows.Count > 0 Then
                    For intTempRow As Integer = 0 To .Rows.Count - 1
                        ' The input code is always sent as 0; the code that counts comes back
                        ' through the output parameter.
                        lSqlParameterFinSOCIEMainCategoryCode.Value = 0
                        lSqlParameterGroupCode.Value = gCompanyCode

                        lSqlParameterCode.Value = IsDBStrNull(.Rows(intTempRow).Item("Code"))
                        lSqlParameterDescription.Value = IsDBStrNull(.Rows(intTempRow).Item("Description"))
                        lSqlParameterFinSOCIECategoryType.Value = IsDBStrNull(.Rows(intTempRow).Item("Fin_SOCIE_CategoryType"))
                        ' IsDefault is passed through unconverted, so a DBNull value reaches the
                        ' procedure as it is.
                        lSqlParameterIsDefault.Value = .Rows(intTempRow).Item("IsDefault")
                        lSqlParameterLoginID.Value = gLoginId
                        lSqlParameterFinSOCIEMainCategoryCodeReturn.Direction = ParameterDirection.Output

                        'insert into actual table
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterFinSOCIEMainCategoryCode, lSqlParameterGroupCode, lSqlParameterCode, lSqlParameterDescription, lSqlParameterFinSOCIECategoryType, lSqlParameterIsDefault, lSqlParameterLoginID, lSqlParameterFinSOCIEMainCategoryCodeReturn) = 0 Then
                            pf_SOCIEMainCat = False
                            pf_SOCIEMainCat = False
                            Exit Function
                        End If

                        'save to temp table
                        .Rows(intTempRow).Item("Fin_New_SOCIE_MainCategoryCode") = lSqlParameterFinSOCIEMainCategoryCodeReturn.Value
                    Next intTempRow
                End If

            End With

        Catch ex As Exception
            pf_SOCIEMainCat = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function
#End Region

#Region "SOCIE Sub Category"

    ''' <summary>
    ''' Import M_SOCIE_SubCategory_Main Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function pf_SOCIESubCat(ByVal ldataset As DataSet) As Boolean
        ' Inserts each SOCIE sub category under its translated main-category code and stores the
        ' returned code in Fin_New_SOCIE_SubCategoryCode. It then hands the sub category to
        ' gf_SOCIESubcategoryDetail before moving to the next row. dtMSOCIESubCategoryDetail is
        ' only stored in a field here; this method does not read it.
        Dim lSqlParameterFinSOCIESubCategoryCode As SqlClient.SqlParameter
        Dim lSqlParameterGroupCode As SqlClient.SqlParameter
        Dim lSqlParameterCode As SqlClient.SqlParameter
        Dim lSqlParameterDescription As SqlClient.SqlParameter
        Dim lSqlParameterFinSOCIEMainCategoryCode As SqlClient.SqlParameter
        Dim lSqlParameterIsDefault As SqlClient.SqlParameter
        Dim lSqlParameterLoginID As SqlClient.SqlParameter
        Dim lSqlParameterFinSOCIESubCategoryCodeReturn As SqlClient.SqlParameter
        Dim sSQLStoredProcedure As String


        Try
            'declare
            pf_SOCIESubCat = True

            'variable
            sSQLStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtMSOCIESubCategoryMain = .Tables(.Tables.IndexOf("M_SOCIE_SubCategory_Main"))
                    dtMSOCIESubCategoryDetail = .Tables(.Tables.IndexOf("M_SOCIE_SubCategory_Detail"))
                End If
            End With

            lSqlParameterFinSOCIESubCategoryCode = New SqlClient.SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            lSqlParameterGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParameterCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lSqlParameterDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lSqlParameterFinSOCIEMainCategoryCode = New SqlClient.SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            lSqlParameterIsDefault = New SqlClient.SqlParameter("@IsDefault", SqlDbType.Bit)
            lSqlParameterLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lSqlParameterFinSOCIESubCategoryCodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_SubCategoryReturn", SqlDbType.Int)

            With dtMSOCIESubCategoryMain
                'insert temp table
                .Columns.Add("Fin_New_SOCIE_SubCategoryCode", GetType(String))

                If .Rows.Count > 0 Then
                    For intTempRow As Integer = 0 To .Rows.Count - 1
                        lSqlParameterFinSOCIESubCategoryCode.Value = 0
                        lSqlParameterGroupCode.Value = gCompanyCode

                        lSqlParameterCode.Value = IsDBStrNull(.Rows(intTempRow).Item("Code"))
                        lSqlParameterDescription.Value = IsDBStrNull(.Rows(intTempRow).Item("Description"))
                        ' The row's old main-category code is translated through the map built by
                        ' pf_SOCIEMainCat. An unmatched code comes back as 0 and is sent to the
                        ' procedure as 0.
                        lSqlParameterFinSOCIEMainCategoryCode.Value = pf_SOCIEMainCategoryCode(IsDBStrNull(.Rows(intTempRow).Item("Fin_SOCIE_MainCategoryCode")))
                        lSqlParameterIsDefault.Value = .Rows(intTempRow).Item("IsDefault")
                        lSqlParameterLoginID.Value = gLoginId
                        lSqlParameterFinSOCIESubCategoryCodeReturn.Direction = ParameterDirection.Output

                        'insert into actual table
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLStoredProcedure, lSqlParameterFinSOCIESubCategoryCode, lSqlParameterGroupCode, lSqlParameterCode, lSqlParameterDescription, lSqlParameterFinSOCIEMainCategoryCode, lSqlParameterIsDefault, lSqlParameterLoginID, lSqlParameterFinSOCIESubCategoryCodeReturn) = 0 Then
                            pf_SOCIESubCat = False
                            Exit Function

                        Else
                            'save to temp table
                            .Rows(intTempRow).Item("Fin_New_SOCIE_SubCategoryCode") = lSqlParameterFinSOCIESubCategoryCodeReturn.Value

                            ' The old sub-category code goes through IsDBNumberNothing and CStr
                            ' and is passed together with the new output code, pairing old and new
                            ' the same way as the forex batch import. A false result stops the
                            ' loop, leaving earlier sub categories written.
                            If Not gf_SOCIESubcategoryDetail(CStr(IsDBNumberNothing(.Rows(intTempRow).Item("Fin_SOCIE_SubCategoryCode"))), lSqlParameterFinSOCIESubCategoryCodeReturn.Value) Then
                                pf_SOCIESubCat = False
                                Exit Function
                            End If
                        End If
                    Next intTempRow
                End If

            End With


        Catch ex As Exception
            pf_SOCIESubCat = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Map SOCIE Main Category Code From Temp Database 
    ''' </summary>
    ''' <returns>Integer</returns>
    Private Function pf_SOCIEMainCategoryCode(ByRef sFinSOCIEMainCategoryCode As String) As Integer
        ' Returns the new code for an old main-category code by searching dtMSOCIEMainCategory.
        ' The result is 0 when the table is empty, no row matches, IsDBNumberNothing gives 0 for
        ' the stored new code, or an exception occurs. When old codes repeat, the first matching
        ' row wins.
        Dim dtTableCurrentRow() As DataRow

        Try
            pf_SOCIEMainCategoryCode = 0

            With dtMSOCIEMainCategory
                If .Rows.Count > 0 Then
                    ' For old code 3 the filter text is Fin_SOCIE_MainCategoryCode = '3'.
                    dtTableCurrentRow = .Select("Fin_SOCIE_MainCategoryCode = '" & sFinSOCIEMainCategoryCode & "'")

                    If dtTableCurrentRow.Length > 0 Then
                        If IsDBNumberNothing(dtTableCurrentRow(0).Item("Fin_New_SOCIE_MainCategoryCode")) = 0 Then
                            pf_SOCIEMainCategoryCode = 0
                        Else
                            ' The map column is typed String, so the stored value is converted to
                            ' Integer on return.
                            pf_SOCIEMainCategoryCode = dtTableCurrentRow(0).Item("Fin_New_SOCIE_MainCategoryCode")
                        End If
                    Else
                        pf_SOCIEMainCategoryCode = 0
                    End If
                End If
            End With

        Catch ex As Exception
            ' Errors are reported and then mapped to 0, so a caller cannot tell a failure apart
            ' from an unmapped code.
            gclsError.gf_ErrorHandler(ex, True)
            Return 0

        End Try

    End Function

#End Region


#End Region

End Class
