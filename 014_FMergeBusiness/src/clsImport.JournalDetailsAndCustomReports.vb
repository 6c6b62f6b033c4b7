' Restores journal details, journal auto-reversals, journal extras, journal reminders and custom
' reports into the database from DataTables held by clsImport. The three bulk journal methods
' share one pattern: they look up leftover *_Restore staging tables in sys.tables and pass the
' result to gf_DropData, create or rebuild the staging tables, bulk-copy the in-memory rows into
' them, then make one stored procedure call with the group code taken from gCompanyCode. Reminders
' and custom reports skip staging and call an insert procedure once per row. CustomizeReport must
' run before the other three custom report methods, because it sets the dtCustomReport* fields
' they read. Every method returns True on success and False on a failed step, and exceptions go to
' gclsError.gf_ErrorHandler.
Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib


Partial Public Class clsImport
    Inherits clsData


    ''' <summary>
    ''' Stages journal detail rows and the chart-of-accounts and industry master rows they refer to,
    ''' then runs Finproc_Trx_Journal_DetailsRestoreInsert once for all of them. It returns False
    ''' when a bulk copy fails, when the procedure returns 0, or when an exception occurs.
    ''' </summary>
    Private Function JournalDetail() As Boolean
        Dim ldblExecute As Boolean
        Dim lDataset As DataSet = New DataSet
        Dim lstrSQL As String
        Dim lsqlParameter As SqlClient.SqlParameter
        Dim lstrStoredProcedure As String
        Try
            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Journal_DetailsRestoreInsert"

            ' Finds whichever of the three staging tables already exist and hands them to
            ' gf_DropData. This must happen before the CREATE TABLE below, which SQL Server
            ' rejects if a table of that name already exists.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Details_Restore', " & _
                         "'M_COA_LevelFour_Restore', " & _
                         "'M_Industries_Restore')"

            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)

            ' Every column allows NULL, so a DataTable with missing values still bulk-copies. The
            ' column types are the database's own user-defined types, which must exist in the
            ' target database.
            lstrSQL = "CREATE TABLE Trx_Journal_Details_Restore(" & _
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
                          "Fin_UpdateTimeStamp TimeStamp NULL)"

            gf_ExecuteDataset(lstrSQL)

            ' Start with Master Data ===============================================================================================================================================
            If gf_BulkCopy("Trx_Journal_Details_Restore", dtJournalDetail) = False Then
                ' A False from gf_BulkCopy ends the method with False, so the stored procedure is
                ' never reached.
                ldblExecute = False
                Exit Function
            End If

            ' We need to add in this because this stored procedure only copy the time stamp if there is identical in the prodct table
            gf_CreateCommonTblStr("M_COA_LevelFour", lstrSQL)
            ' lstrSQL is passed to gf_CreateCommonTblStr and then executed. The next bulk copy
            ' writes into M_COA_LevelFour_Restore, so that table must exist by this point.
            gf_ExecuteDataset(lstrSQL)

            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                ldblExecute = False
                Exit Function
            End If

            ' The parameter object is created here but only gets its value after the industry rows
            ' are staged. The value is whatever gCompanyCode holds at that moment.
            Dim lprmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            ' We need to add in this because this stored procedure only copy the time stamp if there is identical in the prodct table
            gf_CreateCommonTblStr("M_Industries", lstrSQL)
            ' Same step as for the chart of accounts, this time for the industries staging table
            ' that the next bulk copy fills.
            gf_ExecuteDataset(lstrSQL)

            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then
                ldblExecute = False
                Exit Function
            End If

            lprmGroupCode.Value = gCompanyCode


            ' With no detail rows the procedure is skipped. The master staging tables are still
            ' created and filled, and the method goes on to the success cleanup and returns True.
            If dtJournalDetail.Rows.Count > 0 Then
                ' A return of 0 counts as failure. The cleanup list here is wider than the one on
                ' the success path: it also names M_COA_LevelFour_Restore and
                ' Trx_Journal_Main_Restore, so either one is removed if it exists at this point.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() {lprmGroupCode}) = 0 Then
                    lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Details_Restore', " & _
                                 "'M_COA_LevelFour_Restore', " & _
                                 "'M_Industries_Restore', " & _
                                 "'Trx_Journal_Main_Restore')"
                    lDataset = gf_ExecuteDataset(lstrSQL)
                    gf_DropData(lDataset)
                    ldblExecute = False
                    Exit Function
                End If
            End If

            ' This success cleanup leaves M_COA_LevelFour_Restore out, so that staging table
            ' outlives this call. The cleanup lists in JournalExtra include it.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Details_Restore', " & _
                         "'M_Industries_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)


        Catch ex As Exception
            ' On any exception, the same four staging tables are looked up and handed to
            ' gf_DropData before the error is reported and False is returned.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Details_Restore', " & _
                         "'M_COA_LevelFour_Restore', " & _
                         "'M_Industries_Restore', " & _
                         "'Trx_Journal_Main_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Stages auto-reversal rows together with the journal headers from dtJournal, then runs
    ''' Finproc_Trx_Journal_AutoReversalRestoreInsert once with the group code. It follows the same
    ''' success and failure rules as JournalDetail.
    ''' </summary>
    Private Function JournalAutoReversal() As Boolean
        Dim ldblExecute As Boolean
        Dim lDataset As DataSet = New DataSet
        Dim lstrSQL As String
        Dim lsqlParameter As SqlClient.SqlParameter
        Dim lstrStoredProcedure As String
        Try
            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Journal_AutoReversalRestoreInsert"

            ' Trx_Journal_Main_Restore is included in this first lookup, so a leftover copy is
            ' handled before gf_CreateCommonTblStr builds it again further down.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_AutoReversal_Restore', " & _
                         "'Trx_Journal_Main_Restore')"

            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)

            ' Each row links a journal code to an original journal code, with a reclassType code.
            ' All columns are nullable, as in the other staging tables.
            lstrSQL = "CREATE TABLE Trx_Journal_AutoReversal_Restore(" & _
                          "Fin_JournalCode Fin_Code_Int NULL, " & _
                          "Fin_OriJournalCode Fin_Code_Int NULL, " & _
                          "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                          "reclassType Fin_Code_Int NULL)"

            gf_ExecuteDataset(lstrSQL)

            ' Start with Master Data ===============================================================================================================================================
            If gf_BulkCopy("Trx_Journal_AutoReversal_Restore", dtJournalAutoReversal) = False Then
                ldblExecute = False
                Exit Function
            End If

            ' We need to add in this because this stored procedure only copy the time stamp if there is identical in the prodct table
            gf_CreateCommonTblStr("Trx_Journal_Main", lstrSQL)
            ' The string left in lstrSQL by gf_CreateCommonTblStr is executed, and the next bulk
            ' copy fills Trx_Journal_Main_Restore from dtJournal.
            gf_ExecuteDataset(lstrSQL)

            If gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) = False Then
                ldblExecute = False
                Exit Function
            End If

            Dim lprmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lprmGroupCode.Value = gCompanyCode

            ' An empty dtJournalAutoReversal skips the procedure but still returns True after
            ' cleanup, even though the header rows were staged.
            If dtJournalAutoReversal.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() {lprmGroupCode}) = 0 Then
                    lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_AutoReversal_Restore', " & _
                                 "'Trx_Journal_Main_Restore')"
                    lDataset = gf_ExecuteDataset(lstrSQL)
                    gf_DropData(lDataset)
                    ldblExecute = False
                    Exit Function
                End If
            End If

            ' Both staging tables created here are passed for removal on success, so neither is
            ' left for later methods by this path.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_AutoReversal_Restore', " & _
                         "'Trx_Journal_Main_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)


        Catch ex As Exception
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_AutoReversal_Restore', " & _
                         "'Trx_Journal_Main_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Stages journal extra rows, which carry segment types as text rather than the integer codes
    ''' used in the detail table, then runs Finproc_Trx_Journal_ExtraRestoreInsert once with the
    ''' group code.
    ''' </summary>
    Private Function JournalExtra() As Boolean
        Dim ldblExecute As Boolean
        Dim lDataset As DataSet = New DataSet
        Dim lstrSQL As String
        Dim lsqlParameter As SqlClient.SqlParameter
        Dim lstrStoredProcedure As String
        Try
            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Journal_ExtraRestoreInsert"

            ' Only this method's own staging table is looked up before it is created. Other
            ' staging tables that still exist are left as they are at this step.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Extra_Restore')"

            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)

            lstrSQL = "CREATE TABLE Trx_Journal_Extra_Restore(" & _
                          "Fin_JournalCode Fin_Code_Int NULL, " & _
                          "Fin_COA_Code Fin_Code_Int NULL, " & _
                          "Debit Fin_Value NULL, " & _
                          "Credit Fin_Value NULL, " & _
                          "Forex_Rate Fin_Currency NULL, " & _
                          "Forex_Debit Fin_Value NULL, " & _
                          "Forex_Credit Fin_Value NULL, " & _
                          "IndustriesSegmentType Fin_Code_NvarChar NULL, " & _
                          "CustomerLocationSegmentType Fin_Code_NvarChar NULL, " & _
                          "CustomerAssetsSegmentType Fin_Code_NvarChar NULL, " & _
                          "Fin_UpdateTimeStamp TimeStamp NULL)"

            ' The created table has the same value columns as the detail staging table. Its three
            ' segment columns hold Fin_Code_NvarChar values instead of Fin_Code_Int.
            gf_ExecuteDataset(lstrSQL)

            ' Start with Master Data ===============================================================================================================================================
            If gf_BulkCopy("Trx_Journal_Extra_Restore", dtJournalExtra) = False Then
                ldblExecute = False
                Exit Function
            End If

            Dim lprmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lprmGroupCode.Value = gCompanyCode

            ' With no extra rows the procedure is skipped, and the method falls through to the
            ' success cleanup.
            If dtJournalExtra.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() {lprmGroupCode}) = 0 Then
                    ' This list names M_COA_LevelFour_Restore and Trx_Journal_Main_Restore, which
                    ' this method does not create. Whichever of them still exist from earlier
                    ' calls are handed to gf_DropData too.
                    lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Extra_Restore', " & _
                                 "'M_COA_LevelFour_Restore', " & _
                                 "'Trx_Journal_Main_Restore')"
                    lDataset = gf_ExecuteDataset(lstrSQL)
                    gf_DropData(lDataset)
                    ldblExecute = False
                    Exit Function
                End If
            End If

            ' This success cleanup is where M_COA_LevelFour_Restore, left in place by
            ' JournalDetail, is named again.
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Extra_Restore', " & _
                         "'M_COA_LevelFour_Restore', " & _
                         "'Trx_Journal_Main_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)


        Catch ex As Exception
            lstrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Extra_Restore', " & _
                         "'M_COA_LevelFour_Restore', " & _
                         "'Trx_Journal_Main_Restore')"
            lDataset = gf_ExecuteDataset(lstrSQL)
            gf_DropData(lDataset)
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Inserts one reminder per row of dtJournalReminder. Each imported journal code is first
    ''' mapped through pf_JournalCode to the code held in the target database, then
    ''' Finproc_Trx_Journal_ReminderInsert runs with that code.
    ''' </summary>
    Private Function JournalReminder() As Boolean
        Dim ldblExecute As Boolean
        Dim lstrSQL As String
        Dim lstrStoredProcedure As String
        Dim lprmJournalCode As SqlClient.SqlParameter
        Dim I As Integer
        Try
            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Journal_ReminderInsert"

            lprmJournalCode = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            With dtJournalReminder
                If .Rows.Count > 0 Then

                    For I = 0 To .Rows.Count - 1
                        ' pf_JournalCode returns "0" when it finds no match, and "0" is then sent
                        ' as the code. For example, an unmatched row becomes @Fin_JournalCode = 0.
                        lprmJournalCode.Value = pf_JournalCode(IsDBStrNull(.Rows(I).Item("Fin_JournalCode")))
                        ' The first 0 return stops the loop with False. Reminders inserted for
                        ' earlier rows are not rolled back here.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() {lprmJournalCode}) = 0 Then
                            ldblExecute = False
                            Exit Function
                        End If
                    Next

                End If
            End With

        Catch ex As Exception
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Maps an imported journal code to the code of the same journal in the target database. It
    ''' finds the imported header in dtJournal, reads its type, number and date, and asks
    ''' Finproc_Trx_Journal_ImportSelect for the matching Fin_JournalCode. Its result is "0"
    ''' whenever no match is found or an error occurs.
    ''' </summary>
    Private Function pf_JournalCode(ByRef JCode As String) As String
        Dim lstrIndustryCode As String
        Dim lDataset As DataSet
        Dim lstrStoredProcedure As String
        Dim lrowExactSelect() As DataRow
        Dim lprmGroupCode As SqlClient.SqlParameter
        Dim lprmJournalType As SqlClient.SqlParameter
        Dim lprmJournalNo As SqlClient.SqlParameter
        Dim lprmJournalDate As SqlClient.SqlParameter
        Dim ldataTable As DataTable
        Dim lresultDataSet As DataSet

        Try
            ' Assigning the integer 0 to a String gives "0". This is the result when dtJournal is
            ' empty or the procedure returns Nothing, since no later branch changes it then.
            lstrIndustryCode = 0
            lstrStoredProcedure = "Finproc_Trx_Journal_ImportSelect"
            lDataset = New DataSet

            ' An empty code goes straight back as "0" without any lookup.
            If JCode = "" Then
                lstrIndustryCode = "0"
                Return lstrIndustryCode
            End If

            If dtJournal.Rows.Count > 0 Then
                ' Filters dtJournal by the code as text. When there are several matches, only the
                ' first row is used.
                lrowExactSelect = dtJournal.Select("Fin_JournalCode = '" & JCode & "'")

                If lrowExactSelect.Length > 0 Then

                    lprmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                    lprmJournalType = New SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
                    lprmJournalNo = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
                    lprmJournalDate = New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)

                    lprmGroupCode.Value = gCompanyCode
                    ' The journal type, number and date together with the group code are the
                    ' values the procedure matches on. The row values are passed as they are,
                    ' including DBNull.
                    lprmJournalType.Value = lrowExactSelect(0).Item("JournalType")
                    lprmJournalNo.Value = lrowExactSelect(0).Item("JournalNo")
                    lprmJournalDate.Value = lrowExactSelect(0).Item("JournalDate")


                    lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() _
                                                                    {lprmGroupCode, lprmJournalType, lprmJournalNo, lprmJournalDate})

                End If
                ' When no header matched, lDataset is still the empty DataSet created above. Its
                ' Tables.Count is 0, so the result becomes "0".
                lresultDataSet = lDataset

                If lDataset IsNot Nothing Then
                    If lresultDataSet.Tables.Count > 0 Then
                        ldataTable = lresultDataSet.Tables(0)

                        If ldataTable.Rows.Count > 0 Then
                            ' The result is the first row's Fin_JournalCode converted to String.
                            ' For example, if the procedure returns 302 for imported code "15",
                            ' the result is "302".
                            lstrIndustryCode = ldataTable.Rows(0).Item("Fin_JournalCode")
                        Else
                            lstrIndustryCode = "0"
                        End If
                        ldataTable = Nothing
                    Else
                        lstrIndustryCode = "0"
                    End If
                End If
                lresultDataSet = Nothing
            End If

        Catch ex As Exception
            ' The exception is reported and the method still returns "0" rather than rethrowing,
            ' so callers carry on with code 0.
            gclsError.gf_ErrorHandler(ex, True)
            lstrIndustryCode = "0"
        Finally

        End Try

        Return lstrIndustryCode
    End Function

    ''' <summary>
    ''' Picks the four custom report tables out of the given DataSet into the shared dtCustomReport*
    ''' fields, then inserts each report header row with Finproc_Trx_Custom_Report_MainInsert. The
    ''' detail, extra and capital expenditure methods read those fields, so this method must run
    ''' first.
    ''' </summary>
    Private Function CustomizeReport(ByRef lDataset As DataSet) As Boolean
        Dim ldblExecute As Boolean
        Dim lstrSQL As String
        Dim lstrStoredProcedure As String
        Dim lprmFin_CustomReport As SqlClient.SqlParameter
        Dim lprmGroupCode As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Code As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Name As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Description As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Type As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Group As SqlClient.SqlParameter
        Dim lprmCustom_Rpt_Publish As SqlClient.SqlParameter
        Dim lprmAssemblyName As SqlClient.SqlParameter
        Dim lprmLoginId As SqlClient.SqlParameter
        Dim lprmFin_CustomReportReturn As SqlClient.SqlParameter
        Dim ldatatable As DataTable
        Dim ldatarow As DataRow
        Dim I As Integer

        Try

            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Custom_Report_MainInsert"

            With lDataset

                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 for a missing table name, and indexing Tables with -1
                    ' throws, which the catch turns into False. When the DataSet has no tables,
                    ' the fields keep their previous values.
                    dtCustomReport = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main"))
                    dtCustomReportDetail = .Tables(.Tables.IndexOf("Trx_Custom_Report_Detail"))
                    dtCustomReportExtra = .Tables(.Tables.IndexOf("Trx_Custom_Report_Detail_Extra"))
                    dtCustomReportCapitalExpenditure = .Tables(.Tables.IndexOf("Trx_Custom_Report_Detail_CapitalExpenditure"))

                End If
            End With


            ' One set of parameter objects is reused for every row, and each value is overwritten
            ' before each call. The NVarChar sizes cap the text sent, so longer strings are cut to
            ' that length.
            lprmFin_CustomReport = New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            lprmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lprmCustom_Rpt_Code = New SqlClient.SqlParameter("@Custom_Rpt_Code", SqlDbType.NVarChar, 100)
            lprmCustom_Rpt_Name = New SqlClient.SqlParameter("@Custom_Rpt_Name", SqlDbType.NVarChar, 100)
            lprmCustom_Rpt_Description = New SqlClient.SqlParameter("@Custom_Rpt_Description", SqlDbType.NVarChar, 100)
            lprmCustom_Rpt_Type = New SqlClient.SqlParameter("@Custom_Rpt_Type", SqlDbType.NVarChar, 20)
            lprmCustom_Rpt_Group = New SqlClient.SqlParameter("@Custom_Rpt_Group", SqlDbType.NVarChar, 100)
            lprmCustom_Rpt_Publish = New SqlClient.SqlParameter("@Custom_Rpt_Publish", SqlDbType.Bit)
            lprmAssemblyName = New SqlClient.SqlParameter("@AssemblyName", SqlDbType.NVarChar, 100)
            lprmLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            lprmFin_CustomReportReturn = New SqlClient.SqlParameter("@Fin_CustomReportReturn", SqlDbType.Int)

            With dtCustomReport
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        ldatarow = dtCustomReport.Rows(I)
                        ' Every header is sent with @Fin_CustomReport = 0 and the current
                        ' gCompanyCode, whatever report code or group the imported row held.
                        lprmFin_CustomReport.Value = 0
                        lprmGroupCode.Value = gCompanyCode

                        lprmCustom_Rpt_Code.Value = IsDBStrNull(ldatarow.Item("Custom_Rpt_Code"))
                        lprmCustom_Rpt_Name.Value = IsDBStrNull(ldatarow.Item("Custom_Rpt_Name"))
                        lprmCustom_Rpt_Description.Value = IsDBStrNull(ldatarow.Item("Custom_Rpt_Description"))
                        lprmCustom_Rpt_Type.Value = IsDBStrNull(ldatarow.Item("Custom_Rpt_Type"))
                        ' Unlike the other text columns, Custom_Rpt_Group is passed without
                        ' IsDBStrNull, so a DBNull in that column goes to the procedure as it is.
                        lprmCustom_Rpt_Group.Value = ldatarow.Item("Custom_Rpt_Group")
                        lprmCustom_Rpt_Publish.Value = IsDBStrNull(ldatarow.Item("Custom_Rpt_Publish"))
                        lprmAssemblyName.Value = IsDBStrNull(ldatarow.Item("AssemblyName"))
                        lprmLoginId.Value = IsDBNumberNull(ldatarow.Item("LoginId"))

                        ' @Fin_CustomReportReturn is marked as output, but its value is not read
                        ' anywhere in this method.
                        lprmFin_CustomReportReturn.Direction = ParameterDirection.Output
                        ' A 0 return stops the loop and returns False. Headers already inserted
                        ' stay in the database.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() _
                                                            {lprmFin_CustomReport, lprmGroupCode, lprmCustom_Rpt_Code, lprmCustom_Rpt_Name, lprmCustom_Rpt_Description, lprmCustom_Rpt_Type,
                                                            lprmCustom_Rpt_Group, lprmCustom_Rpt_Publish, lprmAssemblyName, lprmLoginId, lprmFin_CustomReportReturn}) = 0 Then
                            ldblExecute = False
                            Exit Function
                        End If
                        ldatarow = Nothing
                    Next
                End If
            End With

        Catch ex As Exception
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Inserts each row of dtCustomReportDetail, the table CustomizeReport set, with
    ''' Finproc_Trx_Custom_Report_DetailInsert. Each row's report code is first passed through
    ''' pf_CustomizeCode.
    ''' </summary>
    Private Function CustomizeReportDetail() As Boolean
        Dim ldblExecute As Boolean
        Dim lstrStoredProcedure As String
        Dim lprmFin_CustomReport As SqlClient.SqlParameter
        Dim lprmRangeRow As SqlClient.SqlParameter
        Dim lprmRangeType As SqlClient.SqlParameter
        Dim lprmRangeFrom As SqlClient.SqlParameter
        Dim lprmRangeTo As SqlClient.SqlParameter
        Dim lprmRangeNature As SqlClient.SqlParameter
        Dim lprmRangeHeader As SqlClient.SqlParameter
        Dim lprmRangeFooter As SqlClient.SqlParameter
        Dim lprmRangeTotal As SqlClient.SqlParameter
        Dim lprmRangeFormula As SqlClient.SqlParameter
        Dim lprmRangeLine As SqlClient.SqlParameter
        Dim ldatatable As DataTable
        Dim ldatarow As DataRow
        Dim I As Integer
        Try

            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Custom_Report_DetailInsert"

            lprmFin_CustomReport = New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            lprmRangeRow = New SqlClient.SqlParameter("@RangeRow", SqlDbType.Int)
            lprmRangeType = New SqlClient.SqlParameter("@RangeType", SqlDbType.NVarChar, 20)
            lprmRangeFrom = New SqlClient.SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            lprmRangeTo = New SqlClient.SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)
            lprmRangeNature = New SqlClient.SqlParameter("@RangeNature", SqlDbType.NVarChar, 20)
            lprmRangeHeader = New SqlClient.SqlParameter("@RangeHeader", SqlDbType.NVarChar, 100)
            lprmRangeFooter = New SqlClient.SqlParameter("@RangeFooter", SqlDbType.NVarChar, 100)
            lprmRangeTotal = New SqlClient.SqlParameter("@RangeTotal", SqlDbType.NVarChar, 100)
            lprmRangeFormula = New SqlClient.SqlParameter("@RangeFormula", SqlDbType.NVarChar, 20)
            lprmRangeLine = New SqlClient.SqlParameter("@RangeLine", SqlDbType.NVarChar, 20)

            With dtCustomReportDetail
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1

                        ' The stored report code from the imported row is replaced by the value
                        ' pf_CustomizeCode returns for it before the insert.
                        lprmFin_CustomReport.Value = pf_CustomizeCode(.Rows(I).Item("Fin_CustomReport"))
                        ' The range columns are copied straight from the row with no null
                        ' handling, so a DBNull reaches the procedure as it is.
                        lprmRangeRow.Value = .Rows(I).Item("RangeRow")
                        lprmRangeType.Value = .Rows(I).Item("RangeType")
                        lprmRangeFrom.Value = .Rows(I).Item("RangeFrom")
                        lprmRangeTo.Value = .Rows(I).Item("RangeTo")
                        lprmRangeNature.Value = .Rows(I).Item("RangeNature")
                        lprmRangeHeader.Value = .Rows(I).Item("RangeHeader")
                        lprmRangeFooter.Value = .Rows(I).Item("RangeFooter")
                        lprmRangeTotal.Value = .Rows(I).Item("RangeTotal")
                        lprmRangeFormula.Value = .Rows(I).Item("RangeFormula")
                        lprmRangeLine.Value = .Rows(I).Item("RangeLine")

                        ' The first 0 return ends the loop with False. Rows before it remain
                        ' inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() _
                                                            {lprmFin_CustomReport, lprmRangeRow, lprmRangeType, lprmRangeFrom, lprmRangeTo, lprmRangeNature, lprmRangeHeader, _
                                                            lprmRangeFooter, lprmRangeTotal, lprmRangeFormula, lprmRangeLine}) = 0 Then
                            ldblExecute = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Inserts each row of dtCustomReportExtra with Finproc_Trx_Custom_Report_DetailExtraInsert.
    ''' The report code goes through pf_CustomizeCode the same way as in CustomizeReportDetail.
    ''' </summary>
    Private Function CustomizeReportExtra() As Boolean
        Dim ldblExecute As Boolean
        Dim lstrStoredProcedure As String
        Dim lprmFin_CustomReport As SqlClient.SqlParameter
        Dim lprmRangeRow As SqlClient.SqlParameter
        Dim lprmLine As SqlClient.SqlParameter
        Dim lprmRangeFrom As SqlClient.SqlParameter
        Dim lprmRangeTo As SqlClient.SqlParameter
        Dim ldatatable As DataTable
        Dim ldatarow As DataRow
        Dim I As Integer

        Try

            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Custom_Report_DetailExtraInsert"

            lprmFin_CustomReport = New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            lprmRangeRow = New SqlClient.SqlParameter("@RangeRow", SqlDbType.Int)
            lprmLine = New SqlClient.SqlParameter("@Line", SqlDbType.NVarChar, 20)
            lprmRangeFrom = New SqlClient.SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            lprmRangeTo = New SqlClient.SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)

            With dtCustomReportExtra
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1

                        ' The report code is mapped as in the detail insert. RangeRow, Line,
                        ' RangeFrom and RangeTo are passed as read from the row.
                        lprmFin_CustomReport.Value = pf_CustomizeCode(.Rows(I).Item("Fin_CustomReport"))
                        lprmRangeRow.Value = .Rows(I).Item("RangeRow")
                        lprmLine.Value = .Rows(I).Item("Line")
                        lprmRangeFrom.Value = .Rows(I).Item("RangeFrom")
                        lprmRangeTo.Value = .Rows(I).Item("RangeTo")

                        ' A 0 return stops the loop with False, and earlier inserts stay in place.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() _
                                                            {lprmFin_CustomReport, lprmRangeRow, lprmLine, lprmRangeFrom, lprmRangeTo}) = 0 Then
                            ldblExecute = False
                            Exit Function
                        End If

                    Next
                End If
            End With


        Catch ex As Exception
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

    ''' <summary>
    ''' Inserts each row of dtCustomReportCapitalExpenditure with
    ''' Finproc_Trx_Custom_Report_DetailCapitalExpenditureInsert, linking a report code to a segment
    ''' info header code. Both codes are passed through mapping functions first.
    ''' </summary>
    Private Function gf_CustomizeReportCapitalExpenditure() As Boolean
        Dim ldblExecute As Boolean
        Dim lstrStoredProcedure As String
        Dim lprmFin_CustomReport As SqlClient.SqlParameter
        Dim lprmFin_SegmentInfoHeaderCode As SqlClient.SqlParameter
        Dim ldatatable As DataTable
        Dim ldatarow As DataRow
        Dim I As Integer

        Try

            ldblExecute = True
            lstrStoredProcedure = "Finproc_Trx_Custom_Report_DetailCapitalExpenditureInsert"

            lprmFin_CustomReport = New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            lprmFin_SegmentInfoHeaderCode = New SqlClient.SqlParameter("@Fin_SegmentInfoHeaderCode", SqlDbType.Int)


            With dtCustomReportCapitalExpenditure
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1

                        lprmFin_CustomReport.Value = pf_CustomizeCode(.Rows(I).Item("Fin_CustomReport"))
                        ' The segment header code is read through IsDBStrNull and then replaced by
                        ' the value pf_AdditionalHeader returns for it.
                        lprmFin_SegmentInfoHeaderCode.Value = pf_AdditionalHeader(IsDBStrNull(.Rows(I).Item("Fin_SegmentInfoHeaderCode")))

                        ' The first 0 return ends the method with False. Rows inserted before it
                        ' are kept.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, New SqlClient.SqlParameter() _
                                                            {lprmFin_CustomReport, lprmFin_SegmentInfoHeaderCode}) = 0 Then
                            ldblExecute = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ldblExecute = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

        Return ldblExecute

    End Function

End Class
