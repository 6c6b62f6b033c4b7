' Restores saved records from an imported DataSet into the database for the current group
' (gCompanyCode). Three of the functions share one sequence. First they copy the named DataTables
' into class fields and pass any leftover *_Restore tables found in sys.tables to gf_DropData.
' Next they create each staging table, bulk-copy its rows, and add shared master tables through
' gf_CreateCommonTblStr. Finally they call a Finproc_*RestoreInsert procedure with the group code
' and clear the staging tables again. The entity TB format profile is sent row by row to an insert
' procedure instead, and a last helper looks up a trial-balance forex code, with every function
' except that helper reporting success as a Boolean.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsImport
    Inherits clsData

#Region "FSN: E-fillings 201 Module Buffers"

#Region "Global "
#End Region

#Region "Module: Energy Report"

#Region "Journal Reversal Register"

    ''' <summary>
    ''' Returns True only when both CREATE TABLE steps and both bulk copies succeed, and, if there
    ''' are register rows, Finproc_Trx_Journal_ReversalRegisterRestoreInsert does not return 0.
    ''' </summary>
    Private Function gf_JournalReversalRegister(ByRef ldataset As DataSet) As Boolean
        Dim lb_ret As Boolean
        Dim lstr_Sql As String
        Dim lrs As DataSet
        ' This one query is reused at the start, after a failed procedure call, at the end and in
        ' Catch. Its name list must match the restore tables created below, or a new table never
        ' reaches gf_DropData.
        Dim lstr_sql_check As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_ReversalRegister_Restore', 'Trx_Journal_Main_Restore')"
        Dim lsql_prmTrxJournalMainGroupCode As SqlClient.SqlParameter

        Const CONST_SPNAME As String = "Finproc_Trx_Journal_ReversalRegisterRestoreInsert"

        Try
            lb_ret = True

            With ldataset
                If .Tables.Count > 0 Then
                    ' DataTableCollection.IndexOf gives -1 for an absent name, and indexing with
                    ' -1 throws, so a DataSet without this table ends in Catch with False. With no
                    ' tables at all the field keeps its earlier value.
                    dtTrxJournalReversalRegister = .Tables(.Tables.IndexOf("Trx_Journal_ReversalRegister"))
                End If
            End With

            ' Runs before any CREATE TABLE, so restore tables left behind by an earlier run pass
            ' through gf_DropData before this run creates them again.
            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)

            ' The columns use the database's own types such as Fin_Code_Int. Keep this list in
            ' step with the columns of the Trx_Journal_ReversalRegister DataTable that is
            ' bulk-copied into it.
            lstr_Sql = "CREATE TABLE Trx_Journal_ReversalRegister_Restore(Fin_JournalCode Fin_Code_Int NULL, Fin_ReversalJrCode Fin_Code_Int NULL, Remarks nvarchar(500) NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_Journal_ReversalRegister_Restore", dtTrxJournalReversalRegister) Then
                lb_ret = False
                ' Exit Try jumps past End Try and skips the closing cleanup, so tables created so
                ' far stay until the next run's opening check.
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("Trx_Journal_Main", lstr_Sql)
            ' The SQL run here is whatever gf_CreateCommonTblStr placed in lstr_Sql for
            ' Trx_Journal_Main. dtJournal is not loaded in this function, so it must already hold
            ' the journal rows when this runs.
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) Then
                lb_ret = False
                Exit Try
            End If

            ' Built only after every bulk copy has succeeded, so the procedure is never called
            ' while a staging table is missing.
            lsql_prmTrxJournalMainGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lsql_prmTrxJournalMainGroupCode.Value = gCompanyCode

            ' With an empty register table the procedure is skipped and the function still returns
            ' True. In that case the staging tables are created, filled and cleared with no
            ' insert.
            If dtTrxJournalReversalRegister.Rows.Count > 0 Then
                'lrs should return 0 for no duplication
                'check for the duplication of record in final tables

                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, CONST_SPNAME, lsql_prmTrxJournalMainGroupCode) = 0 Then
                    ' A return value of 0 counts as failure. The staging tables are cleared here
                    ' because Exit Try would skip the closing cleanup, and the function then
                    ' returns False.
                    lstr_Sql = lstr_sql_check
                    lrs = gf_ExecuteDataset(lstr_Sql)
                    gf_DropData(lrs)
                    lb_ret = False
                    Exit Try
                End If
            End If

            'Drop after all work is done.
            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)

        Catch ex As Exception
            ' The error is logged first, then cleanup runs. If the cleanup query itself throws
            ' inside Catch, that exception leaves the function instead of returning False.
            gclsError.gf_ErrorHandler(ex, False)
            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)
            lb_ret = False
        End Try
        Return lb_ret

    End Function
