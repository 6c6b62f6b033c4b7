' Restores saved trial-balance budget data and chart-of-accounts summary budget data into the
' database for the current company, gCompanyCode. Each restore routine takes DataTables from an
' imported DataSet or from class fields and bulk-copies them into freshly created *_Restore
' staging tables. It then runs a Finproc stored procedure with @GroupCode to move the staged rows
' into place. COASummaryBudget stores the country-asset, country-location and industries tables in
' fields, and the three routines without a DataSet parameter read those fields, so it has to run
' before them. Each routine returns True on success and False on a failed step, and reports
' exceptions through gclsError.
Imports System.Data.SqlClient
Imports DrateTix.clsCommonFunction
Partial Public Class clsImport
    Inherits clsData

#Region "Table Declaration"

#End Region


#Region "TBImportBudget Restoration"

    ''' <summary>
    ''' Stages the trial-balance budget rows and the entity, period and budget plan master tables,
    ''' then calls the restore procedure. The result starts True. It becomes False on the first
    ''' failed bulk copy, on a procedure return of 0, or on an exception. A failed bulk copy returns
    ''' at once, without running the cleanup query.
    ''' </summary>
    Private Function gf_ImportTBBudget(ByRef lDataset As DataSet) As Boolean
        Dim ls_dataset As DataSet
        ls_dataset = New DataSet
        Dim ls_Sql As String
        Dim pGroupCode As SqlParameter
        Dim sStoreProcName As String
        Try
            gf_ImportTBBudget = True

            sStoreProcName = "Finproc_Trx_TBImport_Budget_Restore_Insert"

            ' IndexOf gives -1 when no table has this name, and the indexer then throws, so the
            ' Catch returns False. When the DataSet has no tables at all, dtTBImportBudget keeps
            ' whatever it held before this call.
            If lDataset.Tables.Count > 0 Then
                dtTBImportBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_TBImport_Budget"))
            End If

            ' Finds which of the four staging tables already exist and passes them to gf_DropData.
            ' The same select-then-gf_DropData pair runs on every exit path. The CREATE TABLE
            ' below needs this name to be free, because SQL Server refuses to create a table that
            ' already exists.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Budget_Restore', " & _
               "'M_Entity_Main_Restore', 'M_Period_Restore', 'M_BudgetPlan_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

            ' Fin_Code_Int, Fin_Description and Fin_Value are not built-in SQL Server types, so
            ' they must already exist as types in the target database. The TimeStamp column is a
            ' rowversion, which the server fills on each insert.
            ls_Sql = "CREATE TABLE Trx_TBImport_Budget_Restore(" & _
                     "Fin_TBImport_Budget_Code Fin_Code_Int NULL, Fin_BudgetPlan_Code  Fin_Code_Int NULL, " & _
                     "GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
                     "Fin_Period_Code Fin_Code_Int NULL, AccSource Fin_Description NULL, Debit Fin_Value NULL, " & _
                     "Credit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(ls_Sql)

            ' The staging table must exist before this copy, which is why the CREATE runs first.
            If Not gf_BulkCopy("Trx_TBImport_Budget_Restore", dtTBImportBudget) Then
                gf_ImportTBBudget = False
                Exit Function
            End If

            ' ls_Sql comes back holding the statement that is executed next. The entity rows in
            ' dtEntity are then copied into M_Entity_Main_Restore. The period and budget plan
            ' blocks below follow the same pattern.
            gf_CreateCommonTblStr("M_Entity_Main", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_ImportTBBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_ImportTBBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_BudgetPlan", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_BudgetPlan_Restore", dtMBudgetPlan) Then
                gf_ImportTBBudget = False
                Exit Function
            End If

            ' @GroupCode limits the procedure to the current company.
            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pGroupCode.Value = gCompanyCode

            ' The procedure runs only when at least one budget row was staged. An empty table
            ' still ends with cleanup and a True result. A return of 0 from
            ' gf_ExecuteStoredProcedure counts as failure and triggers the same cleanup before
            ' returning False.
            If dtTBImportBudget.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, {pGroupCode}) = 0 Then
                    ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Budget_Restore', " & _
                             "'M_Entity_Main_Restore', 'M_Period_Restore', 'M_BudgetPlan_Restore')"
                    ls_dataset = gf_ExecuteDataset(ls_Sql)

                    gf_DropData(ls_dataset)
                    gf_ImportTBBudget = False
                    Exit Function
                End If
            End If

            ' On success the staging tables are cleared too, so none of them remain between runs.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Budget_Restore', " & _
                             "'M_Entity_Main_Restore', 'M_Period_Restore', 'M_BudgetPlan_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

        Catch ex As Exception
            ' Any exception raised by these cleanup calls leaves the function, because they sit
            ' outside the Try.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Budget_Restore', " & _
               "'M_Entity_Main_Restore', 'M_Period_Restore', 'M_BudgetPlan_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)
            gf_ImportTBBudget = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region "COA Summary Budget Restoration"

    ''' <summary>
    ''' Stages the COA summary budget rows with five master tables, then calls the summary restore
    ''' procedure. It also stores the asset, location and industries tables from the DataSet in
    ''' fields that the next three routines bulk-copy. Failure handling matches gf_ImportTBBudget.
    ''' </summary>
    Private Function COASummaryBudget(ByRef lDataset As DataSet) As Boolean
        Dim ls_dataset As DataSet
        ls_dataset = New DataSet
        Dim ls_Sql As String
        Dim pGroupCode As SqlParameter
        Dim sStoreProcName As String

        Try

            COASummaryBudget = True

            sStoreProcName = "Finproc_Trx_COA_SummaryBudgetRestoreInsert"

            ' All four lookups use IndexOf, so a missing table name throws and the routine returns
            ' False. With an empty DataSet, all four fields keep their earlier values, and the
            ' later routines read those.
            If lDataset.Tables.Count > 0 Then
                dtCOASumBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Budget"))
                dtCOASumAssBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Budget_Country_Assets"))
                dtCOASumLocBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Budget_Country_Location"))
                dtCOASumIndBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Budget_Industries"))
            End If

            ' The cleanup list holds the six staging tables that this routine creates.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
              "'M_Period_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

            ' The Forex and Import columns mirror the base Debit and Credit columns. This layout
            ' is repeated for the three child restore tables below, which add a country or
            ' industries code instead of the plan, group, entity, period and COA codes.
            ls_Sql = "CREATE TABLE Trx_COA_Summary_Budget_Restore(Fin_COA_Summary_Budget_Code Fin_Code_Int NULL,Fin_BudgetPlan_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL,SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, " & _
                            "Fin_Period_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, " & _
                            "Debit Fin_Value NULL, Credit Fin_Value NULL, ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, " & _
                            "Forex_Rate Fin_Value NULL, Forex_Debit Fin_Value NULL, Forex_Credit  Fin_Value NULL, " & _
                            "Forex_ImportRate Fin_Value NULL, Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(ls_Sql)

            ' The staging tables are filled in this order: summary, period, entity, COA level
            ' four, budget plan, reporting group. Each step exits with False as soon as a bulk
            ' copy fails.
            If Not gf_BulkCopy("Trx_COA_Summary_Budget_Restore", dtCOASumBudget) Then
                COASummaryBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                COASummaryBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                COASummaryBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                COASummaryBudget = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_BudgetPlan", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_BudgetPlan_Restore", dtMBudgetPlan) Then
                COASummaryBudget = False
                Exit Function
            End If

            ' This block stages the budget reporting group master rows from
            ' dtBudgetReportingGroupMain, using the same create-then-copy steps.
            gf_CreateCommonTblStr("M_BudgetReportingGroup_Main", ls_Sql)
            gf_ExecuteDataset(ls_Sql)
            If Not gf_BulkCopy("M_BudgetReportingGroup_Main_Restore", dtBudgetReportingGroupMain) Then
                COASummaryBudget = False
                Exit Function
            End If

            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pGroupCode.Value = gCompanyCode

            ' On success this routine does not clear its six staging tables. They stay in place
            ' for the child routines, whose cleanup lists name them again. COASumIndusBudget
            ' clears them on both success and failure.
            If dtCOASumBudget.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, {pGroupCode}) = 0 Then
                    ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    ls_dataset = gf_ExecuteDataset(ls_Sql)

                    gf_DropData(ls_dataset)
                    COASummaryBudget = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)
            gclsError.gf_ErrorHandler(ex, True)
            COASummaryBudget = False

        End Try

    End Function
#End Region

#Region "COA SUmmary Budget Asset Restoration"

    ''' <summary>
    ''' Restores country-asset rows for the summary budgets. It takes no DataSet and reads
    ''' dtCOASumAssBudget, which COASummaryBudget set. Only its own staging table is created here.
    ''' The summary and master staging tables are expected to still be in place.
    ''' </summary>
    Private Function COASummAssetBudget() As Boolean
        Dim ls_dataset As DataSet
        Dim ls_Sql As String
        Dim pGroupCode As SqlParameter
        Dim sStoreProcName As String

        Try

            COASummAssetBudget = True

            sStoreProcName = "Finproc_Trx_COA_Summary_Budget_CountryAssetsRestoreInsert"

            ' Only the asset staging table is looked up here. The summary staging tables must stay
            ' for the procedure call below.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name='Trx_COA_Summary_Budget_Country_Assets_Restore'"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

            ls_Sql = "CREATE TABLE Trx_COA_Summary_Budget_Country_Assets_Restore(Fin_COA_Summary_Budget_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, " & _
                            "Debit Fin_Value NULL, Credit Fin_Value NULL, ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, " & _
                            "Forex_Rate Fin_Value NULL, Forex_Debit Fin_Value NULL, Forex_Credit  Fin_Value NULL, " & _
                            "Forex_ImportRate Fin_Value NULL, Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("Trx_COA_Summary_Budget_Country_Assets_Restore", dtCOASumAssBudget) Then
                COASummAssetBudget = False
                Exit Function
            End If

            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pGroupCode.Value = gCompanyCode

            ' An empty asset table skips the procedure. The routine then drops its own table and
            ' returns True.
            If dtCOASumAssBudget.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, {pGroupCode}) = 0 Then
                    ' On failure the cleanup list grows to the whole summary set and this
                    ' routine's table, so a failed asset restore also clears the summary staging
                    ' tables.
                    ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Country_Assets_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    ls_dataset = gf_ExecuteDataset(ls_Sql)

                    gf_DropData(ls_dataset)
                    COASummAssetBudget = False
                    Exit Function
                End If
            End If

            ' On success only this routine's table is dropped, by name. The shared summary staging
            ' tables are left for the location and industries routines.
            ls_Sql = "DROP TABLE Trx_COA_Summary_Budget_Country_Assets_Restore"
            gf_ExecuteDataset(ls_Sql)

        Catch ex As Exception
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Country_Assets_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)
            gclsError.gf_ErrorHandler(ex, True)
            COASummAssetBudget = False
        End Try

    End Function


