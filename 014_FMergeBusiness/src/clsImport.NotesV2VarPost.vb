' Replays imported Notes V2 data (variance postings, group journal entries and templates, and TB
' data batches) into the database through stored procedures. The staging functions drop leftover
' _Restore tables, create fresh ones and bulk-copy transaction and lookup rows into them, run one
' restore procedure with group code and login, then drop the staging tables again. The batch
' functions call an insert procedure per main row and hand its output code, with the row's
' imported key, to a detail step. All read class-level DataTable fields such as dtPeriod and
' dtEntity, which must be loaded first, and report success as a Boolean.
Imports System.Data.SqlClient
Imports MelbeTor
Imports FMergeControl.CheckedComboBoxEdit
Imports FMergeControl.TidyCtrl
Imports System.Data.OleDb
Imports System.ComponentModel
Imports DrateTix.CheckedListBoxEdit
Imports System.Windows.Forms
Imports FMergeControl

Partial Public Class clsImport
    Inherits clsData

    'Note V2'
    'Variance Posting'

    'Group Journal Entry

    'Group Journal Template

    'NTFS TBData Batch Upload'

    Private Function gf_NotesV2_VarPost_Tranx(ByRef lDataSet As DataSet) As Boolean
        ' Stages the variance-post transaction rows, and the lookup tables they are checked
        ' against, into _Restore tables, then lets Finproc_Trx_NotesV2_VariancePost_RestoreInsert
        ' take them in one call. The caller's DataSet must hold tables named
        ' Trx_NotesV2_VariancePost_Main and Trx_NotesV2_VariancePost_Detail. Returns True unless a
        ' bulk copy, the procedure or any step fails.
        Dim lstrSql, lstrSqlDrop, lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2 As SqlParameter
        Dim ldsDataSet As DataSet

        ' The query returns only those staging tables from this set that currently exist, so its
        ' result tells gf_DropData what to remove. The same text is reused for the cleanup before
        ' staging, after the procedure and in the error path.
        lstrSql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
            "('Trx_NotesV2_VariancePost_Main_Restore', 'Trx_NotesV2_VariancePost_Detail_Restore'," & _
            "                'M_Period_Restore', 'M_Entity_Main_Restore', 'M_NotesV2_VariancePost_Main_Restore'," & _
            "                'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore')"

        Try
            ' Success is assumed up front; each failure branch below sets False and leaves.
            gf_NotesV2_VarPost_Tranx = True

            'Transaction
            'Trx_NotesV2_VariancePost_Main
            'Trx_NotesV2_VariancePost_Detail


            lstrStoredProcedure = "Finproc_Trx_NotesV2_VariancePost_RestoreInsert"


            ' With an empty DataSet the two fields are not reassigned and keep whatever tables an
            ' earlier call left in them. If a named table is absent, IndexOf gives -1 and indexing
            ' with it throws, which lands in the Catch and returns False.
            If lDataSet.Tables.Count > 0 Then
                dtTrxNotesV2VariancePostMain = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_NotesV2_VariancePost_Main"))
                dtTrxNotesV2VariancePostDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_NotesV2_VariancePost_Detail"))
            End If
            'Drop Table if already exists


            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            ' Clearing leftovers first lets the CREATE TABLE statements below succeed even when an
            ' earlier run stopped before its own cleanup.
            gf_DropData(ldsDataSet)

            'Transaction
            'Trx_NotesV2_VariancePost_Main_Restore
            'Trx_NotesV2_VariancePost_Detail_Restore


            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_VariancePost_Main_Restore(Fin_Note_VarPost_Entry_Code Fin_Code_Int NULL, " & _
                "GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, JournalType Fin_Code_NvarChar NULL, " & _
                "JournalNo Fin_Code_NvarChar NULL, Remarks nvarchar(500) NULL, Fin_Period_Code Fin_Code_Int NULL, " & _
                "AggregateCode2 Fin_Description NULL, LoginID Fin_Code_Int NULL, ShowUserInputCell BIT NULL)"

            ' The staging table is created empty on every run; gf_BulkCopy then fills it from the
            ' imported Main table.
            Call gf_ExecuteDataset(lstrSqlDrop)

            ' A failed copy returns False at once, skipping the remaining tables, the procedure
            ' and the final drop; the next run's initial drop clears whatever was left.
            If gf_BulkCopy("Trx_NotesV2_VariancePost_Main_Restore", dtTrxNotesV2VariancePostMain) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function

            End If


            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_VariancePost_Detail_Restore(Fin_Note_VarPost_Entry_Code Fin_Code_Int NULL, " & _
                "Fin_Notes_MVarianceCode Fin_Code_Int NULL, Fin_SourceNotes_SubCategory_Code Fin_Code_Int NULL, " & _
                "Fin_SourceNotes_SubTranx_Code Fin_Code_Int NULL, Fin_TargetNotes_SubCategory_Code Fin_Code_Int NULL, " & _
                "Fin_TargetNotes_SubTranx_Code Fin_Code_Int NULL, TranNature Fin_Code_NvarChar NULL, " & _
                "Debit Fin_Value NULL, Credit Fin_Value NULL)"

            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("Trx_NotesV2_VariancePost_Detail_Restore", dtTrxNotesV2VariancePostDetail) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function

            End If


            'Extraction for Checking
            Call gf_CreateCommonTblStr("M_Period", lstrSqlDrop)
            ' lstrSqlDrop goes through gf_CreateCommonTblStr, and the text it holds afterwards is
            ' executed to prepare the _Restore copy of the named master table that the next bulk
            ' copy fills.
            Call gf_ExecuteDataset(lstrSqlDrop)

            ' These lookup rows (period, entity, setup, subcategory and subtransaction) come from
            ' class-level fields rather than from lDataSet, so those fields must be populated
            ' before this function is called.
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function
            End If

            'Setup 
            Call gf_CreateCommonTblStr("M_NotesV2_VariancePost_Main", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_NotesV2_VariancePost_Main_Restore", dtMNotesV2VariancePostMain) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubTranx", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) = False Then

                gf_NotesV2_VarPost_Tranx = False
                Exit Function

            End If

            ' The procedure gets just these two parameters, both taken from session values rather
            ' than from the imported rows.
            lSqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@LoginID", SqlDbType.Int)

            lSqlParam1.Value = gCompanyCode
            lSqlParam2.Value = gLoginId

            'Call Stored Procedure
            If dtTrxNotesV2VariancePostMain.Rows.Count > 0 Then
                ' With no main rows the procedure is skipped and the function still returns True
                ' after cleanup. A result of 0 from gf_ExecuteStoredProcedure counts as failure:
                ' the staging tables are dropped and False is returned.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2) = 0 Then

                    lstrSqlDrop = lstrSql
                    ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
                    gf_DropData(ldsDataSet)
                    gf_NotesV2_VarPost_Tranx = False

                    Exit Function
                End If
            End If

            ' Normal exit: the staging tables are removed whether or not the procedure ran.
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

        Catch ex As Exception
            ' The error is reported without rethrowing, then the same cleanup runs; if the cleanup
            ' itself throws, that exception leaves this function.
            gclsError.gf_ErrorHandler(ex, False)
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

            gf_NotesV2_VarPost_Tranx = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts variance-post default batches one main row at a time, each followed straight away by
    ''' its detail rows. The first failing insert or any exception returns False and stops the loop;
    ''' rows already handled are not undone here.
    ''' </summary>
    Private Function gf_NotesV2_VarPostBatchMain(ByRef lDataSet As DataSet) As Boolean
        Dim lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2, lSqlParam3, lSqlParam4, lSqlParam5, lSqlParam6, lSqlParam7, lSqlParam8 As SqlParameter
        Dim lintCounter As Integer

        Try
            gf_NotesV2_VarPostBatchMain = True

            lstrStoredProcedure = "Finproc_Trx_NotesV2_VariancePost_Default_MainInsert"

            ' An empty DataSet leaves both fields unchanged; a missing table name makes indexing
            ' with -1 throw into the Catch.
            If lDataSet.Tables.Count > 0 Then
                dtTrxNotesV2VariancePostDefaultMain = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_NotesV2_VariancePost_Default_Main"))
                dtTrxNotesV2VariancePostDefaultDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_NotesV2_VariancePost_Default_Detail"))
            End If

            lSqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            lSqlParam3 = New SqlParameter("@AllTemplate", SqlDbType.Bit)
            lSqlParam4 = New SqlParameter("@FinTemplateCode", SqlDbType.Int)
            lSqlParam5 = New SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
            lSqlParam6 = New SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
            lSqlParam7 = New SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter that brings back the code the database gave the inserted main row.
            ' All eight SqlParameter objects are reused for every row, with their values
            ' overwritten on each pass.
            lSqlParam8 = New SqlParameter("@Fin_Notes_VarPostV2_DefaultCodeReturn", SqlDbType.Int)

            With dtTrxNotesV2VariancePostDefaultMain
                If .Rows.Count > 0 Then
                    For lintCounter = 0 To .Rows.Count - 1
                        With .Rows(lintCounter)
                            lSqlParam1.Value = gCompanyCode
                            lSqlParam2.Value = IsDBStrNull(.Item("BatchName"))
                            lSqlParam3.Value = .Item("AllTemplate")

                            ' AllTemplate True sends template code 0 and plan flag 0. Otherwise
                            ' blnTemplatePlan picks the translation: False maps FinTemplateCode
                            ' through pf_FinNTFSTemplateSetup with flag 0, True through
                            ' pf_FinNTFSTemplatePlanV2 with flag 1. For example, AllTemplate
                            ' False, blnTemplatePlan True and FinTemplateCode 7 send
                            ' pf_FinNTFSTemplatePlanV2 applied to 7 as @FinTemplateCode and 1 as
                            ' @blnTemplatePlan.
                            If .Item("AllTemplate") = True Then
                                lSqlParam4.Value = 0
                                lSqlParam5.Value = 0
                            Else
                                'Template Planning >> False'
                                If .Item("blnTemplatePlan") = False Then
                                    lSqlParam4.Value = pf_FinNTFSTemplateSetup(IsDBStrNull(.Item("FinTemplateCode")))
                                    lSqlParam5.Value = 0
                                Else
                                    lSqlParam4.Value = pf_FinNTFSTemplatePlanV2(IsDBStrNull(.Item("FinTemplateCode")))
                                    lSqlParam5.Value = 1
                                End If
                            End If

                            lSqlParam6.Value = IsDBStrNull(.Item("AggregateCode2"))
                            lSqlParam7.Value = LoginId
                            ' Set before every call so the procedure can write the new main code
                            ' here; it is read right after a successful call.
                            lSqlParam8.Direction = ParameterDirection.Output

                            ' A return of 0 ends the whole batch with False; detail rows are
                            ' inserted only after their own main row succeeded.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2, lSqlParam3, lSqlParam4, lSqlParam5, lSqlParam6, lSqlParam7, lSqlParam8) = 0 Then
                                gf_NotesV2_VarPostBatchMain = False
                                Exit Function
                            Else
                                ' Detail rows are found by the row's imported
                                ' Fin_Notes_VarPostV2_DefaultCode but written under the new code
                                ' from the output parameter, which re-keys the children to the
                                ' freshly inserted parent.
                                If gf_NotesV2_VarPostBatchDetail(IsDBStrNull(.Item("Fin_Notes_VarPostV2_DefaultCode")), lSqlParam8.Value) = False Then
                                    gf_NotesV2_VarPostBatchMain = False
                                    Exit Function
                                End If
                            End If

                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' The handler reports without rethrowing, so callers see only False.
            gf_NotesV2_VarPostBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)

        End Try

    End Function

    ''' <summary>
    ''' Inserts the detail rows of one imported default batch. sFinNotesVPDefaultCode selects them
    ''' from dtTrxNotesV2VariancePostDefaultDetail, which gf_NotesV2_VarPostBatchMain must already
    ''' have loaded. sFinNotesVPDefaultReturnCode is the database-assigned parent code that each row
    ''' is written under.
    ''' </summary>
    Private Function gf_NotesV2_VarPostBatchDetail(ByRef sFinNotesVPDefaultCode As String, ByRef sFinNotesVPDefaultReturnCode As String) As Boolean
        Dim lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2, lSqlParam3 As SqlParameter
        Dim lintCounter As Integer
        Dim lDRow As DataRow()

        Try
            gf_NotesV2_VarPostBatchDetail = True

            lstrStoredProcedure = "Finproc_Trx_NotesV2_VariancePost_Default_DetailInsert"


            lSqlParam1 = New SqlParameter("@Fin_Notes_VarPostV2_DefaultCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lSqlParam3 = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

            ' The filter compares the column with a quoted literal; for example, imported code 12
            ' yields the expression Fin_Notes_VarPostV2_DefaultCode = '12'.
            lDRow = dtTrxNotesV2VariancePostDefaultDetail.Select("Fin_Notes_VarPostV2_DefaultCode = '" & sFinNotesVPDefaultCode & "'")


            ' No matching rows means no calls and a True result.
            If lDRow.Length > 0 Then
                For lintCounter = 0 To lDRow.Length - 1


                    ' Continuing the example, if the main insert returned 340, every row matched
                    ' by code 12 is sent with 340 here.
                    lSqlParam1.Value = sFinNotesVPDefaultReturnCode
                    ' The imported EntityCode passes through IsDBNumberNothing and is then
                    ' translated by pf_EntityCodeTrans before being sent.
                    lSqlParam2.Value = pf_EntityCodeTrans(IsDBNumberNothing(lDRow(lintCounter).Item("EntityCode")))
                    lSqlParam3.Value = IsDBStrNull(lDRow(lintCounter).Item("Remarks"))


                    ' Stops at the first detail insert that returns 0; rows inserted before it
                    ' stay in place.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2, lSqlParam3) = 0 Then
                        gf_NotesV2_VarPostBatchDetail = False
                        Exit Function
                    End If

                Next
            End If


        Catch ex As Exception
            gf_NotesV2_VarPostBatchDetail = False

            gclsError.gf_ErrorHandler(ex, False)

        End Try

    End Function

    ''' <summary>
    ''' Stages group journal entries in the same sequence as the variance-post restore. It uses the
    ''' GrpJr main and detail tables, M_NotesV2_Setup_Main as the setup table, and
    ''' Finproc_Trx_NotesV2_GrpJr_RestoreInsert, with the same True/False and cleanup rules.
    ''' </summary>
    Private Function gf_NTFSV2_GrpJrEntry(ByRef lDataSet As DataSet) As Boolean
        Dim lstrSql, lstrSqlDrop, lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2 As SqlParameter
        Dim ldsDataSet As DataSet

        ' The period, entity, subcategory and subtransaction staging names are shared with the
        ' other staging functions, so each run also clears any of these left behind by another.
        lstrSql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
            "('Trx_NotesV2_GrpJrMain_Restore', 'Trx_NotesV2_GrpJrDetail_Restore'," & _
            "                'M_Period_Restore', 'M_Entity_Main_Restore', 'M_NotesV2_Setup_Main_Restore'," & _
            "                'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore')"

        Try
            gf_NTFSV2_GrpJrEntry = True

            'Transaction
            'Trx_NotesV2_GrpJrMain
            'Trx_NotesV2_GrpJrDetail

            'Setup
            'M_NotesV2_Setup_Main

            lstrStoredProcedure = "Finproc_Trx_NotesV2_GrpJr_RestoreInsert"


            ' An empty DataSet leaves both fields as they were; a missing table name throws into
            ' the Catch.
            With lDataSet

                If .Tables.Count > 0 Then
                    dtTrxNotesV2GrpJrMain = .Tables(.Tables.IndexOf("Trx_NotesV2_GrpJrMain"))
                    dtTrxNotesV2GrpJrDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_GrpJrDetail"))
                End If

            End With

            'Drop Table if already exists
            lstrSqlDrop = lstrSql
            ' Drops any existing staging tables so the CREATE TABLE statements below do not
            ' collide with them.
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

            'Create

            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_GrpJrMain_Restore(Fin_NotesV2_GrpJrCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, " & _
                "SubGroupCode Fin_Code_Int NULL, JournalType Fin_Description NULL, JournalNo Fin_Code_NvarChar NULL, " & _
                "Remarks nvarchar(500) NULL, Fin_Period_Code Fin_Code_Int NULL, LoginId Fin_Code_Int NULL)"

            Call gf_ExecuteDataset(lstrSqlDrop)

            ' A failed copy returns False before the procedure runs; leftovers are cleared by the
            ' next run's initial drop.
            If gf_BulkCopy("Trx_NotesV2_GrpJrMain_Restore", dtTrxNotesV2GrpJrMain) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function

            End If

            'Create
            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_GrpJrDetail_Restore(Fin_NotesV2_GrpJrCode Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, " & _
                "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " & _
                "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL)"

            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("Trx_NotesV2_GrpJrDetail_Restore", dtTrxNotesV2GrpJrDetail) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function
            End If


            'Extraction for Checking
            Call gf_CreateCommonTblStr("M_Period", lstrSqlDrop)
            ' The text left in lstrSqlDrop by gf_CreateCommonTblStr is executed to create
            ' M_Period_Restore before it is filled.
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function
            End If

            'Setup 
            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            ' The setup rows come from dtMNotesV2SetupMain, which must be loaded before the call.
            If gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubTranx", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) = False Then
                gf_NTFSV2_GrpJrEntry = False
                Exit Function
            End If

            lSqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@LoginID", SqlDbType.Int)

            lSqlParam1.Value = gCompanyCode
            lSqlParam2.Value = gLoginId

            'Call Stored Procedure
            If dtTrxNotesV2GrpJrMain.Rows.Count > 0 Then
                ' Skipped when there are no main rows. A return of 0 drops the staging tables and
                ' gives False.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2) = 0 Then

                    lstrSqlDrop = lstrSql
                    ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
                    gf_DropData(ldsDataSet)
                    gf_NTFSV2_GrpJrEntry = False

                    Exit Function
                End If
            End If

            ' Normal exit: the staging tables are dropped whether or not the procedure ran.
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)


        Catch ex As Exception
            ' Reports the error, attempts the same cleanup and returns False; an exception raised
            ' during cleanup propagates.
            gclsError.gf_ErrorHandler(ex, False)
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

            gf_NTFSV2_GrpJrEntry = False

        End Try

    End Function

    ''' <summary>
    ''' Stages group journal templates much like the entry restore, but stages no period table. It
    ''' calls Finproc_Trx_NotesV2_GrpJrTemplate_RestoreInsert with group code and login, and drops
    ''' the staging tables on every exit path it reaches.
    ''' </summary>
    Private Function gf_NTFSV2_GrpJrEntryTemplate(ByRef lDataSet As DataSet) As Boolean
        Dim lstrSql, lstrSqlDrop, lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2 As SqlParameter
        Dim ldsDataSet As DataSet

        ' M_Period_Restore is not in this list, so a leftover period staging table is neither
        ' dropped nor recreated here.
        lstrSql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
            "('Trx_NotesV2_GrpJrTemplate_Main_Restore', 'Trx_NotesV2_GrpJrTemplate_Detail_Restore'," & _
            "                'M_Entity_Main_Restore', 'M_NotesV2_Setup_Main_Restore'," & _
            "                'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore')"

        Try
            gf_NTFSV2_GrpJrEntryTemplate = True

            'Transaction
            'Trx_NotesV2_GrpJrTemplate_Main
            'Trx_NotesV2_GrpJrTemplate_Detail

            'Setup
            'M_NotesV2_Setup_Main

            lstrStoredProcedure = "Finproc_Trx_NotesV2_GrpJrTemplate_RestoreInsert"


            With lDataSet

                If .Tables.Count > 0 Then
                    dtTrxNotesV2GrpJrTemplateMain = .Tables(.Tables.IndexOf("Trx_NotesV2_GrpJrTemplate_Main"))
                    dtTrxNotesV2GrpJrTemplateDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_GrpJrTemplate_Detail"))
                End If

            End With

            'Drop Table if already exists
            lstrSqlDrop = lstrSql
            ' Clears existing staging tables first so the CREATE TABLE statements below can
            ' succeed.
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

            'Create

            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_GrpJrTemplate_Main_Restore(Fin_NotesV2_GrpJrTemplate_Code Fin_Code_Int NULL, " & _
                "Journal_Template_Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, TemplateType Fin_Description NULL, " & _
                "GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, Remarks nvarchar(500) NULL, LoginId Fin_Code_Int NULL)"

            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("Trx_NotesV2_GrpJrTemplate_Main_Restore", dtTrxNotesV2GrpJrTemplateMain) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function

            End If

            'Create
            lstrSqlDrop = "CREATE TABLE Trx_NotesV2_GrpJrTemplate_Detail_Restore(Fin_NotesV2_GrpJrTemplate_Code Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, " & _
                "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " & _
                "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL)"

            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("Trx_NotesV2_GrpJrTemplate_Detail_Restore", dtTrxNotesV2GrpJrTemplateDetail) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function
            End If


            'Extraction for Checking
            Call gf_CreateCommonTblStr("M_Entity_Main", lstrSqlDrop)
            ' Entity is the first lookup table staged here, since no period check is prepared for
            ' templates.
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function
            End If

            'Setup 
            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function

            End If

            Call gf_CreateCommonTblStr("M_Notes_SubTranx", lstrSqlDrop)
            Call gf_ExecuteDataset(lstrSqlDrop)

            If gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) = False Then
                gf_NTFSV2_GrpJrEntryTemplate = False
                Exit Function
            End If

            lSqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@LoginID", SqlDbType.Int)

            lSqlParam1.Value = gCompanyCode
            lSqlParam2.Value = gLoginId

            'Call Stored Procedure
            If dtTrxNotesV2GrpJrTemplateMain.Rows.Count > 0 Then
                ' Runs only when template main rows exist; a return of 0 drops the staging tables
                ' and gives False.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2) = 0 Then

                    lstrSqlDrop = lstrSql
                    ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
                    gf_DropData(ldsDataSet)
                    gf_NTFSV2_GrpJrEntryTemplate = False

                    Exit Function
                End If
            End If


            ' Normal exit cleanup of the staging tables.
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)


        Catch ex As Exception
            ' Reports the error, then cleans up and returns False.
            gclsError.gf_ErrorHandler(ex, False)
            lstrSqlDrop = lstrSql
            ldsDataSet = gf_ExecuteDataset(lstrSqlDrop)
            gf_DropData(ldsDataSet)

            gf_NTFSV2_GrpJrEntryTemplate = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts TB data batches one main row at a time, passing each new code with the row's
    ''' imported Fin_NTFS_TBData_Code to gf_NTFSTBDataBatchDetail. Both main and detail tables are
    ''' loaded into class fields, but only the main table is read here. The first failure or
    ''' exception returns False.
    ''' </summary>
    Private Function gf_NTFSTBDataBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim lstrStoredProcedure As String
        Dim lSqlParam1, lSqlParam2, lSqlParam3, lSqlParam4, lSqlParam5, lSqlParam6 As SqlParameter
        Dim lintCounter As Integer

        Try
            gf_NTFSTBDataBatchMain = True

            lstrStoredProcedure = "Finproc_Trx_NotesV2_TBData_Batch_MainInsert"

            With lDataset

                If .Tables.Count > 0 Then
                    dtTrxNotesV2TBDataBatchMain = .Tables(.Tables.IndexOf("Trx_NotesV2_TBData_Batch_Main"))
                    dtTrxNotesV2TBDataBatchDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_TBData_Batch_Detail"))
                End If

            End With

            lSqlParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSqlParam2 = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            lSqlParam3 = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            lSqlParam4 = New SqlParameter("@LoginId", SqlDbType.Int)
            lSqlParam5 = New SqlParameter("@ExportOption", SqlDbType.Int)
            ' Output parameter that receives the code assigned to each inserted batch; the
            ' parameter objects are reused across rows.
            lSqlParam6 = New SqlParameter("@Fin_NTFS_TBDataReturnCode", SqlDbType.Int)

            With dtTrxNotesV2TBDataBatchMain

                If .Rows.Count > 0 Then
                    For lintCounter = 0 To .Rows.Count - 1
                        With .Rows(lintCounter)
                            lSqlParam1.Value = gCompanyCode
                            lSqlParam2.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            lSqlParam3.Value = IsDBStrNull(.Item("BatchName"))
                            lSqlParam4.Value = gLoginId
                            ' ExportOption goes through IsDBNumberNothing, while directory and
                            ' batch name go through IsDBStrNull before being sent.
                            lSqlParam5.Value = IsDBNumberNothing(.Item("ExportOption"))
                            lSqlParam6.Direction = ParameterDirection.Output

                            ' A return of 0 stops the loop with False. Otherwise the new code in
                            ' the output parameter keys the detail step for this row.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lSqlParam1, lSqlParam2, lSqlParam3, lSqlParam4, lSqlParam5, lSqlParam6) = 0 Then
                                gf_NTFSTBDataBatchMain = False
                                Exit Function
                            Else
                                'Entry: Detail
                                If gf_NTFSTBDataBatchDetail(IsDBStrNull(.Item("Fin_NTFS_TBData_Code")), lSqlParam6.Value) = False Then
                                    gf_NTFSTBDataBatchMain = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Next
                End If
            End With


        Catch ex As Exception
            ' Sets False before reporting, and the error is not rethrown.
            gf_NTFSTBDataBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)

        End Try

    End Function

End Class
