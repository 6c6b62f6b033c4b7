' Restores audit adjustments and audit adjustment templates from an imported DataSet into the
' current company's database, returning False from each step when it fails. gf_AuditAdjustmentMain
' and gf_AuditAdjustmentDetail bulk-copy imported rows and their lookup tables into *_Restore
' staging tables and then run one stored procedure keyed on gCompanyCode. The reminder and
' template functions instead call an insert procedure once per row, using pf_AuditAdjCode and
' pf_AuditAdjTempCode to swap imported codes for the codes of matching live rows. The class fields
' dtAuditAdjMain, dtAuditAdjReminder, dtAuditAdjDetail, dtAuditAdjTemplate and
' dtAuditAdjTemplateDetail are set only by gf_AuditAdjustmentMain and gf_AuditAdjTemplate, so
' those two must run before the functions that read them. gf_AuditAdjustmentDetail also drops the
' staging tables that gf_AuditAdjustmentMain leaves behind, so Main must run before Detail.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    '*************************************************
    '   Restore Audit Adjustment for restore
    '*************************************************

    Private Function gf_AuditAdjustmentMain(ByRef ldataSet As DataSet) As Boolean

        ' Stages the imported audit adjustment headers and entities into
        ' Trx_AuditAdjustment_Main_Restore and M_Entity_Main_Restore, then runs the restore
        ' procedure. On success the two staging tables are left in place for
        ' gf_AuditAdjustmentDetail, which drops them.
        Dim lsSQL As String
        Dim lParFinAuditAdjCode As SqlParameter
        Dim ldsTmp As New DataSet
        Dim sStoreProc As String
        Dim arrSQLParams() As SqlParameter

        Try
            ' The result starts as True, and every failure path below sets it to False before
            ' leaving.
            gf_AuditAdjustmentMain = True

            sStoreProc = "Finproc_Trx_AuditAdjustment_MainRestoreInsert"

            ' If a named table is absent, IndexOf returns -1 and the indexer throws. The Catch
            ' turns that into a False result.
            If ldataSet.Tables.Count > 0 Then
                dtAuditAdjMain = ldataSet.Tables(ldataSet.Tables.IndexOf("Trx_AuditAdjustment_Main"))
                dtAuditAdjDetail = ldataSet.Tables(ldataSet.Tables.IndexOf("Trx_AuditAdjustment_Details"))
                dtAuditAdjReminder = ldataSet.Tables(ldataSet.Tables.IndexOf("Trx_AuditAdjustment_Reminder"))
            End If

            ' Any staging tables still present from an earlier run are listed from sys.tables and
            ' passed to gf_DropData before CREATE TABLE runs.
            lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Main_Restore', 'M_Entity_Main_Restore')"
            ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldsTmp)

            'Create the tables first
            lsSQL = "CREATE TABLE Trx_AuditAdjustment_Main_Restore(Fin_AuditAdjustmentCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL," & _
                    " EntityCode Fin_Code_Int NULL, JournalType Fin_Description NULL, JournalNo Fin_Code_NvarChar NULL, Remarks NVARCHAR(500) NULL, JournalDate datetime NULL," & _
                    " IncludeSegment BIT NULL, AggregateEntityCode Fin_Code_Int NULL, AggregateCode Fin_Description NULL, AggregateGroupCode Fin_Code_Int NULL," & _
                    " Fin_NextAuditAdjustmentCode Fin_Code_Int NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            ' The column types Fin_Code_Int, Fin_Description, Fin_Code_NvarChar and the rest are
            ' user-defined types, so they must already exist in the target database. The TimeStamp
            ' column is filled by the server, not by the copied data.
            clsConnection.gf_ExecuteDataset(lsSQL)

            'Trx_AuditAdjustment_Main
            If gf_BulkCopy("Trx_AuditAdjustment_Main_Restore", dtAuditAdjMain) = False Then gf_AuditAdjustmentMain = False : Exit Function

            ' gf_CreateCommonTblStr writes the CREATE statement into lsSQL, which is why lsSQL is
            ' executed straight afterwards. The entity rows come from the class field dtEntity,
            ' which this function only reads.
            gf_CreateCommonTblStr("M_Entity_Main", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)

            'M_Entity_Main
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then gf_AuditAdjustmentMain = False : Exit Function

            ' The procedure reads the staged rows itself, so its only parameter is the company
            ' code.
            lParFinAuditAdjCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParFinAuditAdjCode.Value = gCompanyCode

            'Using stored procedure
            If dtAuditAdjMain.Rows.Count > 0 Then
                ' When there are no header rows the procedure is skipped, but the result stays
                ' True and the staging tables remain.
                arrSQLParams = New SqlParameter() {lParFinAuditAdjCode}
                ' A return value of 0 from gf_ExecuteStoredProcedure counts as failure. The
                ' staging tables are then cleared so the next run starts empty.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProc, arrSQLParams) = 0 Then
                    lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Main_Restore', 'M_Entity_Main_Restore')"
                    ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
                    gf_DropData(ldsTmp)
                    gf_AuditAdjustmentMain = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' On any exception the same two staging tables are cleared, False is returned, and the
            ' error goes to gclsError.
            lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Main_Restore', 'M_Entity_Main_Restore')"
            ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldsTmp)
            gf_AuditAdjustmentMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function gf_AuditAdjustmentDetail() As Boolean

        ' Stages the imported detail lines with their industries, COA map and level-four COA
        ' lookups, then runs the details restore procedure. On every path it drops its own four
        ' staging tables together with the two left by gf_AuditAdjustmentMain.
        Dim lsSQL As String
        Dim lParFinAuditAdjCode As SqlParameter
        Dim ldsTmp As New DataSet
        Dim sStoreProc As String
        Dim arrSQLParams() As SqlParameter

        Try
            gf_AuditAdjustmentDetail = True

            sStoreProc = "Finproc_Trx_AuditAdjustment_DetailsRestoreInsert"

            ' This first clean-up covers only this function's four tables. The Main tables are
            ' still needed by the procedure called below.
            lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Details_Restore', 'M_Industries_Restore', 'Trx_COAMap_Restore', " & _
                    "               'M_COA_LevelFour_Restore')"
            ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldsTmp)

            'Create the tables first
            lsSQL = "CREATE TABLE Trx_AuditAdjustment_Details_Restore(Fin_AuditAdjustmentCode Fin_Code_Int NULL, COAMap_Code Fin_Code_Int NULL, Debit Fin_Value NULL," & _
                    " Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Fin_IndustriesCode Fin_Code_Int NULL," & _
                    " Fin_Customer_Location Fin_Code_Int NULL, Fin_Customer_Assets Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL, Fin_COA_Code Fin_Code_Int NULL)"
            ' The column list mirrors the detail fields. Forex_Rate uses Fin_Currency and the
            ' amounts use Fin_Value.
            clsConnection.gf_ExecuteDataset(lsSQL)

            'Trx_AuditAdjustment_Details
            If gf_BulkCopy("Trx_AuditAdjustment_Details_Restore", dtAuditAdjDetail) = False Then gf_AuditAdjustmentDetail = False : Exit Function

            ' The three lookup tables go through the same pattern: gf_CreateCommonTblStr builds
            ' the CREATE text, it is executed, and the matching class field is bulk-copied in. Any
            ' copy failure returns False at once.
            gf_CreateCommonTblStr("M_Industries", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)

            'M_Industries
            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then gf_AuditAdjustmentDetail = False : Exit Function

            gf_CreateCommonTblStr("Trx_COAMap", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)

            'Trx_COAMap
            If gf_BulkCopy("Trx_COAMap_Restore", dtCOAMap) = False Then gf_AuditAdjustmentDetail = False : Exit Function

            gf_CreateCommonTblStr("M_COA_LevelFour", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)

            'M_COA_LevelFour
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then gf_AuditAdjustmentDetail = False : Exit Function

            lParFinAuditAdjCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParFinAuditAdjCode.Value = gCompanyCode

            'Using stored procedure
            If dtAuditAdjDetail.Rows.Count > 0 Then
                ' The procedure runs only when there are detail rows. Main's staging tables are
                ' still present at this point, so the procedure can join against them.
                arrSQLParams = New SqlParameter() {lParFinAuditAdjCode}
                ' On failure all six staging tables are cleared, not only this function's four.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProc, arrSQLParams) = 0 Then
                    lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Details_Restore', 'M_Industries_Restore', 'Trx_AuditAdjustment_Main_Restore', " & _
                            "               'Trx_COAMap_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore')"
                    ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
                    gf_DropData(ldsTmp)
                    gf_AuditAdjustmentDetail = False
                    Exit Function
                End If
            End If

            ' After success all six staging tables are dropped, which ends the staging cycle that
            ' gf_AuditAdjustmentMain began.
            lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Details_Restore', 'M_Industries_Restore', 'Trx_AuditAdjustment_Main_Restore', " & _
                    "               'Trx_COAMap_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore')"
            ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldsTmp)

        Catch ex As Exception
            ' The exception path clears the same six tables as the success path.
            lsSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_AuditAdjustment_Details_Restore', 'M_Industries_Restore', 'Trx_AuditAdjustment_Main_Restore', " & _
                    "               'Trx_COAMap_Restore', 'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore')"
            ldsTmp = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldsTmp)
            gf_AuditAdjustmentDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function gf_AuditAdjustmentReminder() As Boolean

        ' Inserts one reminder for each imported reminder row, keyed on the live audit adjustment
        ' code that matches the imported one. It reads dtAuditAdjReminder and dtAuditAdjMain,
        ' which gf_AuditAdjustmentMain sets.
        Dim Sql As String
        Dim parFin_AuditAdjustmentCode As SqlParameter
        Dim arrSQLParams() As SqlParameter
        Dim i As Integer

        Try
            gf_AuditAdjustmentReminder = True

            Sql = "Finproc_Trx_AuditAdjustment_ReminderInsert"

            ' One parameter object is reused across rows, and only its Value changes on each pass.
            parFin_AuditAdjustmentCode = New SqlParameter("@Fin_AuditAdjustmentCode", SqlDbType.Int)

            With dtAuditAdjReminder
                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1
                        ' pf_AuditAdjCode returns "0" when no live match is found, so such a
                        ' reminder is still sent, with code 0. SqlClient converts the returned
                        ' string to the Int parameter.
                        parFin_AuditAdjustmentCode.Value = pf_AuditAdjCode(clsExtended.IsDBStrNull(.Rows(i).Item("Fin_AuditAdjustmentCode")))

                        arrSQLParams = New SqlParameter() {parFin_AuditAdjustmentCode}
                        ' The first failing call ends the function with False. Reminders sent
                        ' before it are not undone here.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, Sql, arrSQLParams) = 0 Then gf_AuditAdjustmentReminder = False : Exit Function
                    Next
                End If
            End With

        Catch ex As Exception
            gf_AuditAdjustmentReminder = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function pf_AuditAdjCode(ByRef sFinAuditAdjCode As Object) As String

        ' Maps an imported audit adjustment code to the code of the live Trx_AuditAdjustment_Main
        ' row with the same JournalType, JournalNo, journal day and GroupCode. For example, if
        ' imported code 57 matches a live row whose code is 1203, the result is "1203". Every miss
        ' or error gives "0".
        Dim ldsTmp As DataSet
        Dim lSQL As String
        Dim ldtTmp As DataTable
        Dim ldrSelectRows() As DataRow

        Try
            'Default
            pf_AuditAdjCode = "0"

            ldsTmp = New DataSet

            ' An empty code returns "0" without any lookup. The parameter is Object and Option
            ' Strict is Off, so this comparison is resolved at run time.
            If sFinAuditAdjCode = "" Then
                pf_AuditAdjCode = "0" : Exit Function
            End If

            If dtAuditAdjMain.Rows.Count > 0 Then
                'Find the audit adjustment in dtAuditAdjMain
                ldrSelectRows = dtAuditAdjMain.Select("Fin_AuditAdjustmentCode = '" & sFinAuditAdjCode & "'")

                'Look for the audit adjustment in the live database
                If ldrSelectRows.Length > 0 Then
                    ' Single quotes in JournalType and JournalNo are doubled to keep the SQL
                    ' literals intact. Both dates pass through CONVERT style 106 (dd mon yyyy) and
                    ' back to DATETIME, so the time of day is discarded and only the calendar day
                    ' is compared. The .NET side formats with the invariant culture, so month
                    ' names stay English whatever the local culture is.
                    lSQL = "SELECT Fin_AuditAdjustmentCode FROM Trx_AuditAdjustment_Main WITH (NOLOCK) WHERE JournalType= '" & ldrSelectRows(0).Item("JournalType").ToString().Replace("'", "''") & "' AND JournalNo= '" & ldrSelectRows(0).Item("JournalNo").ToString().Replace("'", "''") & "' AND " & _
                            "      CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) = " & _
                            "      CONVERT(DATETIME, CONVERT(CHAR(25), '" & CDate(ldrSelectRows(0).Item("JournalDate")).ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106)) AND " & _
                            "      GroupCode='" & gCompanyCode & "'"
                    ldsTmp = clsConnection.gf_ExecuteDataset(lSQL)
                End If

                ' When no imported row matched, ldsTmp is still the empty DataSet created above.
                ' It has no tables, so the default "0" stands.
                With ldsTmp
                    If Not ldsTmp Is Nothing Then
                        If .Tables.Count > 0 Then
                            ldtTmp = .Tables(0)
                            If ldtTmp.Rows.Count > 0 Then
                                ' If several live rows share the same journal type, number, day
                                ' and group, the first row returned wins.
                                pf_AuditAdjCode = CStr(ldtTmp.Rows(0).Item("Fin_AuditAdjustmentCode"))
                            Else
                                pf_AuditAdjCode = "0"
                            End If
                            ldtTmp = Nothing
                        Else
                            pf_AuditAdjCode = "0"
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            ' Any exception is reported and the result is forced to "0".
            gclsError.gf_ErrorHandler(ex, True)
            pf_AuditAdjCode = "0"
        End Try

    End Function

    Private Function gf_AuditAdjTemplate(ByRef lDataSet As DataSet) As Boolean

        ' Captures the template header and detail tables into class fields, then inserts each
        ' template header through Finproc_Trx_AuditAdjustment_TemplateMainInsert. These headers
        ' must exist in the live table before gf_AuditAdjTemplateDetail runs, because
        ' pf_AuditAdjTempCode looks them up there.
        Dim lParFin_AuditAdjTemplateCode As SqlParameter
        Dim lParAuditAdj_Template_Code As SqlParameter
        Dim lParGroupCode As SqlParameter
        Dim lParSubGroupCode As SqlParameter
        Dim lParEntityCode As SqlParameter
        Dim lParDescription As SqlParameter
        Dim lParTemplateType As SqlParameter
        Dim lParRemarks As SqlParameter
        Dim lParIncludeSegment As SqlParameter
        Dim lParAggregateEntityCode As SqlParameter
        Dim lParAggregateCode As SqlParameter
        Dim lParAggregateGroupCode As SqlParameter
        Dim lParLoginID As SqlParameter
        Dim lpar_Output As SqlParameter
        Dim Sql As String
        Dim arrSQLParams() As SqlParameter
        Dim i As Integer

        Try
            gf_AuditAdjTemplate = True
            Sql = "Finproc_Trx_AuditAdjustment_TemplateMainInsert"

            'Trx_AuditAdjustment_TemplateMain
            If lDataSet.Tables.Count > 0 Then
                dtAuditAdjTemplate = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_AuditAdjustment_TemplateMain"))
                dtAuditAdjTemplateDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_AuditAdjustment_TemplateDetails"))

            End If

            ' The parameters are created once and overwritten for each row. This works because
            ' every value is assigned again on each pass.
            lParFin_AuditAdjTemplateCode = New SqlParameter("@Fin_AuditAdjTemplateCode", SqlDbType.Int)
            lParAuditAdj_Template_Code = New SqlParameter("@AuditAdj_Template_Code", SqlDbType.NVarChar, 20)
            lParGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            lParEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            lParDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParTemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            lParRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            lParIncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            lParAggregateEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            lParAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            lParAggregateGroupCode = New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            lParLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            lpar_Output = New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)


            With dtAuditAdjTemplate
                If .Rows.Count > 0 Then
                    Dim drRows As DataRow

                    For i = 0 To .Rows.Count - 1
                        drRows = .Rows(i)
                        ' The template code is always sent as 0, never as the imported value. The
                        ' group always comes from gCompanyCode, not from the imported row.
                        lParFin_AuditAdjTemplateCode.Value = 0
                        lParAuditAdj_Template_Code.Value = CStr(clsExtended.IsDBStrNull(drRows.Item("AuditAdj_Template_Code")))
                        lParGroupCode.Value = gCompanyCode
                        ' Entity-type codes from the import go through pf_EntityCodeTrans before
                        ' they are sent.
                        lParSubGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(drRows.Item("SubGroupCode")))
                        lParEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(drRows.Item("EntityCode")))
                        lParDescription.Value = CStr(clsExtended.IsDBStrNull(drRows.Item("Description")))
                        lParTemplateType.Value = CStr(clsExtended.IsDBStrNull(drRows.Item("TemplateType")))
                        lParRemarks.Value = CStr(clsExtended.IsDBStrNull(drRows.Item("Remarks")))
                        lParIncludeSegment.Value = drRows.Item("IncludeSegment")
                        ' Only one of the two aggregate parameters is nonzero. For example, an
                        ' imported AggregateEntityCode of 12 sends pf_EntityCodeTrans(12) with
                        ' group 0. An AggregateEntityCode of 0 or null sends entity 0 and the
                        ' translated AggregateGroupCode.
                        If clsExtended.IsDBNumberNull(drRows.Item("AggregateEntityCode")) > 0 Then
                            lParAggregateEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(drRows.Item("AggregateEntityCode")))
                            lParAggregateGroupCode.Value = 0
                        Else
                            lParAggregateEntityCode.Value = 0
                            lParAggregateGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(drRows.Item("AggregateGroupCode")))
                        End If
                        ' AggregateCode and IncludeSegment are passed through unchanged, so a
                        ' DBNull in the row reaches the procedure as DBNull.
                        lParAggregateCode.Value = drRows.Item("AggregateCode")
                        lParLoginID.Value = clsExtended.IsDBNumberNull(drRows.Item("LoginId"))
                        lpar_Output.Direction = ParameterDirection.Output

                        arrSQLParams = New SqlParameter() {lParFin_AuditAdjTemplateCode, lParAuditAdj_Template_Code, lParGroupCode, lParSubGroupCode, lParEntityCode, _
                                                           lParDescription, lParTemplateType, lParRemarks, lParIncludeSegment, lParAggregateEntityCode, _
                                                           lParAggregateCode, lParAggregateGroupCode, lParLoginID, lpar_Output}
                        ' A failed insert stops the loop and returns False. Headers inserted
                        ' before it stay in place.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, Sql, arrSQLParams) = 0 Then gf_AuditAdjTemplate = False : Exit For

                        drRows = Nothing
                    Next
                End If
            End With

        Catch ex As Exception
            gf_AuditAdjTemplate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function gf_AuditAdjTemplateDetail() As Boolean

        ' Inserts each imported template detail line, translating the template, COA map, industry
        ' and level-four COA codes through lookup helpers. The amounts and the customer location
        ' and assets values are sent unchanged. It depends on gf_AuditAdjTemplate having set both
        ' template tables and inserted the headers first.
        Dim lParAuditAdjTemplateCode As SqlParameter
        Dim lParCOAMapCode As SqlParameter
        Dim lParDebit As SqlParameter
        Dim lParCredit As SqlParameter
        Dim LParForexRate As SqlParameter
        Dim lParForexDebit As SqlParameter
        Dim lParForexCredit As SqlParameter
        Dim lParIndustriesCode As SqlParameter
        Dim lParCustomer_Location As SqlParameter
        Dim lParCustomer_Assets As SqlParameter
        Dim lParCOA4Code As SqlParameter
        Dim Sql As String
        Dim arrSQLParams() As SqlParameter
        Dim i As Integer

        Try
            gf_AuditAdjTemplateDetail = True

            Sql = "Finproc_Trx_AuditAdjustment_TemplateDetailsInsert"

            'Trx_AuditAdjustment_TemplateDetails
            lParAuditAdjTemplateCode = New SqlParameter("@Fin_AuditAdjTemplateCode", SqlDbType.Int)
            lParCOAMapCode = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            lParDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            lParCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            LParForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            lParForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            lParForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            lParIndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            lParCustomer_Location = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            lParCustomer_Assets = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)
            lParCOA4Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dtAuditAdjTemplateDetail
                If .Rows.Count > 0 Then
                    Dim drRows As DataRow

                    For i = 0 To .Rows.Count - 1
                        drRows = .Rows(i)

                        ' pf_AuditAdjTempCode returns "0" when the header has no live match, and
                        ' the line is still sent with template code 0.
                        lParAuditAdjTemplateCode.Value = pf_AuditAdjTempCode(clsExtended.IsDBStrNull(drRows.Item("Fin_AuditAdjTemplateCode")))
                        lParCOAMapCode.Value = pf_COAMapCode(clsExtended.IsDBStrNull(drRows.Item("COAMap_Code")))
                        ' The Decimal parameters are given no precision or scale, so SqlClient
                        ' takes them from each value.
                        lParDebit.Value = drRows.Item("Debit")
                        lParCredit.Value = drRows.Item("Credit")
                        LParForexRate.Value = drRows.Item("Forex_Rate")
                        lParForexDebit.Value = drRows.Item("Forex_Debit")
                        lParForexCredit.Value = drRows.Item("Forex_Credit")
                        lParIndustriesCode.Value = pf_indusCode(clsExtended.IsDBStrNull(drRows.Item("Fin_IndustriesCode")))
                        lParCustomer_Location.Value = drRows.Item("Fin_Customer_Location")
                        lParCustomer_Assets.Value = drRows.Item("Fin_Customer_Assets")
                        lParCOA4Code.Value = pf_COA4(clsExtended.IsDBStrNull(drRows.Item("Fin_COA_Code")))


                        arrSQLParams = New SqlParameter() {lParAuditAdjTemplateCode, lParCOAMapCode, lParDebit, lParCredit, LParForexRate, _
                                                           lParForexDebit, lParForexCredit, lParIndustriesCode, lParCustomer_Location, lParCustomer_Assets, _
                                                           lParCOA4Code}
                        ' The first failed insert ends the function with False. Earlier lines are
                        ' not undone.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, Sql, arrSQLParams) = 0 Then gf_AuditAdjTemplateDetail = False : Exit Function

                        drRows = Nothing
                    Next
                End If
            End With

        Catch ex As Exception
            gf_AuditAdjTemplateDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function pf_AuditAdjTempCode(ByRef sFinAuditAdjTempCode As String) As String

        ' Maps an imported template code to the live Trx_AuditAdjustment_TemplateMain code whose
        ' GroupCode, AuditAdj_Template_Code, Description and TemplateType all match. It returns
        ' "0" when no match is found.
        Dim ldtTmp As DataTable
        Dim ldsTmp As DataSet
        Dim lSQL As String
        Dim ldrSelectRows() As DataRow
        Dim sAuditAdj_Template_Code As String
        Dim sDescription As String

        Try
            ldsTmp = New DataSet

            ' An empty code returns "0" without a lookup.
            If sFinAuditAdjTempCode = "" Then
                pf_AuditAdjTempCode = "0" : Exit Function
            End If

            ' If the template table has no rows, ldsTmp stays an empty DataSet and the result
            ' falls through to "0" below.
            If dtAuditAdjTemplate.Rows.Count > 0 Then
                'Find the template in dtAuditAdjTemplate
                ldrSelectRows = dtAuditAdjTemplate.Select("Fin_AuditAdjTemplateCode = '" & sFinAuditAdjTempCode & "'")

                'Look for the template in the live database
                If ldrSelectRows.Length > 0 Then
                    ' CStr throws on a DBNull code or description. The Catch then returns "0".
                    ' Quotes are doubled afterwards for the SQL literals.
                    sAuditAdj_Template_Code = CStr(ldrSelectRows(0).Item("AuditAdj_Template_Code"))
                    sDescription = CStr(ldrSelectRows(0).Item("Description"))
                    sAuditAdj_Template_Code = sAuditAdj_Template_Code.Replace("'", "''")
                    sDescription = sDescription.Replace("'", "''")

                    lSQL = "SELECT Fin_AuditAdjTemplateCode FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'" & _
                           " AND AuditAdj_Template_Code = '" & sAuditAdj_Template_Code & "'" & _
                           " AND " & _
                           "      Description = '" & sDescription & "'" & _
                           " AND TemplateType = '" & ldrSelectRows(0).Item("TemplateType").ToString().Replace("'", "''") & "'"
                    ldsTmp = clsConnection.gf_ExecuteDataset(lSQL)
                End If
            End If

            With ldsTmp
                If .Tables.Count > 0 Then
                    ldtTmp = .Tables(0)
                    If ldtTmp.Rows.Count > 0 Then
                        ' When several live templates match, the first row returned is used.
                        pf_AuditAdjTempCode = CStr(ldtTmp.Rows(0).Item("Fin_AuditAdjTemplateCode"))
                    Else
                        pf_AuditAdjTempCode = "0"
                    End If
                    ldtTmp = Nothing
                Else
                    pf_AuditAdjTempCode = "0"
                End If

            End With

        Catch ex As Exception
            ' Any exception yields "0" and is reported through gclsError.
            pf_AuditAdjTempCode = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
