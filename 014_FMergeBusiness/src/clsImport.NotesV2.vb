' Restores Notes V2 data from an import DataSet into the database. Each restore method takes its
' own transaction or setup tables from the DataSet and its master tables from class fields,
' bulk-copies them into newly created *_Restore staging tables, and then runs one stored procedure
' with the current company code and login ID. The order is the same every time: drop the staging
' tables found through sys.tables, create and fill each one, call the procedure, then drop them
' again, returning False at the first failed step. gf_NTFSImportExportBatchDetail instead inserts
' batch detail rows one by one under a new batch code. gf_NotesV2JournalRule sets the journal
' setup field that gf_NTFSV2_JournalEntry copies, so journal rules reach the entry restore only if
' that method ran first.
Imports FMergeControl.clsExtended
Imports FMergeControl.clsDate

Imports System.Data.SqlClient
Imports FMergeSecurity

Partial Public Class clsImport
    Inherits clsData

#Region "Declare Member Variables"
#End Region

    ''' <summary>
    ''' Copies the batch detail rows filed under sFinNTFSImportBatchCode into the database under
    ''' sFinNTFSImportBatchReturnCode, so the caller passes the code used in the DataTable and the
    ''' code the new batch received. Returns True when no row matches. Returns False on the first
    ''' insert that reports 0, or on any exception; rows inserted before the failure are not rolled
    ''' back here.
    ''' </summary>
    Private Function gf_NTFSImportExportBatchDetail(ByRef sFinNTFSImportBatchCode As String, ByRef sFinNTFSImportBatchReturnCode As String) As Boolean
        Try
            gf_NTFSImportExportBatchDetail = True

            Dim sSQL As String
            Dim dr() As DataRow

            sSQL = "Finproc_Trx_NotesV2_Tranx_Batch_DetailInsert"

            ' The three parameter objects are built once and reused for every row; only their
            ' Value is reset each pass, so each call sends the current row's values.
            Dim pNotesV2TranxBatchDetailNTFSImportBatch As New SqlParameter("@Fin_NTFS_ImportBatch_Code", SqlDbType.Int)
            Dim pNotesV2TranxBatchDetailEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pNotesV2TranxBatchDetailFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The batch code is placed in quotes inside the filter expression; for code 12 the
            ' filter reads Fin_NTFS_ImportBatch_Code = '12'.
            dr = dtTrxNotesV2TranxBatchDetail.Select("Fin_NTFS_ImportBatch_Code = '" & sFinNTFSImportBatchCode & "'")

            If dr.Length > 0 Then

                For iIndex As Integer = 0 To dr.Length - 1

                    pNotesV2TranxBatchDetailNTFSImportBatch.Value = sFinNTFSImportBatchReturnCode
                    ' The row's EntityCode passes through IsDBNumberNothing and then
                    ' pf_EntityCodeTrans, so the value sent is the translated code, not the one
                    ' stored in the imported row.
                    pNotesV2TranxBatchDetailEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing(dr(iIndex).Item("EntityCode")))
                    pNotesV2TranxBatchDetailFileName.Value = IsDBStrNull(dr(iIndex).Item("FileName"))

                    ' A return value of 0 from gf_ExecuteStoredProcedure counts as a failed insert
                    ' and ends the loop at once.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                sSQL, pNotesV2TranxBatchDetailNTFSImportBatch, _
                                                pNotesV2TranxBatchDetailEntityCode, pNotesV2TranxBatchDetailFileName) = 0 Then
                        gf_NTFSImportExportBatchDetail = False
                        Exit Function
                    End If
                Next

            End If

        Catch ex As Exception
            gf_NTFSImportExportBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    ''' <summary>
    ''' Stages imported Notes V2 values and their comment details, together with the entity, notes
    ''' setup, subcategory, subtransaction and period tables, then calls
    ''' Finproc_Trx_NotesV2_Import_RestoreInsert. Only the two Trx tables come from ldataset; the
    ''' other five are read from class fields, which must already be loaded before this call.
    ''' </summary>
    Private Function gf_NotesV2Import(ByRef ldataset As DataSet) As Boolean
        Dim ldCompleteCommand As String
        Dim ldataset1 As DataSet

        ' Names exactly the seven staging tables created below, so running this query before and
        ' after the restore covers all of them. Any new staging table needs its name added here
        ' too.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_NotesV2_Import_Restore', 'Trx_NotesV2_Import_Detail_Restore', 'M_Entity_Main_Restore',                'M_NotesV2_Setup_Main_Restore', 'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore',                'M_Period_Restore')"

        Try
            gf_NotesV2Import = True

            Dim sSQLProcedure As String

            sSQLProcedure = "Finproc_Trx_NotesV2_Import_RestoreInsert"

            ' If the DataSet has no tables, both fields keep whatever they held before. If the
            ' DataSet has tables but not these names, IndexOf gives -1, the Tables indexer throws,
            ' and the Catch block returns False.
            With ldataset
                If .Tables.Count > 0 Then
                    dtTrxNotesV2Import = .Tables(.Tables.IndexOf("Trx_NotesV2_Import"))
                    drTrxNotesV2ImportDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_Import_Detail"))
                End If
            End With

            ldCompleteCommand = sSQL

            ' Finds leftover staging tables and passes them to gf_DropData before anything is
            ' created. SQL Server's CREATE TABLE fails when the table already exists, for example
            ' after an aborted run.
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            ' All columns use the database's Fin_ user-defined types and allow NULL.
            ldCompleteCommand = "CREATE TABLE Trx_NotesV2_Import_Restore(GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, ImportValue Fin_Value NULL, Forex_ImportRate Fin_Currency NULL, Forex_ImportValue Fin_Value NULL, Type Fin_Description NULL, CashFlowForex Fin_Value NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(ldCompleteCommand)

            ' A failed bulk copy returns False at once. The staging tables created so far are not
            ' dropped on this path; the drop step at the start of the next run clears them.
            If Not Me.gf_BulkCopy("Trx_NotesV2_Import_Restore", dtTrxNotesV2Import) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            ldCompleteCommand = "CREATE TABLE Trx_NotesV2_Import_Detail_Restore(GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, CommentOne NVARCHAR(1000) NULL, CommentTwo NVARCHAR(1000) NULL, LoginId Fin_Code_Int NULL)"
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("Trx_NotesV2_Import_Detail_Restore", drTrxNotesV2ImportDetail) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            ' gf_CreateCommonTblStr fills ldCompleteCommand through its second argument with the
            ' statement run next. The bulk copy after it targets the matching *_Restore name.
            gf_CreateCommonTblStr("M_Entity_Main", ldCompleteCommand)
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", ldCompleteCommand)
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubCategory", ldCompleteCommand)
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubTranx", ldCompleteCommand)
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", ldCompleteCommand)
            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_NotesV2Import = False
                Exit Function
            End If

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            ' These two values are the procedure's only parameters; the rows to apply are the ones
            ' staged above.
            pGroupCode.Value = gCompanyCode
            pLoginID.Value = gLoginId

            ' AndAlso skips the procedure when the import table is empty, so zero imported rows
            ' ends with True and nothing applied. A procedure result of 0 drops the staging tables
            ' and returns False.
            If dtTrxNotesV2Import.Rows.Count > 0 AndAlso
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLProcedure, pGroupCode, pLoginID) = 0 Then
                ldCompleteCommand = sSQL
                ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
                gf_DropData(ldataset1)
                gf_NotesV2Import = False
                Exit Function
            End If

            ' On the success path the staging tables are dropped again, so none remain after a
            ' completed restore.
            ldCompleteCommand = sSQL
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

        Catch ex As Exception
            ' Logs without rethrowing, then runs the same cleanup as the other exits. An exception
            ' raised by this cleanup query is not caught and reaches the caller.
            gclsError.gf_ErrorHandler(ex, False)
            ldCompleteCommand = sSQL
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)
            gf_NotesV2Import = False
        End Try
    End Function


    ''' <summary>
    ''' Stages the journal rule setup, main and detail, with the notes setup, M_COA_LevelFour,
    ''' subcategory and subtransaction tables, then calls
    ''' Finproc_M_NotesV2_Journal_Setup_RestoreInsert. It also replaces dtMNotesV2JournalSetupMain,
    ''' the field that gf_NTFSV2_JournalEntry copies later.
    ''' </summary>
    Private Function gf_NotesV2JournalRule(ByRef lDataSet As DataSet) As Boolean
        Dim ldCompleteCommand As String
        Dim ldataset1 As DataSet

        ' Lists the six staging tables created below. The setup, subcategory and subtransaction
        ' staging names are shared with the other restore methods, so each method drops and
        ' rebuilds them instead of reusing another method's copy.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_NotesV2_Journal_Setup_Main_Restore', 'M_NotesV2_Journal_Setup_Detail_Restore',                'M_NotesV2_Setup_Main_Restore', 'M_COA_LevelFour_Restore', 'M_Notes_SubCategory_Restore',                'M_Notes_SubTranx_Restore')"

        Try
            gf_NotesV2JournalRule = True

            Dim sSQLProcedure As String

            sSQLProcedure = "Finproc_M_NotesV2_Journal_Setup_RestoreInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtMNotesV2JournalSetupMain = .Tables(.Tables.IndexOf("M_NotesV2_Journal_Setup_Main"))
                    dtMNotesV2JournalSetupDetail = .Tables(.Tables.IndexOf("M_NotesV2_Journal_Setup_Detail"))
                End If
            End With

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            gf_CreateCommonTblStr("M_NotesV2_Journal_Setup_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Journal_Setup_Main_Restore", dtMNotesV2JournalSetupMain) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            ' Detail rows point back to their rule through Fin_Notes_MJournalCode.
            ldCompleteCommand = "CREATE TABLE M_NotesV2_Journal_Setup_Detail_Restore(Fin_Notes_MJournalCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, Fin_Notes_SubTranx_Code Fin_Code_Int NULL)"

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Journal_Setup_Detail_Restore", dtMNotesV2JournalSetupDetail) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubCategory", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubTranx", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_NotesV2JournalRule = False
                Exit Function
            End If

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            pGroupCode.Value = gCompanyCode
            pLoginID.Value = gLoginId

            ' The procedure runs only when at least one journal rule main row was imported. Input
            ' with only detail rows is staged, dropped, and ends with True.
            If dtMNotesV2JournalSetupMain.Rows.Count > 0 AndAlso
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLProcedure, pGroupCode, pLoginID) = 0 Then
                ldCompleteCommand = sSQL

                ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
                gf_DropData(ldataset1)

                gf_NotesV2JournalRule = False
                Exit Function
            End If

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

        Catch ex As Exception
            ' Same cleanup as the success path, after logging. A failure inside the cleanup itself
            ' propagates to the caller.
            gclsError.gf_ErrorHandler(ex, False)

            ldCompleteCommand = sSQL
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            gf_NotesV2JournalRule = False
        End Try
    End Function


    ''' <summary>
    ''' Stages journal entries, main and detail, with the period, entity, journal rule,
    ''' M_COA_LevelFour, subcategory and subtransaction tables, then calls
    ''' Finproc_Trx_NotesV2_Journal_RestoreInsert. Only the two journal tables come from lDataSet;
    ''' the rest are class fields loaded beforehand.
    ''' </summary>
    Private Function gf_NTFSV2_JournalEntry(ByRef lDataSet As DataSet) As Boolean
        Dim ldCompleteCommand As String
        Dim ldataset1 As DataSet

        ' Eight names, matching the eight staging tables created below, so both drop steps clear
        ' everything this method builds.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_NotesV2_JournalMain_Restore', 'Trx_NotesV2_JournalDetail_Restore',                'M_Period_Restore', 'M_Entity_Main_Restore', 'M_NotesV2_Journal_Setup_Main_Restore', 'M_COA_LevelFour_Restore',                'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore')"

        Try
            gf_NTFSV2_JournalEntry = True

            Dim sSQLProcedure As String

            sSQLProcedure = "Finproc_Trx_NotesV2_Journal_RestoreInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtTrxNotesV2JournalMain = .Tables(.Tables.IndexOf("Trx_NotesV2_JournalMain"))
                    dtTrxNotesV2JournalDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_JournalDetail"))
                End If
            End With

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            ldCompleteCommand = "CREATE TABLE Trx_NotesV2_JournalMain_Restore(Fin_NotesV2_JournalCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, JournalType Fin_Description NULL, JournalNo Fin_Code_NvarChar NULL, Remarks NVARCHAR(500) NULL, Fin_Period_Code Fin_Code_Int NULL, LoginId Fin_Code_Int NULL)"

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("Trx_NotesV2_JournalMain_Restore", dtTrxNotesV2JournalMain) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            ' Each detail row carries local Debit/Credit and Forex_ amounts with its Forex_Rate.
            ' It joins its main row through Fin_NotesV2_JournalCode and its rule through
            ' Fin_Notes_MJournalCode.
            ldCompleteCommand = "CREATE TABLE Trx_NotesV2_JournalDetail_Restore(Fin_NotesV2_JournalCode Fin_Code_Int NULL, Fin_Notes_MJournalCode Fin_Code_Int NULL, JournalNo Fin_Code_NvarChar NULL, Fin_COA_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Nature Fin_Code_NvarChar NULL)"

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("Trx_NotesV2_JournalDetail_Restore", dtTrxNotesV2JournalDetail) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            ' dtMNotesV2JournalSetupMain holds whatever gf_NotesV2JournalRule last loaded into it,
            ' not data from lDataSet.
            gf_CreateCommonTblStr("M_NotesV2_Journal_Setup_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Journal_Setup_Main_Restore", dtMNotesV2JournalSetupMain) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubCategory", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubTranx", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            pGroupCode.Value = gCompanyCode
            pLoginID.Value = gLoginId

            ' Gated on journal main rows. With none, the procedure is skipped and the method
            ' returns True after dropping the staging tables.
            If dtTrxNotesV2JournalMain.Rows.Count > 0 AndAlso
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLProcedure, pGroupCode, pLoginID) = 0 Then
                ldCompleteCommand = sSQL

                ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
                gf_DropData(ldataset1)

                gf_NTFSV2_JournalEntry = False
                Exit Function
            End If

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)
        Catch ex As Exception
            ' Logs, then drops the staging tables and returns False; an error in this cleanup is
            ' not caught here.
            gclsError.gf_ErrorHandler(ex, False)

            ldCompleteCommand = sSQL
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            gf_NTFSV2_JournalEntry = False
        End Try
    End Function


    ''' <summary>
    ''' Stages the variance posting setup, main and detail, with the notes setup, subcategory and
    ''' subtransaction tables, then calls Finproc_M_NotesV2_VariancePost_Insert. The main and detail
    ''' tables come from lDataSet; the other three are class fields.
    ''' </summary>
    Private Function gf_NotesV2_VarPost_Setup(ByRef lDataSet As DataSet) As Boolean
        Dim ldCompleteCommand As String
        Dim ldataset1 As DataSet

        ' Five names, one for each staging table created below.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_NotesV2_VariancePost_Main_Restore', 'M_NotesV2_VariancePost_Detail_Restore',                'M_NotesV2_Setup_Main_Restore', 'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore')"

        Try
            gf_NotesV2_VarPost_Setup = True

            Dim sSQLProcedure As String

            sSQLProcedure = "Finproc_M_NotesV2_VariancePost_Insert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtMNotesV2VariancePostMain = .Tables(.Tables.IndexOf("M_NotesV2_VariancePost_Main"))
                    dtMNotesV2VariancePostDetail = .Tables(.Tables.IndexOf("M_NotesV2_VariancePost_Detail"))
                End If
            End With

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            gf_CreateCommonTblStr("M_NotesV2_VariancePost_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_VariancePost_Main_Restore", dtMNotesV2VariancePostMain) Then
                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            ' Each detail row pairs a source subcategory and subtransaction with a target pair,
            ' together with SetupNature and RangeFrom/RangeTo. It links to its main row through
            ' Fin_Notes_MVarianceCode.
            ldCompleteCommand = "CREATE TABLE M_NotesV2_VariancePost_Detail_Restore(Fin_Notes_MVarianceCode Fin_Code_Int NULL, Fin_SourceNotes_SubCategory_Code Fin_Code_Int NULL, Fin_SourceNotes_SubTranx_Code Fin_Code_Int NULL, Fin_TargetNotes_SubCategory_Code Fin_Code_Int NULL, Fin_TargetNotes_SubTranx_Code Fin_Code_Int NULL, SetupNature Fin_Code_NvarChar NULL, RangeFrom Fin_Value NULL, RangeTo Fin_Value NULL)"

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_VariancePost_Detail_Restore", dtMNotesV2VariancePostDetail) Then
                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubCategory", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Notes_SubTranx", ldCompleteCommand)

            gf_ExecuteDataset(ldCompleteCommand)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            pGroupCode.Value = gCompanyCode
            pLoginID.Value = gLoginId

            ' Only imported main rows trigger the procedure. Detail rows without a main row are
            ' staged and then dropped without being applied.
            If dtMNotesV2VariancePostMain.Rows.Count > 0 AndAlso
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLProcedure, pGroupCode, pLoginID) = 0 Then
                ldCompleteCommand = sSQL

                ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
                gf_DropData(ldataset1)

                gf_NotesV2_VarPost_Setup = False
                Exit Function
            End If

            ldCompleteCommand = sSQL

            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

        Catch ex As Exception
            ' Logs without rethrowing, then clears the staging tables and reports failure.
            gclsError.gf_ErrorHandler(ex, False)

            ldCompleteCommand = sSQL
            ldataset1 = gf_ExecuteDataset(ldCompleteCommand)
            gf_DropData(ldataset1)

            gf_NotesV2_VarPost_Setup = False
        End Try
    End Function
End Class
