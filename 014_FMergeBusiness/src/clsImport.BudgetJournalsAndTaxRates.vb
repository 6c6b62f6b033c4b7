' Imports budget journals and tax rates into the database for the current company (gCompanyCode),
' working from DataTables held by the class. Journal details, auto-reversal links and tax rate
' periods are bulk-copied into *_Restore tables, which are dropped before and after use, and one
' stored procedure per step moves those rows into the live tables; a procedure result of 0 counts
' as failure. Tax rate main and year rows are instead inserted one at a time. The new codes
' returned through output parameters are written back into the DataTables, so later steps can map
' imported codes to database codes. Each function catches its exceptions, passes them to
' gclsError, and signals failure through its return value.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO

Partial Public Class clsImport
    Inherits clsData

#Region "Variable"

    'Budget Journal For M_Budget

    'Tax Rate

#End Region

#Region "Backend"

    ''' <summary>
    ''' Bulk-loads budget journal details, level-four chart of accounts rows and industry rows into
    ''' restore tables, then runs the details restore-insert procedure for the company. Returns
    ''' False when a bulk copy fails, the procedure returns 0, or any statement throws.
    ''' </summary>
    Private Function pf_BudgetJournalDetail() As Boolean

        Dim ls_sql As String
        Dim lDataSet As New DataSet

        Dim lprmParam As SqlParameter

        Try

            ' Starts as success; every failure path below sets False before leaving.
            pf_BudgetJournalDetail = True

            Dim lspr_BudgetJournal As String = "Finproc_Trx_Budget_Journal_DetailsRestoreInsert"

            ' Drop backup table if exist
            ls_sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                     "('Trx_Budget_Journal_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            ' The query returns only the restore tables that actually exist, and gf_DropData drops
            ' those. Dropping first lets a run start cleanly even when an earlier run left these
            ' tables behind.
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)

            ' Create as back up
            ls_sql = "CREATE TABLE Trx_Budget_Journal_Details_Restore(Fin_BudgetJournalCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, " & _
                     "Debit Fin_Value NULL, Credit Fin_Value NULL, " & _
                     "Forex_Rate Fin_Currency NULL, " & _
                     "Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, " & _
                     "Fin_IndustriesCode Fin_Code_Int NULL, " & _
                     "Fin_Customer_Location Fin_Code_Int NULL, " & _
                     "Fin_Customer_Assets Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            ' The column types are the database's own types (Fin_Code_Int, Fin_Value,
            ' Fin_Currency), so those types must exist. CREATE TABLE would fail if the drop above
            ' had not removed an older copy.
            clsConnection.gf_ExecuteDataset(ls_sql)


            ' Insert budget journal raw data into backup table
            If Not gf_BulkCopy("Trx_Budget_Journal_Details_Restore", dtBudgetJournalDetail) Then
                ' Returns at once without cleanup; any restore tables created so far stay until
                ' the next drop step removes them.
                pf_BudgetJournalDetail = False
                Exit Function
            End If

            ' gf_CreateCommonTblStr is given the base table name together with ls_sql, which is
            ' executed next, so that M_COA_LevelFour_Restore exists for the following bulk copy.
            gf_CreateCommonTblStr("M_COA_LevelFour", ls_sql)
            clsConnection.gf_ExecuteDataset(ls_sql)

            ' Insert chart of account raw data into backup table
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_BudgetJournalDetail = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Industries", ls_sql)
            clsConnection.gf_ExecuteDataset(ls_sql)

            ' Insert industries raw data into backup table
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                pf_BudgetJournalDetail = False
                Exit Function
            End If

            ' @GroupCode limits the procedure's work to the company in gCompanyCode.
            lprmParam = New SqlParameter("@GroupCode", SqlDbType.Int)

            With lprmParam
                .Value = gCompanyCode                                                                           ' Company Code
            End With

            ' After copy data from DataTable to temp table, processed the insertion of budget journal
            If dtBudgetJournalDetail.Rows.Count > 0 Then
                ' execute Store Procedure
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lspr_BudgetJournal, lprmParam) = 0 Then
                    ' Drop backup table if exist
                    ls_sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                             "('Trx_Budget_Journal_Main_Restore', 'Trx_Budget_Journal_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
                    ' On a 0 result the cleanup list also includes
                    ' Trx_Budget_Journal_Main_Restore. The success path below leaves that table in
                    ' place, and pf_BudgetJournalAutoReversal drops it in its own cleanup.
                    lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
                    gf_DropData(lDataSet)

                    pf_BudgetJournalDetail = False
                    Exit Function
                End If
            End If

            ' Drop backup table if exist
            ls_sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                     "('Trx_Budget_Journal_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            ' This cleanup also runs when there are no detail rows and the procedure is skipped,
            ' so an empty import still returns True.
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)

        Catch ex As Exception
            ' Drop backup table if exist
            ls_sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                     "('Trx_Budget_Journal_Main_Restore', 'Trx_Budget_Journal_Details_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
            ' The catch repeats the wider four-table cleanup, so a failure at any step, including
            ' a failed CREATE, still tries to remove every restore table this flow uses.
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)

            pf_BudgetJournalDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Bulk-loads the auto-reversal links (new journal code, original journal code, reclassType)
    ''' into a restore table and runs the auto-reversal restore-insert procedure for the company.
    ''' Returns False on a failed bulk copy, a 0 result or an exception.
    ''' </summary>
    Private Function pf_BudgetJournalAutoReversal() As Boolean

        Dim ls_sql As String
        Dim lDataSet As New DataSet
        Dim lprmParam As SqlParameter

        ' Every cleanup in this function (0 result, success and exception) drops
        ' Trx_Budget_Journal_Main_Restore along with the auto-reversal restore table.
        Dim lstrFilter As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                   "('Trx_Budget_Journal_Main_Restore', 'Trx_Budget_Journal_AutoReversal_Restore')"

        Try
            pf_BudgetJournalAutoReversal = True

            Dim lspr_BudgetJournalAutoReversal As String = "Finproc_Trx_Budget_Journal_AutoReversalRestoreInsert"

            ' Drop backup table if exist
            ls_sql = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                     "('Trx_Budget_Journal_AutoReversal_Restore')"
            ' At the start only the auto-reversal restore table is dropped.
            ' Trx_Budget_Journal_Main_Restore is left alone, so it is still present while the
            ' procedure runs.
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)

            ' Create as back up
            ls_sql = "CREATE TABLE Trx_Budget_Journal_AutoReversal_Restore(Fin_BudgetJournalCode Fin_Code_Int NULL, " & _
                     "Fin_Ori_BudgetJournalCode Fin_Code_Int NULL, reclassType Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(ls_sql)

            ' Insert budget journal Auto Reversal raw data into backup table
            If Not gf_BulkCopy("Trx_Budget_Journal_AutoReversal_Restore", dtBudgetJournalAutoReversal) Then
                pf_BudgetJournalAutoReversal = False
                ' Leaves without the cleanup below, so both restore tables remain until a later
                ' drop.
                Exit Function
            End If

            lprmParam = New SqlParameter("@GroupCode", SqlDbType.Int)

            With lprmParam
                .Value = gCompanyCode                                                                           ' Company Code
            End With

            ' After copy data from DataTable to temp table, processed the insertion of budget journal
            If dtBudgetJournalAutoReversal.Rows.Count > 0 Then
                ' execute Store Procedure
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lspr_BudgetJournalAutoReversal, lprmParam) = 0 Then

                    ls_sql = lstrFilter
                    ' Drop temp table after used
                    lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
                    gf_DropData(lDataSet)

                    pf_BudgetJournalAutoReversal = False
                    Exit Function
                End If
            End If

            ' Reached after success, or when there are no auto-reversal rows and the procedure was
            ' skipped; the function then returns True.
            ls_sql = lstrFilter
            ' Drop temp table after used
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)
        Catch ex As Exception
            ls_sql = lstrFilter
            ' Drop temp table after used
            lDataSet = clsConnection.gf_ExecuteDataset(ls_sql)
            gf_DropData(lDataSet)

            pf_BudgetJournalAutoReversal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts one reminder per row of dtBudgetJournalReminder, calling the reminder procedure once
    ''' per row with that row's journal code translated to the database code.
    ''' </summary>
    Private Function pf_BudgetJournalReminder() As Boolean                                      'Track 3304

        Dim ldt_BudgetJournalReminder As DataTable
        Dim lint_Loop As Integer
        Dim lstrSPName As String
        Dim lprmParam As SqlParameter

        Try
            pf_BudgetJournalReminder = True

            lstrSPName = "Finproc_Trx_Budget_Journal_ReminderInsert"

            lprmParam = New SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)

            ' The local variable only refers to the class table, so setting it to Nothing later
            ' does not clear dtBudgetJournalReminder.
            ldt_BudgetJournalReminder = dtBudgetJournalReminder

            If ldt_BudgetJournalReminder.Rows.Count > 0 Then

                For lint_Loop = 0 To ldt_BudgetJournalReminder.Rows.Count - 1

                    ' The imported journal code is mapped through pf_BudgetJournalCode. An
                    ' unmatched or empty code yields "0", which is still passed to the procedure.
                    ' The same SqlParameter object is reused, and only its value changes between
                    ' rows.
                    lprmParam.Value = pf_BudgetJournalCode(clsExtended.IsDBStrNull(ldt_BudgetJournalReminder.Rows(lint_Loop).Item("Fin_BudgetJournalCode")))
                    ' execute Store Procedure
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrSPName, lprmParam) = 0 Then
                        ' The first 0 result stops the loop; reminders already inserted for
                        ' earlier rows are not undone.
                        pf_BudgetJournalReminder = False
                        Exit Function
                    End If
                Next
            End If

            ldt_BudgetJournalReminder = Nothing

        Catch ex As Exception
            pf_BudgetJournalReminder = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Maps an imported budget journal code to the code held in the database. It finds the journal
    ''' row in dtBudgetJournal, then asks Finproc_Trx_Budget_Journal_ImportSelect for this company's
    ''' journal with the same type, number and date. Returns "0" for an empty code, no match or an
    ''' error.
    ''' </summary>
    Private Function pf_BudgetJournalCode(ByRef JCode As String) As String

        Dim lstrBudgetJournalCode As String
        Dim strSPName As String
        Dim ldr_lookup() As DataRow
        Dim lprmParam As SqlParameter
        Dim ldtsGetCode As New DataSet
        Dim ldtTemp As DataTable
        Dim ldtsTemp As DataSet

        Dim lprmParam_JournalType As SqlParameter
        Dim lprmParam_JournalNo As SqlParameter
        Dim lprmParam_JournalDate As SqlParameter


        Try
            lstrBudgetJournalCode = "0"
            strSPName = "Finproc_Trx_Budget_Journal_ImportSelect"
            ldtsGetCode = New DataSet
            'check whether the journal code is empty
            If JCode = "" Then
                lstrBudgetJournalCode = "0"
                Return lstrBudgetJournalCode
            End If

            'look for code in dtBudgetJournal
            If dtBudgetJournal.Rows.Count > 0 Then
                ' Only the first matching row is used. For example, JCode "7" matches a row whose
                ' JournalType, JournalNo and JournalDate go to the procedure; if it returns
                ' Fin_BudgetJournalCode 152, the function returns "152".
                ldr_lookup = dtBudgetJournal.Select("Fin_BudgetJournalCode = '" & JCode & "'")
                If ldr_lookup.Length > 0 Then

                    lprmParam = New SqlParameter("@GroupCode", SqlDbType.Int)
                    lprmParam_JournalType = New SqlParameter("@JournalType", SqlDbType.NVarChar)
                    lprmParam_JournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
                    lprmParam_JournalDate = New SqlParameter("@JournalDate", SqlDbType.DateTime)

                    With lprmParam
                        .Value = gCompanyCode
                    End With
                    With lprmParam_JournalType
                        .Value = ldr_lookup(0).Item("JournalType")
                    End With
                    With lprmParam_JournalNo
                        .Value = ldr_lookup(0).Item("JournalNo")
                    End With
                    With lprmParam_JournalDate
                        .Value = ldr_lookup(0).Item("JournalDate")
                    End With

                    ldtsGetCode = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, lprmParam, lprmParam_JournalType, lprmParam_JournalNo, lprmParam_JournalDate)

                End If

                ' When no row matched, ldtsGetCode is still the empty DataSet created above, so
                ' Tables.Count is 0 and the result stays "0".
                ldtsTemp = ldtsGetCode
                If Not ldtsGetCode Is Nothing Then
                    If ldtsTemp.Tables.Count > 0 Then
                        ldtTemp = ldtsTemp.Tables(0)
                        If ldtTemp.Rows.Count > 0 Then
                            ' The database value is stored in a String, and that string is what
                            ' callers pass on as the procedure parameter.
                            lstrBudgetJournalCode = ldtTemp.Rows(0).Item("Fin_BudgetJournalCode")
                        Else
                            lstrBudgetJournalCode = "0"
                        End If
                        ldtTemp = Nothing
                    Else
                        lstrBudgetJournalCode = "0"
                    End If
                End If
                ldtsTemp = Nothing

            End If

        Catch ex As Exception
            ' An exception is reported and then treated like "not found" by returning "0".
            gclsError.gf_ErrorHandler(ex, True)
            lstrBudgetJournalCode = "0"
        End Try
        Return lstrBudgetJournalCode
    End Function

    ''' <summary>
    ''' Takes the tax rate tables out of lDataSet, then inserts each main row and, through
    ''' gf_TaxRateSetup_DetailYear, that row's year rows. The new codes are recorded in the tables
    ''' for pf_FinTaxRateCode and gf_TaxRateSetup_DetailPeriod. Stops with False at the first
    ''' failure.
    ''' </summary>
    Private Function gf_TaxRateSetup_Main(ByRef lDataSet As DataSet) As Boolean

        Dim strSPName As String

        Dim lprmCode As SqlParameter
        Dim lprmGroup As SqlParameter
        Dim lprmCodeMain As SqlParameter
        Dim lprmDescription As SqlParameter
        Dim lprmCodeResult As SqlParameter

        Try
            gf_TaxRateSetup_Main = True

            strSPName = "Finproc_M_TaxRate_MainInsert"

            If lDataSet.Tables.Count > 0 Then
                ' The tables are looked up by name and kept in class fields, which
                ' gf_TaxRateSetup_DetailPeriod and pf_FinTaxRateCode read later.
                dtTaxRateMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_TaxRate_Main"))                              ' Insert into main table
                dtTaxRateDetailYear = lDataSet.Tables(lDataSet.Tables.IndexOf("M_TaxRate_DetailYear"))                  ' Insert into detail table
                dtTaxRateDetailPeriod = lDataSet.Tables(lDataSet.Tables.IndexOf("M_TaxRate_DetailPeriod"))
            End If

            lprmCode = New SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            lprmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            lprmCodeMain = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lprmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lprmCodeResult = New SqlParameter("@Fin_TaxRateCodeReturn", SqlDbType.Int)

            ' These columns receive the new codes. DataColumnCollection.Add throws if a column
            ' with the same name already exists, so the same table instances cannot go through
            ' this function twice.
            dtTaxRateMain.Columns.Add("Fin_New_TaxRateCode", GetType(String))
            dtTaxRateDetailYear.Columns.Add("Fin_New_TaxRateDetailCode", GetType(String))

            With dtTaxRateMain

                If .Rows.Count > 0 Then
                    For lintCtr As Integer = 0 To .Rows.Count - 1

                        ' @Fin_TaxRateCode is sent as 0 for every row; the code the database
                        ' assigns comes back in @Fin_TaxRateCodeReturn.
                        lprmCode.Value = 0
                        lprmGroup.Value = gCompanyCode
                        lprmCodeMain.Value = Trim(clsExtended.IsDBStrNull(.Rows(lintCtr).Item("Code")))
                        lprmDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(lintCtr).Item("Description")))
                        lprmCodeResult.Direction = ParameterDirection.Output

                        ' execute Store Procedure
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, lprmCode, lprmGroup, lprmCodeMain, lprmDescription, lprmCodeResult) = 0 Then
                            gf_TaxRateSetup_Main = False
                            Exit Function
                        Else
                            ' Saving the new code on the row lets pf_FinTaxRateCode return it
                            ' later without querying the database.
                            .Rows(lintCtr).Item("Fin_New_TaxRateCode") = lprmCodeResult.Value
                        End If

                        ' The row's imported Fin_TaxRateCode selects its year rows, and the new
                        ' code becomes their parent. For example, imported code 4 given new code
                        ' 87 means every year row with Fin_TaxRateCode 4 is inserted under 87.
                        If Not gf_TaxRateSetup_DetailYear(clsExtended.IsDBStrNull(.Rows(lintCtr).Item("Fin_TaxRateCode")), lprmCodeResult.Value) Then
                            gf_TaxRateSetup_Main = False
                            Exit Function
                        End If

                    Next
                End If

            End With

        Catch ex As Exception
            gf_TaxRateSetup_Main = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts every year row of dtTaxRateDetailYear whose Fin_TaxRateCode equals the imported main
    ''' code, linking each to the new main code passed in. Returns False at the first 0 result or
    ''' exception.
    ''' </summary>
    Private Function gf_TaxRateSetup_DetailYear(ByRef sFinTaxRateCode As String, ByRef sTaxRateDetailYearReturnCode As String) As Boolean

        Dim strSPNameDirecRep As String
        Dim ldr_lookupDirecRep As DataRow()

        Dim lprmCode As SqlParameter
        Dim lprmYear As SqlParameter
        Dim lprmTaxMain As SqlParameter
        Dim lprmZero As SqlParameter
        Dim lprmCodeResult As SqlParameter

        Try
            gf_TaxRateSetup_DetailYear = True

            strSPNameDirecRep = "Finproc_M_TaxRate_DetailYear_Insert"

            lprmCode = New SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            lprmYear = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            lprmTaxMain = New SqlParameter("@TaxRateMain", SqlDbType.Decimal)
            lprmZero = New SqlParameter("@AllowZero", SqlDbType.Bit)
            lprmCodeResult = New SqlParameter("@Fin_TaxRateDetailCodeReturn", SqlDbType.Int)

            'looking for code in sFinTaxRateCode
            ldr_lookupDirecRep = dtTaxRateDetailYear.Select("Fin_TaxRateCode = '" & sFinTaxRateCode & "'")
            ' Select returns the table's own rows, so writing the new detail code into them below
            ' updates dtTaxRateDetailYear itself.
            If ldr_lookupDirecRep.Length > 0 Then
                For lintCtr2 As Integer = 0 To ldr_lookupDirecRep.Length - 1

                    lprmCode.Value = sTaxRateDetailYearReturnCode
                    ' The imported year code is translated by pf_YearPeriod before it is sent.
                    lprmYear.Value = pf_YearPeriod(clsExtended.IsDBNumberNull(ldr_lookupDirecRep(lintCtr2).Item("Fin_Year_Code")))
                    lprmTaxMain.Value = clsExtended.IsDBNumberNull(ldr_lookupDirecRep(lintCtr2).Item("TaxRateMain"))
                    ' CBool throws on a DBNull AllowZero; the catch then makes the function return
                    ' False.
                    lprmZero.Value = CBool(ldr_lookupDirecRep(lintCtr2).Item("AllowZero"))
                    lprmCodeResult.Direction = ParameterDirection.Output

                    ' execute Store Procedure
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPNameDirecRep, lprmCode, lprmYear, lprmTaxMain, lprmZero, lprmCodeResult) = 0 Then
                        gf_TaxRateSetup_DetailYear = False
                        Exit Function
                    Else
                        ' gf_TaxRateSetup_DetailPeriod bulk-copies this table including
                        ' Fin_New_TaxRateDetailCode, so it depends on this loop having run for
                        ' every main row.
                        ldr_lookupDirecRep(lintCtr2).Item("Fin_New_TaxRateDetailCode") = lprmCodeResult.Value
                    End If

                Next
            End If

        Catch ex As Exception
            gf_TaxRateSetup_DetailYear = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Bulk-loads tax rate period rows, the year rows with their new detail codes, and period
    ''' master rows into restore tables, then runs the period restore-insert procedure for the
    ''' company. It needs the earlier main and year inserts to have filled
    ''' Fin_New_TaxRateDetailCode.
    ''' </summary>
    Private Function gf_TaxRateSetup_DetailPeriod() As Boolean

        Dim lDataSet As New DataSet

        Dim strFilter As String = ""

        Dim strSPName As String

        Dim lprmGroup As SqlParameter

        Try
            gf_TaxRateSetup_DetailPeriod = True

            strSPName = "Finproc_M_TaxRate_DetailPeriod_Insert_Restore"

            strFilter = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                        "('M_TaxRate_DetailPeriod_Restore', 'M_Period_Restore', 'M_TaxRate_DetailYear_Restore')"
            lDataSet = clsConnection.gf_ExecuteDataset(strFilter)                                                                     ' Drop backup table if exist
            gf_DropData(lDataSet)

            ' Holds the imported period rows, each keyed by an imported detail code and a period
            ' code.
            strFilter = "CREATE TABLE M_TaxRate_DetailPeriod_Restore(Fin_TaxRateDetailCode Fin_Code_Int NULL," & _
                        "              Fin_Period_Code Fin_Code_Int NULL, TaxRateDetail Fin_Value NULL)"                             ' Create as back up
            clsConnection.gf_ExecuteDataset(strFilter)


            If Not gf_BulkCopy("M_TaxRate_DetailPeriod_Restore", dtTaxRateDetailPeriod) Then                                              ' Insert tax rate period raw data into backup table
                gf_TaxRateSetup_DetailPeriod = False
                Exit Function
            End If

            ' Besides the imported detail code, this table carries Fin_New_TaxRateDetailCode,
            ' which gives the procedure the old-to-new detail code pairs set by
            ' gf_TaxRateSetup_DetailYear.
            strFilter = "CREATE TABLE M_TaxRate_DetailYear_Restore(Fin_TaxRateCode Fin_Code_Int NULL, Fin_TaxRateDetailCode Fin_Code_Int NULL," & _
                        "                                           Fin_Year_Code Fin_Code_Int NULL, TaxRateMain Fin_Currency NULL, AllowZero BIT NULL," & _
                        "                                           Fin_New_TaxRateDetailCode Fin_Code_Int NULL)"              ' Create as back up
            clsConnection.gf_ExecuteDataset(strFilter)

            If Not gf_BulkCopy("M_TaxRate_DetailYear_Restore", dtTaxRateDetailYear) Then                                                 ' Insert tax rate year raw data into backup table
                gf_TaxRateSetup_DetailPeriod = False
                Exit Function
            End If

            ' Create period backup table
            gf_CreateCommonTblStr("M_Period", strFilter)
            ' strFilter is executed here to create M_Period_Restore for the period bulk copy that
            ' follows.
            clsConnection.gf_ExecuteDataset(strFilter)

            ' Insert period raw data into backup table
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_TaxRateSetup_DetailPeriod = False
                Exit Function
            End If

            lprmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)

            With lprmGroup
                .Value = gCompanyCode                                                                                                    ' Company Code
            End With

            'After copy data from Datatable to temp table, process the insertion of tax rate detail period
            If dtTaxRateDetailPeriod.Rows.Count > 0 Then
                ' execute Store Procedure
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, lprmGroup) = 0 Then

                    ' On a 0 result all three restore tables are dropped before returning False.
                    strFilter = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                "('M_TaxRate_DetailPeriod_Restore', 'M_Period_Restore', 'M_TaxRate_DetailYear_Restore')"
                    lDataSet = clsConnection.gf_ExecuteDataset(strFilter)                                                                     ' Drop backup table if exist
                    gf_DropData(lDataSet)

                    gf_TaxRateSetup_DetailPeriod = False
                    Exit Function
                End If
            End If

            ' This cleanup also runs when there are no period rows and the procedure was skipped;
            ' the function then returns True.
            strFilter = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                        "('M_TaxRate_DetailPeriod_Restore', 'M_Period_Restore', 'M_TaxRate_DetailYear_Restore')"
            lDataSet = clsConnection.gf_ExecuteDataset(strFilter)                                                                     ' Drop backup table if exist
            gf_DropData(lDataSet)

        Catch ex As Exception
            gf_TaxRateSetup_DetailPeriod = False

            ' False is set before the cleanup, so the result stays False even if the cleanup
            ' itself completes.
            strFilter = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                        "('M_TaxRate_DetailPeriod_Restore', 'M_Period_Restore', 'M_TaxRate_DetailYear_Restore')"
            lDataSet = clsConnection.gf_ExecuteDataset(strFilter)                                                                     ' Drop backup table if exist
            gf_DropData(lDataSet)

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Maps an imported tax rate code to the database code. It returns the new code recorded during
    ''' this import when there is one. Otherwise it looks for an existing tax rate with the same
    ''' code and description in this company. The result is 0 for an empty or unmatched code.
    ''' </summary>
    Private Function pf_FinTaxRateCode(ByRef sFinTaxRateCode As String) As Integer

        Dim lintFinRateCode As Integer
        Dim lDataSet As DataSet
        Dim strFilter As String
        Dim ldr_lookup() As DataRow

        Dim ldts_Temp As DataSet
        Dim ldt_Temp As DataTable

        Try

            ' Check whether the tax rate code is empty. 0 as empty
            If sFinTaxRateCode = "" Then
                lintFinRateCode = CInt("0")
                Return lintFinRateCode
            End If


            ' Looking for the code in dtTaxRateMain
            If dtTaxRateMain.Rows.Count > 0 Then
                ' Matches the imported Fin_TaxRateCode; only the first matching row is used.
                ldr_lookup = dtTaxRateMain.Select("Fin_TaxRateCode = '" & sFinTaxRateCode & "'")
                If ldr_lookup.Length > 0 Then
                    ' If not imported yet, get the existing tax rate code

                    If clsExtended.IsDBStrNull(ldr_lookup(0).Item("Fin_New_TaxRateCode")) = "" Then
                        ' An empty Fin_New_TaxRateCode means this row was not inserted in this
                        ' run, so an existing rate with the same group, code and description is
                        ' looked up. Single quotes are doubled to keep each value inside its SQL
                        ' literal.
                        strFilter = "SELECT * FROM M_TaxRate_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                    "      Code = '" & clsExtended.IsDBStrNull(ldr_lookup(0).Item("Code")).Replace("'", "''") & "' AND " & _
                                    "      Description = '" & clsExtended.IsDBStrNull(ldr_lookup(0).Item("Description")).Replace("'", "''") & "'"
                        lDataSet = clsConnection.gf_ExecuteDataset(strFilter)

                        ldts_Temp = lDataSet                                                                                            ' Get dataset for temp
                        If ldts_Temp.Tables.Count > 0 Then
                            ldt_Temp = ldts_Temp.Tables(0)
                            If ldt_Temp.Rows.Count > 0 Then
                                ' The first matching rate wins; no matching rate gives 0.
                                lintFinRateCode = ldt_Temp.Rows(0).Item("Fin_TaxRateCode")
                            Else
                                lintFinRateCode = 0
                            End If
                            ldt_Temp = Nothing
                        Else
                            lintFinRateCode = 0
                        End If
                        ldts_Temp = Nothing
                    Else
                        ' For example, imported code "5" whose row holds Fin_New_TaxRateCode "31"
                        ' returns 31.
                        lintFinRateCode = ldr_lookup(0).Item("Fin_New_TaxRateCode")
                    End If
                Else
                    lintFinRateCode = 0
                End If
            Else
                lintFinRateCode = 0
            End If

        Catch ex As Exception
            ' After an exception, the function returns whatever value had been assigned so far,
            ' which is 0 if none was assigned.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return lintFinRateCode
    End Function

#End Region

End Class