#End Region

#Region "COA SUmmary Budget Location Restoration"

    ''' <summary>
    ''' Restores country-location rows from dtCOASumLocBudget, with the same steps as
    ''' COASummAssetBudget. The differences are the table name, the procedure name and the location
    ''' staging table in the cleanup lists.
    ''' </summary>
    Private Function COASumLocBudget() As Boolean
        Dim ls_dataset As DataSet
        ls_dataset = New DataSet
        Dim ls_Sql As String
        Dim pGroupCode As SqlParameter
        Dim sStoreProcName As String

        Try

            COASumLocBudget = True

            sStoreProcName = "Finproc_Trx_COA_Summary_Budget_CountryLocationRestoreInsert"

            ' Only the location staging table is looked up at the start. The shared summary tables
            ' stay available for the procedure.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name='Trx_COA_Summary_Budget_Country_Location_Restore'"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

            ls_Sql = "CREATE TABLE Trx_COA_Summary_Budget_Country_Location_Restore(Fin_COA_Summary_Budget_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, " & _
                            "Debit Fin_Value NULL, Credit Fin_Value NULL, ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, " & _
                            "Forex_Rate Fin_Value NULL, Forex_Debit Fin_Value NULL, Forex_Credit  Fin_Value NULL, " & _
                            "Forex_ImportRate Fin_Value NULL, Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("Trx_COA_Summary_Budget_Country_Location_Restore", dtCOASumLocBudget) Then
                COASumLocBudget = False
                Exit Function
            End If

            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pGroupCode.Value = gCompanyCode

            ' An empty location table skips the procedure and returns True once its table is
            ' dropped. A procedure return of 0 clears the whole summary set.
            If dtCOASumLocBudget.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, {pGroupCode}) = 0 Then
                    ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Country_Location_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    ls_dataset = gf_ExecuteDataset(ls_Sql)

                    gf_DropData(ls_dataset)
                    COASumLocBudget = False
                    Exit Function
                End If
            End If

            ' After success only this table is dropped, which keeps the summary staging tables for
            ' COASumIndusBudget.
            ls_Sql = "DROP TABLE Trx_COA_Summary_Budget_Country_Location_Restore"
            gf_ExecuteDataset(ls_Sql)

        Catch ex As Exception
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Country_Location_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)
            COASumLocBudget = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


#End Region

#Region "COA SUmmary Budget Industries Restoration"

    ''' <summary>
    ''' Restores industries rows from dtCOASumIndBudget and also stages the industries master rows
    ''' from dtIndustries. Unlike the asset and location routines, it clears the entire summary
    ''' staging set on success as well as on failure.
    ''' </summary>
    Private Function COASumIndusBudget() As Boolean
        Dim ls_dataset As DataSet
        ls_dataset = New DataSet
        Dim ls_Sql As String
        Dim pGroupCode As SqlParameter
        Dim sStoreProcName As String

        Try

            COASumIndusBudget = True

            sStoreProcName = "Finproc_Trx_COA_Summary_Budget_IndustriesRestoreInsert"

            ' The industries staging table and the industries master staging table are both
            ' cleared first, because both are recreated below.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Industries_Restore', 'M_Industries_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)

            ls_Sql = "CREATE TABLE Trx_COA_Summary_Budget_Industries_Restore(Fin_COA_Summary_Budget_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, " & _
                            "Debit Fin_Value NULL, Credit Fin_Value NULL, ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, " & _
                            "Forex_Rate Fin_Value NULL, Forex_Debit Fin_Value NULL, Forex_Credit  Fin_Value NULL, " & _
                            "Forex_ImportRate Fin_Value NULL, Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("Trx_COA_Summary_Budget_Industries_Restore", dtCOASumIndBudget) Then
                COASumIndusBudget = False
                Exit Function
            End If

            ' The industries master rows go to M_Industries_Restore, next to the child rows,
            ' before the procedure runs.
            gf_CreateCommonTblStr("M_Industries", ls_Sql)
            gf_ExecuteDataset(ls_Sql)

            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                COASumIndusBudget = False
                Exit Function
            End If

            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pGroupCode.Value = gCompanyCode

            ' An empty industries table skips the procedure but still reaches the full cleanup
            ' below and returns True.
            If dtCOASumIndBudget.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, {pGroupCode}) = 0 Then
                    ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Industries_Restore', 'M_Industries_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    ls_dataset = gf_ExecuteDataset(ls_Sql)

                    gf_DropData(ls_dataset)
                    COASumIndusBudget = False
                    Exit Function
                End If
            End If

            ' This success-path cleanup removes the shared summary and master staging tables left
            ' by COASummaryBudget, together with the two industries tables.
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Industries_Restore', 'M_Industries_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)


        Catch ex As Exception
            ls_Sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Budget_Restore', " & _
                            "'M_Period_Restore', 'M_Year_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore','M_BudgetPlan_Restore', 'Trx_COA_Summary_Budget_Industries_Restore', 'M_Industries_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            ls_dataset = gf_ExecuteDataset(ls_Sql)

            gf_DropData(ls_dataset)
            COASumIndusBudget = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region "TB Import Default Budget"

    ''' <summary>
    ''' Re-creates the default TB import settings. It calls
    ''' Finproc_Trx_TBImport_Default_BudgetInsert once for each row of the
    ''' Trx_TBImport_Default_Budget table. No staging tables are used here, and plan and entity
    ''' codes are translated per row before each call.
    ''' </summary>
    Private Function gf_TBImportBudgetDefault(ByRef lDataset As DataSet) As Boolean
        Dim ls_sql As String
        Dim pGroupCode As SqlParameter
        Dim pBudgetPlanCode As SqlParameter
        Dim pDefaultDirectory As SqlParameter
        Dim pEntityCode As SqlParameter
        Dim pFilename As SqlParameter
        Dim pBatchName As SqlParameter
        Dim pImportYTD As SqlParameter
        Dim pImportMonthlyData As SqlParameter
        Dim pIsAllPeriod As SqlParameter
        Dim iMax As Integer
        Dim dt As DataTable
        Dim i As Integer

        Try
            gf_TBImportBudgetDefault = True
            ls_sql = "Finproc_Trx_TBImport_Default_BudgetInsert"

            ' With an empty DataSet the field keeps its earlier value. If that value is Nothing,
            ' the Rows.Count check below throws and the Catch returns False.
            If lDataset.Tables.Count > 0 Then
                dtTrxTBImportDefaultBudget = lDataset.Tables(lDataset.Tables.IndexOf("Trx_TBImport_Default_Budget"))
            End If

            ' The nine parameter objects are created once and reused for every row, with their
            ' values overwritten on each pass.
            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pBudgetPlanCode = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            pDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            pEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            pFilename = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            pBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            pImportYTD = New SqlParameter("@ImportYTD", SqlDbType.Bit)
            pImportMonthlyData = New SqlParameter("@ImportMonthlyData", SqlDbType.Bit)
            pIsAllPeriod = New SqlParameter("@IsAllPeriod", SqlDbType.Bit)

            dt = dtTrxTBImportDefaultBudget
            ' Example: with 3 rows, iMax is 2 and the loop calls the procedure for rows 0, 1 and
            ' 2. If the call for row 1 returns 0, the function returns False and row 2 is never
            ' sent. Row 0's call is not undone here. An empty table makes no calls and returns
            ' True.
            If dt.Rows.Count > 0 Then
                iMax = dt.Rows.Count - 1

                For i = 0 To iMax
                    pGroupCode.Value = gCompanyCode
                    ' The saved plan code is mapped to this company's plan code through
                    ' pf_BudgetPlanCode. A blank or unmatched code becomes 0.
                    pBudgetPlanCode.Value = pf_BudgetPlanCode(IsDBStrNull(dt.Rows(i)("Fin_BudgetPlan_Code")))
                    pDefaultDirectory.Value = IsDBStrNull(dt.Rows(i)("DefaultDirectory"))
                    pEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(dt.Rows(i)("EntityCode")))
                    pFilename.Value = IsDBStrNull(dt.Rows(i)("FileName"))
                    pBatchName.Value = IsDBStrNull(dt.Rows(i)("BatchName"))
                    ' The three flag values are passed exactly as stored. A DBNull goes through to
                    ' the procedure unchanged.
                    pImportYTD.Value = dt.Rows(i)("ImportYTD")
                    pImportMonthlyData.Value = dt.Rows(i)("ImportMonthlyData")
                    pIsAllPeriod.Value = dt.Rows(i)("IsAllPeriod")

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, ls_sql, {pGroupCode, pBudgetPlanCode, pDefaultDirectory, pEntityCode, pFilename, pBatchName, pImportYTD, pImportMonthlyData, pIsAllPeriod}) = 0 Then
                        gf_TBImportBudgetDefault = False
                        Exit Function
                    End If

                Next

            End If

            dt = Nothing

        Catch ex As Exception
            gf_TBImportBudgetDefault = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Maps a saved budget plan code to a plan code for the current company. If the saved plan row
    ''' has Fin_New_BudgetPlan_Code, that value is used. Otherwise M_BudgetPlan is searched by Code,
    ''' Description and BudgetType. The result is 0 for an empty code, no saved row, or no match.
    ''' An exception is passed on to the caller.
    ''' </summary>
    Private Function pf_BudgetPlanCode(ByRef sFinBudgetPlanCode As String) As Integer
        Dim ls_Sql As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim drRow() As DataRow

        ' An empty code returns 0 without any lookup. The parameter is ByRef, but it is only read,
        ' so the caller's string never changes.
        If sFinBudgetPlanCode = "" Then
            pf_BudgetPlanCode = "0"
            Exit Function
        End If

        If dtMBudgetPlan.Rows.Count > 0 Then
            ' The code is quoted in the DataTable.Select filter, and only the first matching saved
            ' plan row is used.
            drRow = dtMBudgetPlan.Select("Fin_BudgetPlan_Code = '" & sFinBudgetPlanCode & "'")
            If drRow.Length > 0 Then

                ' Example: a saved row with Fin_BudgetPlan_Code 7 and Fin_New_BudgetPlan_Code 15
                ' returns 15 without a query. If Fin_New_BudgetPlan_Code is blank, the row's Code,
                ' Description and BudgetType are searched for in the live M_BudgetPlan table
                ' instead.
                If IsDBStrNull(drRow(0).Item("Fin_New_BudgetPlan_Code")) = "" Then

                    ' Single quotes inside the three text values are doubled, so a value such as
                    ' O'Neil stays inside its SQL string literal.
                    ls_Sql = "SELECT * FROM M_BudgetPlan WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                             "      Code = '" & IsDBStrNull(drRow(0).Item("Code")).Replace("'", "''") & "' AND " & _
                             "      Description = '" & IsDBStrNull(drRow(0).Item("Description")).Replace("'", "''") & "' AND " & _
                             "      BudgetType = '" & IsDBStrNull(drRow(0).Item("BudgetType")).Replace("'", "''") & "'"
                    ds = gf_ExecuteDataset(ls_Sql)
                    With ds
                        If .Tables.Count > 0 Then
                            dt = .Tables(0)
                            If dt.Rows.Count > 0 Then
                                ' When several plans match, the first row returned decides the
                                ' result.
                                pf_BudgetPlanCode = dt.Rows(0).Item("Fin_BudgetPlan_Code")
                            Else
                                pf_BudgetPlanCode = 0
                            End If
                            dt = Nothing

                        Else
                            pf_BudgetPlanCode = 0
                        End If
                    End With
                Else
                    pf_BudgetPlanCode = drRow(0).Item("Fin_New_BudgetPlan_Code")
                End If
            Else
                pf_BudgetPlanCode = 0
            End If
        Else
            pf_BudgetPlanCode = 0
        End If
    End Function

#End Region

End Class
