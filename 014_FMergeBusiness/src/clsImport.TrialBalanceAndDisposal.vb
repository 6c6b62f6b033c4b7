' Stages imported trial-balance, group-segment, pre-acquisition, disposal, disposal-detail and
' associate data in SQL Server work tables whose names end in _Restore, then passes them to an
' import-specific stored procedure called with gCompanyCode as @GroupCode. Most of the import
' methods follow the same sequence. Each looks up its own _Restore tables in sys.tables and drops
' them. It then creates and bulk-copies the main work table, and creates and fills shared
' reference tables from class fields such as dtEntity and dtPeriod. It runs the procedure when the
' main table has rows, and finally drops the work tables again. Class fields carry data between
' calls: gf_ImportDisposal loads dtDisposalDetail, which gf_ImportDisposalDetail reads without
' taking a dataset, so the two must run in that order. AdditionalHeader instead sends segment
' header rows one at a time to an insert procedure and uses no work tables.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsType
Imports FMergeBusiness.clsValidate
Imports FMergeBusiness.clsSecurity
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsEncrypt
Imports System.Data.SqlTypes

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Returns True unless a bulk copy fails, the stored procedure returns 0, or an exception is
    ''' raised. The work tables are dropped before returning False in the last two cases. lDataset
    ''' is ByRef but is only read here.
    ''' </summary>
    Private Function gf_ImportTB(ByRef lDataset As DataSet) As Boolean
        ' lDs receives the sys.tables lookups for gf_DropData. lArrStrColName is reused for both
        ' the lookup queries and the table-creation statements.
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String

        Try
            ' The result starts as True and is cleared only on a failure path. A run whose
            ' Trx_TBImport table has no rows therefore still returns True.
            gf_ImportTB = True

            lStoreProcedureName = "Finproc_Trx_TBImport_Restore_Insert"

            ' When lDataset has no tables, dtImportTb keeps the value from an earlier call. When
            ' tables exist but none is named Trx_TBImport, IndexOf returns -1 and Item(-1) throws,
            ' so the Catch drops the work tables and returns False.
            If lDataset.Tables.Count > 0 Then
                dtImportTb = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_TBImport"))
            End If

            ' Finds which of this method's five work tables already exist, for example ones left
            ' by an earlier run that returned early. They are removed before being created again,
            ' because CREATE TABLE on an existing name would throw.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'Trx_Journal_Main_Restore', " & _
                             "               'M_COA_LevelFour_Restore')"


            lDs = gf_ExecuteDataset(lArrStrColName)
            ' gf_DropData receives only the sys.tables rows that were found. On a first run this
            ' set can be empty.
            gf_DropData(lDs)

            ' gf_CreateCommonTblStr is given the base table name and lArrStrColName, and the next
            ' line runs whatever lArrStrColName then holds. The bulk copy below expects
            ' Trx_TBImport_Restore to exist by that point.
            Call gf_CreateCommonTblStr("Trx_TBImport", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)

            'Control table Insertion
            If Not gf_BulkCopy("Trx_TBImport_Restore", dtImportTb) Then
                ' Returning here skips the drop at the end of the Try. The work tables made so far
                ' remain until the sys.tables lookup at the start of a later import finds and
                ' drops them.
                gf_ImportTB = False
                Return gf_ImportTB
            End If
            ' dtEntity, dtPeriod, dtJournal and dtCOALevelFour are not assigned in this file.
            ' Whatever they hold at call time is what gets staged, so they must be loaded before
            ' this method runs.
            Call gf_CreateCommonTblStr("M_Entity_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Map table Insertion
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_ImportTB = False
                Return gf_ImportTB
            End If

            Call gf_CreateCommonTblStr("M_Period", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_ImportTB = False
                Return gf_ImportTB
            End If

            Call gf_CreateCommonTblStr("Trx_Journal_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Journal table Insertion
            If Not gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) Then
                gf_ImportTB = False
                Return gf_ImportTB
            End If

            Call gf_CreateCommonTblStr("M_COA_LevelFour", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)

            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_ImportTB = False
                Return gf_ImportTB
            End If

            ' The procedure receives only @GroupCode, taken from gCompanyCode. It is called only
            ' after all five work tables have been filled.
            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' With zero trial-balance rows the procedure is skipped, the tables are dropped below
            ' and True is returned. A result of 0 from gf_ExecuteStoredProcedure counts as
            ' failure: the work tables are dropped here and False is returned.
            If dtImportTb.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'Trx_Journal_Main_Restore', " & _
                                     "               'M_COA_LevelFour_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If

            ' Normal exit: drop all five work tables so their names are free for the next import.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'Trx_Journal_Main_Restore', " & _
                            "               'M_COA_LevelFour_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

        Catch ex As Exception
            ' The Catch repeats the lookup and drop. If this query itself throws, that exception
            ' leaves the method before gf_ErrorHandler is reached.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'Trx_Journal_Main_Restore', " & _
                             "               'M_COA_LevelFour_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            gf_ImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Same staging flow as gf_ImportTB, but with a group-segment work table whose layout is
    ''' written out inline, and with M_Industries in place of the journal and account tables. Only
    ''' dtTBImportGroupSegment is read from lDataset. dtImportTb is staged as it stands, so it holds
    ''' trial-balance rows only if gf_ImportTB or other code has set it first.
    ''' </summary>
    Private Function gf_ImportTBGroupSegment(ByRef lDataset As DataSet) As Boolean
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String

        Try
            gf_ImportTBGroupSegment = True

            lStoreProcedureName = "Finproc_Trx_TBImport_GroupSegment_Restore_Insert"


            ' The lookup text is built before the dataset is read. Nothing runs it until after the
            ' assignment below, so the order has no effect.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_GroupSegment_Restore', 'Trx_TBImport_Restore', 'M_Entity_Main_Restore', " & _
                                 "               'M_Period_Restore', 'M_Industries_Restore')"

            If lDataset.Tables.Count > 0 Then
                dtTBImportGroupSegment = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_TBImport_GroupSegment"))
            End If

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            ' Fin_Code_Int, Fin_Value, Fin_Description and similar types are user-defined types
            ' that must exist in the target database. Otherwise CREATE TABLE throws and the Catch
            ' returns False.
            lArrStrColName = "CREATE TABLE Trx_TBImport_GroupSegment_Restore(" & _
                                 "Fin_TBImport_Trx_Code Fin_Code_Int NULL, " & _
                                 "Debit Fin_Value NULL, " & _
                                 "Credit Fin_Value NULL, " & _
                                 "SegmentType Fin_Description NULL, " & _
                                 "Fin_SegmentCode Fin_Code_Int NULL, " & _
                                 "Fin_UpdateTimeStamp TimeStamp NULL" & _
                                 ")"

            ' This table is created from the literal statement above rather than through
            ' gf_CreateCommonTblStr. Any change to its columns has to be made in that statement.
            Call gf_ExecuteDataset(lArrStrColName)

            If Not gf_BulkCopy("Trx_TBImport_GroupSegment_Restore", dtTBImportGroupSegment) Then
                gf_ImportTBGroupSegment = False
                Return gf_ImportTBGroupSegment
            End If

            ' dtImportTb is bulk-copied here even though this method never reads Trx_TBImport from
            ' lDataset.
            Call gf_CreateCommonTblStr("Trx_TBImport", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("Trx_TBImport_Restore", dtImportTb) Then
                gf_ImportTBGroupSegment = False
                Return gf_ImportTBGroupSegment
            End If
            Call gf_CreateCommonTblStr("M_Entity_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_ImportTBGroupSegment = False
                Return gf_ImportTBGroupSegment
            End If
            Call gf_CreateCommonTblStr("M_Period", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_ImportTBGroupSegment = False
                Return gf_ImportTBGroupSegment
            End If

            ' M_Industries_Restore is filled from dtIndustries, which, like the other reference
            ' fields, is set outside this file.
            Call gf_CreateCommonTblStr("M_Industries", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                gf_ImportTBGroupSegment = False
                Return gf_ImportTBGroupSegment
            End If

            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' Example: 12 group-segment rows and a procedure result of 0 give False after the
            ' drop. 0 rows skip the call and give True.
            If dtTBImportGroupSegment.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_GroupSegment_Restore', 'Trx_TBImport_Restore', 'M_Entity_Main_Restore', " & _
                                         "               'M_Period_Restore', 'M_Industries_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If


            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_GroupSegment_Restore', 'Trx_TBImport_Restore', 'M_Entity_Main_Restore', " & _
                                 "               'M_Period_Restore', 'M_Industries_Restore')"


            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)


        Catch ex As Exception
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_GroupSegment_Restore', 'Trx_TBImport_Restore', 'M_Entity_Main_Restore', " & _
                                 "               'M_Period_Restore', 'M_Industries_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            gf_ImportTBGroupSegment = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Public, unlike the other staging methods in this file. It stages pre-acquisition rows with
    ''' entity, period, account and investing-company tables, then runs the pre-acquisition restore
    ''' procedure with the same True/False rules as gf_ImportTB.
    ''' </summary>
    Public Function gf_ImportPreAcquaciation(ByRef lDataset As DataSet) As Boolean
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String

        Try
            gf_ImportPreAcquaciation = True

            lStoreProcedureName = "Finproc_Trx_PreAcq_TBImport_Restore_Insert"

            ' If lDataset has no tables, dtPreAcq keeps its earlier contents, and those rows are
            ' staged and processed again.
            With lDataset
                If .Tables.Count > 0 Then
                    dtPreAcq = .Tables.Item(.Tables.IndexOf("Trx_PreAcq_TBImport"))
                End If
            End With

            ' Five work tables make up this import's set. Every drop list in this method names the
            ' same five, so none is left behind on a normal or Catch exit.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_PreAcq_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            ' Pre-acquisition work-table layout, including the forex import columns and
            ' Fin_Save_COA_Code. gf_BulkCopy loads dtPreAcq into it, so a change to the imported
            ' table's columns has to be matched here.
            lArrStrColName = "CREATE TABLE Trx_PreAcq_TBImport_Restore(" & _
                             "Fin_PreAcq_TBImport_Code Fin_Code_Int NULL, " & _
                             "GroupCode Fin_Code_Int NULL, " & _
                             "SubGroupCode Fin_Code_Int NULL, " & _
                             "EntityCode Fin_Code_Int NULL, " & _
                             "Fin_Period_Code Fin_Code_Int NULL, " & _
                             "Trx_Date datetime NULL, " & _
                             "PreAcqType Fin_Code_NvarChar NULL, " & _
                             "AccSource Fin_Description NULL, " & _
                             "Debit Fin_Value NULL, " & _
                             "Credit Fin_Value NULL, " & _
                             "EntityHistoryCode Fin_Code_Int NULL, " & _
                             "Forex_ImportRate Fin_Currency NULL, " & _
                             "Forex_ImportDebit Fin_Value NULL, " & _
                             "Forex_ImportCredit Fin_Value NULL, " & _
                             "Fin_UpdateTimeStamp timestamp NULL, " & _
                             "AccSourceSaveDesc Fin_Description NULL, " & _
                             "Fin_Save_COA_Code Fin_Code_Int NULL" & _
                             ")"

            Call gf_ExecuteDataset(lArrStrColName)

            '---> insert all data to temptable
            If Not gf_BulkCopy("Trx_PreAcq_TBImport_Restore", dtPreAcq) Then
                gf_ImportPreAcquaciation = False
                Return gf_ImportPreAcquaciation
            End If

            ' M_Entity_Main_Restore, M_Period_Restore and M_COA_LevelFour_Restore are also created
            ' by other imports in this file. That shared use is why each method drops them on
            ' entry before recreating them.
            Call gf_CreateCommonTblStr("M_Entity_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_ImportPreAcquaciation = False
                Return gf_ImportPreAcquaciation
            End If
            Call gf_CreateCommonTblStr("M_Period", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_ImportPreAcquaciation = False
                Return gf_ImportPreAcquaciation
            End If

            Call gf_CreateCommonTblStr("M_COA_LevelFour", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_ImportPreAcquaciation = False
                Return gf_ImportPreAcquaciation
            End If

            ' Trx_Investing_Company_Restore is filled from dtEntityInvest, which is not assigned
            ' in this file.
            Call gf_CreateCommonTblStr("Trx_Investing_Company", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("Trx_Investing_Company_Restore", dtEntityInvest) Then
                gf_ImportPreAcquaciation = False
                Return gf_ImportPreAcquaciation
            End If

            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' Only the row count of dtPreAcq decides whether the procedure runs. Reference tables
            ' with rows never trigger it on their own.
            If dtPreAcq.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_PreAcq_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                                     "               'Trx_Investing_Company_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If

            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_PreAcq_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

        Catch ex As Exception
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_PreAcq_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            gf_ImportPreAcquaciation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads both the disposal and disposal-detail tables from lDataSet but stages only the
    ''' disposal rows. The detail rows stay in dtDisposalDetail for gf_ImportDisposalDetail. Besides
    ''' the pre-acquisition reference set, it also stages the journal table, six work tables in all.
    ''' </summary>
    Private Function gf_ImportDisposal(ByRef lDataSet As DataSet) As Boolean
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String


        Try
            gf_ImportDisposal = True
            lStoreProcedureName = "Finproc_Trx_Disposal_TBImport_Restore_Insert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtDisposal = .Tables.Item(.Tables.IndexOf("Trx_Disposal_TBImport"))
                    ' Loading the details here is what lets gf_ImportDisposalDetail run without a
                    ' dataset argument. If this lookup throws, dtDisposal has already been
                    ' replaced while dtDisposalDetail keeps its older value, and the method
                    ' returns False.
                    dtDisposalDetail = .Tables.Item(.Tables.IndexOf("Trx_Disposal_TBImport_Details"))
                End If
            End With

            ' The six names here match the six tables created below, and every drop list in this
            ' method repeats them.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore', 'Trx_Journal_Main_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            ' Disposal layout adds Fin_JournalCode and Fin_ForexReserve. Its forex columns come
            ' after the timestamp, whereas in the pre-acquisition table they come before it.
            lArrStrColName = "CREATE TABLE Trx_Disposal_TBImport_Restore(" & _
                             "Fin_Disposal_TBImport_Code Fin_Code_Int NULL, " & _
                             "GroupCode Fin_Code_Int NULL, " & _
                             "SubGroupCode Fin_Code_Int NULL, " & _
                             "EntityCode Fin_Code_Int NULL, " & _
                             "Fin_Period_Code Fin_Code_Int NULL, " & _
                             "Trx_Date datetime NULL, " & _
                             "DisposalType Fin_Code_NvarChar NULL, " & _
                             "AccSource Fin_Description NULL, " & _
                             "Debit Fin_Value NULL, " & _
                             "Credit Fin_Value NULL, " & _
                             "EntityHistoryCode Fin_Code_Int NULL, " & _
                             "Fin_JournalCode Fin_Code_Int NULL, " & _
                             "Fin_UpdateTimeStamp timestamp NULL, " & _
                             "Forex_ImportRate Fin_Currency NULL, " & _
                             "Forex_ImportDebit Fin_Value NULL, " & _
                             "Forex_ImportCredit Fin_Value NULL, " & _
                             "Fin_ForexReserve Fin_Code_Int NULL, " & _
                             "AccSourceSaveDesc Fin_Description NULL, " & _
                             "Fin_Save_COA_Code Fin_Code_Int NULL" & _
                             ")"

            Call gf_ExecuteDataset(lArrStrColName)

            If Not gf_BulkCopy("Trx_Disposal_TBImport_Restore", dtDisposal) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If
            Call gf_CreateCommonTblStr("M_Period", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If

            Call gf_CreateCommonTblStr("M_COA_LevelFour", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If


            ' The journal table is the one addition over the pre-acquisition reference set. It is
            ' created before Trx_Investing_Company_Restore, but both are filled before the
            ' procedure runs.
            Call gf_CreateCommonTblStr("Trx_Journal_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Journal table Insertion
            If Not gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If

            Call gf_CreateCommonTblStr("Trx_Investing_Company", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("Trx_Investing_Company_Restore", dtEntityInvest) Then
                gf_ImportDisposal = False
                Return gf_ImportDisposal
            End If

            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' Example: disposal rows present and a procedure result of 0 give False after dropping
            ' all six tables. No disposal rows means no call and True.
            If dtDisposal.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                                     "               'Trx_Investing_Company_Restore', 'Trx_Journal_Main_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If

            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore', 'Trx_Journal_Main_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

        Catch ex As Exception
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore', 'Trx_Journal_Main_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            gf_ImportDisposal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Takes no dataset and stages dtDisposalDetail as left by gf_ImportDisposal, together with
    ''' journal, account and industry tables, then runs the disposal-details procedure. Called
    ''' before gf_ImportDisposal, it stages whatever dtDisposalDetail held from an earlier run, or
    ''' Nothing if it was never set.
    ''' </summary>
    Private Function gf_ImportDisposalDetail() As Boolean
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String

        Try
            gf_ImportDisposalDetail = True

            lStoreProcedureName = "Finproc_Trx_Disposal_TBImport_DetailsRestoreInsert"

            ' Four work tables belong to this method. M_Entity_Main_Restore and M_Period_Restore
            ' are neither created nor dropped here.
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore', " & _
                             "               'Trx_Journal_Main_Restore')"


            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            ' Detail layout with Fin_JournalCode and Fin_COA_Code, per-line forex values, and
            ' industry and customer codes.
            lArrStrColName = "CREATE TABLE Trx_Disposal_TBImport_Details_Restore(" & _
                             "Fin_JournalCode Fin_Code_Int NULL, " & _
                             "Fin_COA_Code Fin_Code_Int NULL, " & _
                             "Debit Fin_Value NULL, " & _
                             "Credit Fin_Value NULL, " & _
                             "Forex_Rate Fin_Currency NULL, " & _
                             "Forex_Debit Fin_Value NULL, " & _
                             "Forex_Credit Fin_Value NULL, " & _
                             "Fin_IndustriesCode Fin_Code_Int NULL, " & _
                             "Fin_Customer_Location Fin_Code_Int NULL, " & _
                             "Fin_Customer_Assets Fin_Code_Int NULL, " & _
                             "Fin_UpdateTimeStamp TimeStamp NULL" & _
                             ")"

            Call gf_ExecuteDataset(lArrStrColName)
            ' The detail rows are copied before the reference tables are created. The procedure
            ' runs only after all four are in place.
            If Not gf_BulkCopy("Trx_Disposal_TBImport_Details_Restore", dtDisposalDetail) Then
                gf_ImportDisposalDetail = False
                Return gf_ImportDisposalDetail
            End If

            Call gf_CreateCommonTblStr("Trx_Journal_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Journal table Insertion
            If Not gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) Then
                gf_ImportDisposalDetail = False
                Return gf_ImportDisposalDetail
            End If

            Call gf_CreateCommonTblStr("M_COA_LevelFour", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_ImportDisposalDetail = False
                Return gf_ImportDisposalDetail
            End If

            Call gf_CreateCommonTblStr("M_Industries", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                gf_ImportDisposalDetail = False
                Return gf_ImportDisposalDetail
            End If

            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' The detail procedure depends on the rows in dtDisposalDetail, not dtDisposal.
            ' Disposals without detail lines skip it and return True.
            If dtDisposalDetail.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore', " & _
                                     "               'Trx_Journal_Main_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If

            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore', " & _
                             "               'Trx_Journal_Main_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)


        Catch ex As Exception
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Disposal_TBImport_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore', " & _
                             "               'Trx_Journal_Main_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            gf_ImportDisposalDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Staging tables left by an earlier run are dropped first, so CREATE TABLE does not fail on a
    ''' table that already exists. If CREATE TABLE still throws, the Catch drops the tables and
    ''' returns False.
    ''' </summary>
    Private Function pf_Associate(ByRef lDataSet As DataSet) As Boolean
        Dim lDs As New DataSet
        Dim lArrStrColName As String
        Dim lParams As SqlClient.SqlParameter
        Dim lStoreProcedureName As String


        Try
            ' Stages associate rows with entity, period, account and investing-company tables and
            ' runs the associate restore procedure. It follows the same True/False rules as the
            ' other staging methods.
            pf_Associate = True
            lStoreProcedureName = "Finproc_Trx_Associate_TBImport_Restore_Insert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtAssociate = .Tables.Item(.Tables.IndexOf("Trx_Associate_TBImport"))
                End If
            End With

            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Associate_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            ' Associate layout has no SubGroupCode. It uses Forex_Rate, Forex_Debit, Forex_Credit,
            ' AccSourceDesc and Fin_Effect_COA_Code, unlike the pre-acquisition and disposal
            ' tables.
            lArrStrColName = "CREATE TABLE Trx_Associate_TBImport_Restore(Fin_Ass_TBImport_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, " & _
                             "Trx_Date DATETIME NULL, AssociateType Fin_Code_NvarChar NULL, AccSource Fin_Description NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, " & _
                             "EntityHistoryCode Fin_Code_Int NULL, Fin_UpdateTimeStamp TIMESTAMP NULL, AccSourceDesc Fin_Description NULL, Fin_Effect_COA_Code Fin_Code_Int NULL)"

            Call gf_ExecuteDataset(lArrStrColName)

            If Not gf_BulkCopy("Trx_Associate_TBImport_Restore", dtAssociate) Then
                pf_Associate = False
                Return pf_Associate
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_Associate = False
                Return pf_Associate
            End If
            Call gf_CreateCommonTblStr("M_Period", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                pf_Associate = False
                Return pf_Associate
            End If

            Call gf_CreateCommonTblStr("M_COA_LevelFour", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Control table Insertion
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_Associate = False
                Return pf_Associate
            End If

            Call gf_CreateCommonTblStr("Trx_Investing_Company", lArrStrColName)
            Call gf_ExecuteDataset(lArrStrColName)
            'Mapping table Insertion
            If Not gf_BulkCopy("Trx_Investing_Company_Restore", dtEntityInvest) Then
                pf_Associate = False
                Return pf_Associate
            End If

            lParams = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParams.Value = gCompanyCode

            ' Only dtAssociate rows trigger the procedure. On a 0 result all five work tables are
            ' dropped and False is returned.
            If dtAssociate.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                             lStoreProcedureName, New SqlClient.SqlParameter() {lParams}) = 0 Then

                    lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Associate_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                                     "               'Trx_Investing_Company_Restore')"

                    lDs = gf_ExecuteDataset(lArrStrColName)
                    gf_DropData(lDs)
                    Return False
                End If
            End If

            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Associate_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

        Catch ex As Exception
            lArrStrColName = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Associate_TBImport_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore', " & _
                             "               'Trx_Investing_Company_Restore')"

            lDs = gf_ExecuteDataset(lArrStrColName)
            gf_DropData(lDs)

            pf_Associate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts segment-info header rows directly through Finproc_M_SegmentInfo_HeaderInsert, one
    ''' call per row, with no work tables to create or drop.
    ''' </summary>
    Private Function AdditionalHeader(ByRef lDataSet As DataSet) As Boolean
        Dim lParams As SqlClient.SqlParameter
        Dim lParamHeaderCode As SqlClient.SqlParameter
        Dim lParamGroupCode As SqlClient.SqlParameter
        Dim lParamDescription As SqlClient.SqlParameter
        Dim lParamLoginId As SqlClient.SqlParameter
        Dim lStrStoreProcedure As String

        Try
            AdditionalHeader = True
            lStrStoreProcedure = "Finproc_M_SegmentInfo_HeaderInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtSegmentInfoHeader = .Tables.Item(.Tables.IndexOf("M_SegmentInfo_Header"))
                End If
            End With

            ' The five parameter objects are created once and reused for every row. Only their
            ' values change per iteration.
            lParams = New SqlClient.SqlParameter("@FinSegmentInfoHeaderCode", SqlDbType.Int)
            lParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParamHeaderCode = New SqlClient.SqlParameter("@HeaderCode", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParamLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            ' If lDataSet had no tables and dtSegmentInfoHeader was never set, reading Rows throws
            ' and the Catch returns False. With zero rows no call is made and True is returned.
            With dtSegmentInfoHeader
                If .Rows.Count > 0 Then
                    For lRow As Integer = 0 To .Rows.Count - 1
                        ' @FinSegmentInfoHeaderCode is sent as 0 for every row, and @GroupCode
                        ' comes from gCompanyCode rather than from the row. The other three values
                        ' come from the row, passed through IsDBStrNull or IsDBNumberNothing.
                        lParams.Value = 0
                        lParamGroupCode.Value = gCompanyCode
                        lParamHeaderCode.Value = IsDBStrNull(.Rows(lRow)("HeaderCode"))
                        lParamDescription.Value = IsDBStrNull(.Rows(lRow)("Description"))
                        lParamLoginId.Value = IsDBNumberNothing(.Rows(lRow)("LoginId"))

                        ' The loop stops at the first call that returns 0. Example: with 3 rows
                        ' and a 0 result on row 2, row 1 has already been sent, row 3 is never
                        ' sent, and the method returns False.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                     lStrStoreProcedure, New SqlClient.SqlParameter() {lParams, lParamGroupCode, lParamHeaderCode, _
                                                                                                      lParamDescription, lParamLoginId}) = 0 Then
                            AdditionalHeader = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Rows sent before the exception stay as they are. This handler only sets False and
            ' passes the exception to gf_ErrorHandler.
            AdditionalHeader = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