#End Region

#Region "Edit COA Mapping"

    ''' <summary>
    ''' Uses the same staging sequence for an edit-COA-mapping record: nine transaction tables and
    ''' six master tables are created and filled in a fixed order.
    ''' Finproc_Trx_EditCOAMapping_RestoreInsert runs only if the main table has rows.
    ''' </summary>
    Private Function gf_EditCOAMapping(ByRef ldataset As DataSet) As Boolean
        Dim lb_ret As Boolean
        Dim lstr_Sql As String
        Dim lrs As DataSet
        ' The 15 names are the 9 transaction and 6 master restore tables created below. Any added
        ' staging table has to be listed here as well.
        Dim lstr_sql_check As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_EditCOAMapping_Main_Restore', 'Trx_EditCOAMapping_TB_Restore', 'Trx_EditCOAMapping_Mapping_Restore',                'Trx_EditCOAMapping_SysAmt_Restore', 'Trx_EditCOAMapping_L4_Restore', 'Trx_EditCOAMapping_Extra_Restore',                'Trx_EditCOAMapping_NoteL4_Restore', 'Trx_EditCOAMapping_NoteL3_Restore', 'Trx_EditCOAMapping_NoteL2_Restore',                'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', 'M_COA_LevelTwo_Restore',                'M_COA_LevelThree_Restore', 'M_Industries_Restore')"
        Dim lsql_prmEditCOAMapping_Main_GroupCode As SqlClient.SqlParameter

        Const CONST_SPNAME As String = "Finproc_Trx_EditCOAMapping_RestoreInsert"

        Try
            lb_ret = True

            With ldataset
                If .Tables.Count > 0 Then
                    ' Each of the nine lookups throws if its name is absent, so the DataSet must
                    ' carry all nine tables even when some have no rows.
                    dtTrxEditCOAMappingMain = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_Main"))
                    dtTrxEditCOAMappingTB = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_TB"))
                    dtTrxEditCOAMappingMapping = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_Mapping"))
                    dtTrxEditCOAMappingSysAmt = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_SysAmt"))
                    dtTrxEditCOAMappingL4 = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_L4"))
                    dtTrxEditCOAMappingExtra = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_Extra"))
                    dtTrxEditCOAMappingNoteL4 = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_NoteL4"))
                    dtTrxEditCOAMappingNoteL3 = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_NoteL3"))
                    dtTrxEditCOAMappingNoteL2 = .Tables(.Tables.IndexOf("Trx_EditCOAMapping_NoteL2"))
                End If
            End With

            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)

            ' Main holds the GroupCode, EntityCode and Fin_Period_Code of the record. Every other
            ' staging table here links back to it through Fin_EditCOAMapping_Code.
            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_Main_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_Main_Restore", dtTrxEditCOAMappingMain) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_TB_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, AccSource Fin_Description NULL, Description Fin_Description NULL, Debit Fin_Value NULL, Credit Fin_Value NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_TB_Restore", dtTrxEditCOAMappingTB) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_Mapping_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, AccSource Fin_Description NULL, AccSouceDesc Fin_Description NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, Fin_Customer_Location Fin_Code_Int NULL, Fin_Customer_Assets Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_Mapping_Restore", dtTrxEditCOAMappingMapping) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_SysAmt_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, SysAmt Fin_Value NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_SysAmt_Restore", dtTrxEditCOAMappingSysAmt) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_L4_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, DraftL4Amt Fin_Value NULL, SysManAmt Fin_Value NULL, Edit bit NULL, Variance Fin_Value NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_L4_Restore", dtTrxEditCOAMappingL4) Then
                lb_ret = False
                Exit Try
            End If

            ' Holds TBType, MappingSort and the Hide* bit flags for levels two to four. Its
            ' DataTable must supply columns that fit this layout.
            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_Extra_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, TBType Fin_Code_Int NULL, MappingSort Fin_Code_Int NULL, HideMapCode bit NULL, HideL2NetVar bit NULL, HideL2VarZero bit NULL, HideL3NetVar bit NULL, HideL3VarZero bit NULL, HideL4NetVar bit NULL, HideL4VarZero bit NULL, HideL2TBAmt bit NULL, HideL3TBAmt bit NULL, HideL4TBAmt bit NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_Extra_Restore", dtTrxEditCOAMappingExtra) Then
                lb_ret = False
                Exit Try
            End If

            ' The three note tables differ only in their code column: Fin_COA_Code for level four,
            ' and Fin_COA_LevelThree_Code or Fin_COA_LevelTwo_Code for the other two.
            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_NoteL4_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_NoteL4_Restore", dtTrxEditCOAMappingNoteL4) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_NoteL3_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, Fin_COA_LevelThree_Code Fin_Code_Int NULL, Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_NoteL3_Restore", dtTrxEditCOAMappingNoteL3) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_EditCOAMapping_NoteL2_Restore(Fin_EditCOAMapping_Code Fin_Code_Int NULL, Fin_COA_LevelTwo_Code Fin_Code_Int NULL, Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_EditCOAMapping_NoteL2_Restore", dtTrxEditCOAMappingNoteL2) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_Entity_Main", lstr_Sql)
            ' dtEntity, dtPeriod, dtCOALevelFour, dtCOALevelTwo, dtCOALevelThree and dtIndustries
            ' are not loaded in this function and must be filled before it runs. CFReconWorking
            ' copies the same dtEntity, dtPeriod and dtCOALevelFour.
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_Period", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_COA_LevelFour", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_COA_LevelTwo", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_COA_LevelTwo_Restore", dtCOALevelTwo) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_COA_LevelThree", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_COA_LevelThree_Restore", dtCOALevelThree) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_Industries", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                lb_ret = False
                Exit Try
            End If

            ' Reached only when all fifteen bulk copies have succeeded.
            lsql_prmEditCOAMapping_Main_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lsql_prmEditCOAMapping_Main_GroupCode.Value = gCompanyCode

            ' An empty main table skips the procedure and the function returns True after clearing
            ' the staging tables.
            If dtTrxEditCOAMappingMain.Rows.Count > 0 Then
                'lrs should return 0 for no duplication
                'check for the duplication of record in final tables

                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, CONST_SPNAME, lsql_prmEditCOAMapping_Main_GroupCode) = 0 Then
                    ' Same failure path as the journal register: clear the staging tables here,
                    ' since Exit Try skips the closing cleanup, and return False.
                    lstr_Sql = lstr_sql_check
                    lrs = gf_ExecuteDataset(lstr_Sql)
                    gf_DropData(lrs)
                    lb_ret = False
                    Exit Try
                End If
            End If

            'Drop after all work is done.
            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)

        Catch ex As Exception
            ' Logs before cleanup with False as the second argument, as the journal register
            ' function does.
            gclsError.gf_ErrorHandler(ex, False)
            lstr_Sql = lstr_sql_check
            lrs = gf_ExecuteDataset(lstr_Sql)
            gf_DropData(lrs)
            lb_ret = False
        End Try
        Return lb_ret

    End Function

#End Region

#Region "CFRecon Working"

    'Transaction

    Private Function CFReconWorking(ByRef lDataset As DataSet) As Boolean

        ' Uses the same staging sequence for cash-flow reconciliation workings: five transaction
        ' tables and five master tables. The insert procedure then gets both the group code and
        ' the login ID.
        Dim lb_ret As Boolean
        Dim lstr_Sql As String
        Dim lrs As New DataSet
        ' Ten names: the five Trx_CF_ReconWorking restore tables and the five master restore
        ' tables created below.
        Dim lstr_sql_check As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_CF_ReconWorking_Main_Restore', 'Trx_CF_ReconWorking_Mov_Restore',                'Trx_CF_ReconWorking_Compute_Restore', 'Trx_CF_ReconWorking_Rpt_Restore',                'Trx_CF_ReconWorking_Extra_Restore', 'M_Entity_Main_Restore',                'M_Period_Restore', 'M_CashFlow_SubCategory_Restore', 'M_COA_LevelFour_Restore',                'M_CashFlow_TransactionHeader_Restore')"
        Dim lsql_prmGroupCode As SqlClient.SqlParameter
        Dim lsql_prmLoginID As SqlClient.SqlParameter   'loginID

        Const CONST_SPNAME As String = "Finproc_Trx_CF_ReconWorkingRestoreInsert"

        Try

            lb_ret = True

            With lDataset
                If .Tables.Count > 0 Then
                    ' As in the other functions, a missing table name throws and ends in Catch
                    ' with False.
                    dtCFReconWorkingMain = .Tables(.Tables.IndexOf("Trx_CF_ReconWorking_Main"))
                    dtCFReconWorkingMov = .Tables(.Tables.IndexOf("Trx_CF_ReconWorking_Mov"))
                    dtCFReconWorkingCompute = .Tables(.Tables.IndexOf("Trx_CF_ReconWorking_Compute"))
                    dtCFReconWorkingRpt = .Tables(.Tables.IndexOf("Trx_CF_ReconWorking_Rpt"))
                    dtCFReconWorkingExtra = .Tables(.Tables.IndexOf("Trx_CF_ReconWorking_Extra"))
                End If
            End With

            'query for sql table to checks table for existing record, if yes drop table
            lstr_Sql = lstr_sql_check

            lrs = gf_ExecuteDataset(lstr_Sql)

            gf_DropData(lrs)

            'creates table structure for common tables

            lstr_Sql = "CREATE TABLE Trx_CF_ReconWorking_Main_Restore(Fin_CF_ReconWorking_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, OptionType Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, IntercoCF1 BIT NULL, IntercoCF2 BIT NULL, IntercoCF3 BIT NULL, IntercoCF4 BIT NULL, IntercoCF5 BIT NULL, IntercoCF6 BIT NULL, IntercoCF7 BIT NULL, IntercoCF8 BIT NULL, IntercoCF9 BIT NULL, WorkingSortBy Fin_Code_Int NULL, HideWODiscrepancy BIT NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_CF_ReconWorking_Main_Restore", dtCFReconWorkingMain) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_CF_ReconWorking_Mov_Restore(Fin_CF_ReconWorking_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_TransactionHeaderCode Fin_Code_Int NULL, Amount Fin_Value NULL, IntercoCFSetting Fin_Code_Int NULL, CFMvType Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_CF_ReconWorking_Mov_Restore", dtCFReconWorkingMov) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_CF_ReconWorking_Compute_Restore(Fin_CF_ReconWorking_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, TotalBegin Fin_Value NULL, TotalEnd Fin_Value NULL, BEMov Fin_Value NULL, CFMov Fin_Value NULL, CFTrf Fin_Value NULL, NonCash Fin_Value NULL, NCIAcqDisp Fin_Value NULL, Forex Fin_Value NULL, WorkingCap Fin_Value NULL, Variance Fin_Value NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_CF_ReconWorking_Compute_Restore", dtCFReconWorkingCompute) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_CF_ReconWorking_Rpt_Restore(Fin_CF_ReconWorking_Code Fin_Code_Int NULL, IntHeader Fin_Code_Int NULL, ReportRowDesc Fin_MediumDescription NULL, Amount Fin_Value NULL, Fin_Code Fin_Code_Int NULL, SectionType Fin_Description NULL, RowStype Fin_Code_NvarChar NULL, RSequence Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_CF_ReconWorking_Rpt_Restore", dtCFReconWorkingRpt) Then
                lb_ret = False
                Exit Try
            End If

            lstr_Sql = "CREATE TABLE Trx_CF_ReconWorking_Extra_Restore(Fin_CF_ReconWorking_Code Fin_Code_Int NULL, NetVar Fin_Value NULL, PLB4Tax Fin_Value NULL, PLAdj Fin_Value NULL, WorkCap Fin_Value NULL, CFOperating Fin_Value NULL, CFInvesting Fin_Value NULL, CFFinancing Fin_Value NULL, CfBalBf Fin_Value NULL, EffectEx Fin_Value NULL, CfBalCf Fin_Value NULL)"
            gf_ExecuteDataset(lstr_Sql)
            If Not gf_BulkCopy("Trx_CF_ReconWorking_Extra_Restore", dtCFReconWorkingExtra) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_Period", lstr_Sql)
            ' The master tables here are created and filled in a different order from
            ' gf_EditCOAMapping. Each one is created and filled before the next starts.
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_Entity_Main", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_CashFlow_SubCategory", lstr_Sql)
            ' dtSubCat and dtTransHeader, like dtPeriod, dtEntity and dtCOALevelFour, are not
            ' loaded in this function and must already hold their rows.
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) Then
                lb_ret = False
                Exit Try
            End If

            'creates table structure for common tables
            gf_CreateCommonTblStr("M_COA_LevelFour", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                lb_ret = False
                Exit Try
            End If


            'creates table structure for common tables
            gf_CreateCommonTblStr("M_CashFlow_TransactionHeader", lstr_Sql)
            gf_ExecuteDataset(lstr_Sql)
            'bulkcopy data from temp shell to common table structure inside ssise
            If Not gf_BulkCopy("M_CashFlow_TransactionHeader_Restore", dtTransHeader) Then
                lb_ret = False
                Exit Try
            End If

            lsql_prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The login ID comes from gLoginId and is passed to the procedure after the group
            ' code, in that order.
            lsql_prmLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)          'loginID

            lsql_prmGroupCode.Value = gCompanyCode
            lsql_prmLoginID.Value = gLoginId                                                'loginID

            ' An empty main table skips the procedure and still returns True after cleanup.
            If dtCFReconWorkingMain.Rows.Count > 0 Then
                'lrs should return 0 for no duplication
                'check for the duplication of record in final tables

                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, CONST_SPNAME, lsql_prmGroupCode, lsql_prmLoginID) = 0 Then
                    ' A return of 0 clears the staging tables here and returns False, because Exit
                    ' Try would skip the closing cleanup.
                    lstr_Sql = lstr_sql_check

                    lrs = gf_ExecuteDataset(lstr_Sql)

                    gf_DropData(lrs)
                    lb_ret = False

                    Exit Try
                End If
            End If
            'Drop after all work is done.
            lstr_Sql = lstr_sql_check

            lrs = gf_ExecuteDataset(lstr_Sql)

            gf_DropData(lrs)

        Catch ex As Exception

            ' Unlike the other two functions, cleanup runs before logging, and the error handler
            ' gets True. If the cleanup query throws, the handler call is skipped and that
            ' exception leaves the function.
            lstr_Sql = lstr_sql_check

            lrs = gf_ExecuteDataset(lstr_Sql)

            gf_DropData(lrs)
            lb_ret = False

            gclsError.gf_ErrorHandler(ex, True)

        End Try

        Return lb_ret
    End Function

#End Region

#Region "Entity TB Format Profile"

    ''' <summary>
    ''' Sends each row of the M_Entity_TBFormatProfile table to
    ''' Finproc_M_Entity_TBFormatProfile_Insert as separate parameters, with no staging tables. The
    ''' result is set by assigning to the function name.
    ''' </summary>
    Private Function pf_EntityTBFormatProfile(ByRef lDataset As DataSet) As Boolean
        Dim lstr_proc_name As String
        Dim lobj_param_GroupCode As SqlClient.SqlParameter
        Dim lobj_param_EntityCode As SqlClient.SqlParameter
        Dim lobj_param_StartRow As SqlClient.SqlParameter
        Dim lobj_param_AccCode As SqlClient.SqlParameter
        Dim lobj_param_AccDesc As SqlClient.SqlParameter
        Dim lobj_param_Debit As SqlClient.SqlParameter
        Dim lobj_param_Credit As SqlClient.SqlParameter
        Dim lobj_param_SheetName As SqlClient.SqlParameter
        Dim li_idx As Integer
        Try
            ' The result starts as True, so a table with no rows returns True without calling the
            ' procedure.
            pf_EntityTBFormatProfile = True
            lstr_proc_name = "Finproc_M_Entity_TBFormatProfile_Insert"

            With lDataset
                If .Tables.Count > 0 Then
                    dtMEntityTBFormatProfile = .Tables(.Tables.IndexOf("M_Entity_TBFormatProfile"))
                End If
            End With

            ' The parameter objects are built once and reused. Each pass of the loop overwrites
            ' all eight values before the call, so no value carries over from the previous row.
            lobj_param_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lobj_param_EntityCode = New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            lobj_param_StartRow = New SqlClient.SqlParameter("@StartRow", SqlDbType.Int)
            lobj_param_AccCode = New SqlClient.SqlParameter("@AccCode", SqlDbType.NVarChar, 20)
            lobj_param_AccDesc = New SqlClient.SqlParameter("@AccDesc", SqlDbType.NVarChar, 20)
            lobj_param_Debit = New SqlClient.SqlParameter("@Debit", SqlDbType.NVarChar, 20)
            lobj_param_Credit = New SqlClient.SqlParameter("@Credit", SqlDbType.NVarChar, 20)
            lobj_param_SheetName = New SqlClient.SqlParameter("@SheetName", SqlDbType.NVarChar, 100)

            With dtMEntityTBFormatProfile
                If .Rows.Count > 0 Then
                    For li_idx = 0 To .Rows.Count - 1
                        lobj_param_GroupCode.Value = gCompanyCode
                        ' The entity code is read as a string and passed through
                        ' pf_EntityCodeTrans before being sent as the integer
                        ' @Fin_Entity_Main_Code.
                        lobj_param_EntityCode.Value = pf_EntityCodeTrans(IsDBStrNull(.Rows(li_idx).Item("Fin_Entity_Main_Code")))
                        lobj_param_StartRow.Value = IsDBNumberNull(.Rows(li_idx).Item("StartRow"))
                        lobj_param_AccCode.Value = IsDBStrNull(.Rows(li_idx).Item("AccCode"))
                        lobj_param_AccDesc.Value = IsDBStrNull(.Rows(li_idx).Item("AccDesc"))
                        lobj_param_Debit.Value = IsDBStrNull(.Rows(li_idx).Item("Debit"))
                        lobj_param_Credit.Value = IsDBStrNull(.Rows(li_idx).Item("Credit"))
                        lobj_param_SheetName.Value = IsDBStrNull(.Rows(li_idx).Item("SheetName"))

                        ' The first row whose call returns 0 sets False and ends the loop. Rows
                        ' before it have already been sent and nothing here undoes them, while
                        ' later rows are not sent.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstr_proc_name, lobj_param_GroupCode, lobj_param_EntityCode, lobj_param_StartRow, lobj_param_AccCode, lobj_param_AccDesc, lobj_param_Debit, lobj_param_Credit, lobj_param_SheetName) = 0 Then
                            pf_EntityTBFormatProfile = False
                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_EntityTBFormatProfile = False
            ' The error handler gets True here, as in CFReconWorking.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the Fin_TrialBalance_ForexCode for one group, subgroup, entity and period as a
    ''' string, or "0" when nothing matches. The ByRef arguments are only read, never changed.
    ''' </summary>
    Private Function Fin_TrialBalance_ForexCode(ByRef GroupCode As String, ByRef SubGroupCode As String, ByRef EntityCode As String, ByRef FinPeriod As String) As String
        Dim lds_tbForexMain As DataSet
        Const CONST_FORMAT_RATE As String = "0"

        Fin_TrialBalance_ForexCode = CONST_FORMAT_RATE

        ' Each value is placed in a quoted literal with single quotes doubled. For example, the
        ' value A'B becomes 'A''B', so the quote stays part of the value.
        lds_tbForexMain = gf_ExecuteDataset("SELECT Fin_TrialBalance_ForexCode FROM Trx_TrialBalance_ForexMain WITH (NOLOCK) WHERE GroupCode='" & Replace(GroupCode, "'", "''") & "' AND SubGroupCode='" & Replace(SubGroupCode, "'", "''") & "'AND EntityCode='" & Replace(EntityCode, "'", "''") & "' AND Fin_Period_Code='" & Replace(FinPeriod, "'", "''") & "'")
        With lds_tbForexMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first returned row is read. If several rows match, which one
                        ' comes first depends on the query result, since there is no ORDER BY.
                        Fin_TrialBalance_ForexCode = CStr(.Rows(0).Item("Fin_TrialBalance_ForexCode"))
                    End If
                End With
            End If
        End With

    End Function

#End Region

#End Region

End Class
