' Imports ratio report definitions and inter-segment summary balances from a loaded DataSet into
' the database for the current company group (gCompanyCode). RatioReport puts the header and
' detail tables into the shared fields dtRatioReport and dtRatioReportDetail and inserts each
' header. RatioReportDetail reads both fields, so it has to run after RatioReport. For each detail
' row it calls pf_RatioCode, which matches the row's exported header code in dtRatioReport and
' asks the database for the local code by description and type. InterIndustries, InterLocation and
' InterAssets each bulk copy an inter-segment table plus period, entity and level-four account
' tables (and industries for the first) into _Restore tables, run one restore-insert procedure,
' then look the restore tables up again and pass them to gf_DropData.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Public Class clsImport : Inherits clsData

    ''' <summary>
    ''' Returns "" for an empty code. Otherwise it returns the database's Fin_CustomReport for the
    ''' first dtCustomReport row that equals the code and whose lookup returns a row, or "0" when no
    ''' row resolves or an error occurs. Example: code "7" matching one row whose lookup returns
    ''' nothing ends as "0".
    ''' </summary>
    Private Function pf_CustomizeCode(ByRef CustomizeCode As String) As String
        Try
            pf_CustomizeCode = "0"

            ' An empty code returns "" before dtCustomReport is read, so callers can tell "no
            ' code" ("") from "not resolved" ("0").
            If CustomizeCode = "" Then
                pf_CustomizeCode = ""
                Exit Try
            End If

            Dim lDataset As DataSet
            Dim lCommand As SqlParameter
            Dim lReturn As SqlParameter
            Dim lCustomRptName As SqlParameter
            Dim lSpName As String


            lSpName = "Finproc_Trx_Custom_Report_ImportSelect"

            With dtCustomReport
                If .Rows.Count > 0 Then
                    ' Rows are scanned in order, and several rows may carry the same code. Each
                    ' match runs its own lookup until one of them returns a row.
                    For mCount As Integer = 0 To .Rows.Count - 1
                        ' Under Option Strict Off this is a late-bound comparison of the cell with
                        ' the string code.
                        If .Rows(mCount).Item("Fin_CustomReport") = CustomizeCode Then
                            lCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
                            lReturn = New SqlParameter("@CustomRptCode", SqlDbType.NVarChar)
                            lCustomRptName = New SqlParameter("@CustomRptName", SqlDbType.NVarChar)

                            ' The lookup is scoped to the company group and keyed on the matched
                            ' row's Custom_Rpt_Code and Custom_Rpt_Name, so the local code is
                            ' found by report code and name rather than by the exported
                            ' Fin_CustomReport value.
                            lCommand.Value = gCompanyCode
                            lReturn.Value = .Rows(mCount).Item("Custom_Rpt_Code")
                            lCustomRptName.Value = .Rows(mCount).Item("Custom_Rpt_Name")

                            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lSpName, New SqlParameter() {lCommand, lReturn, lCustomRptName})

                            ' Only the first returned row is used, and Exit For ends the scan as
                            ' soon as a code is found.
                            If lDataset.Tables(0).Rows.Count > 0 Then
                                pf_CustomizeCode = CStr(lDataset.Tables(0).Rows(0).Item("Fin_CustomReport"))
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' After reporting the error, the result is forced to "0", the same value an unresolved
            ' code gives.
            gclsError.gf_ErrorHandler(ex, True)
            pf_CustomizeCode = "0"
        End Try
    End Function

    ''' <summary>
    ''' Loads the header and detail tables into the shared fields, then inserts each header row
    ''' through Finproc_Trx_Ratio_Main_Insert. Returns False at the first insert that reports 0 or
    ''' on any exception; otherwise it returns True, including when there are no header rows.
    ''' </summary>
    Private Function RatioReport(ByRef lDataset As DataSet) As Boolean
        Try
            RatioReport = True

            Dim lCommand As SqlParameter
            Dim lReturn As SqlParameter
            Dim lCustomName As SqlParameter
            Dim lCustomRptDescription As SqlParameter
            Dim lCustomRptSequence As SqlParameter
            Dim lCustomRptFormula As SqlParameter
            Dim lCustomRptGroup As SqlParameter
            Dim lCustomRptType As SqlParameter
            Dim lLoginId As SqlParameter
            Dim lSpName As String
            Dim lFin_Custom As SqlParameter
            Dim lCustomCode As SqlParameter


            lSpName = "Finproc_Trx_Ratio_Main_Insert"

            ' When the DataSet holds no tables, both fields keep whatever they held before, and
            ' the loop below runs over that earlier data.
            If lDataset.Tables.Count > 0 Then
                ' Tables are found by name. dtRatioReportDetail is read later by RatioReportDetail
                ' and dtRatioReport by pf_RatioCode, so this method must run before either.
                dtRatioReport = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Ratio_Main"))
                dtRatioReportDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Ratio_Detail"))
            End If

            ' Each parameter object is built once and its value overwritten for every row. A new
            ' array wraps the same objects for each call.
            lFin_Custom = New SqlParameter("@FinRatioReport", SqlDbType.Int)
            lCommand = New SqlParameter("@GroupCode", SqlDbType.Int)

            lReturn = New SqlParameter("@Ratio_Rpt_Code", SqlDbType.NVarChar, 100)
            lCustomName = New SqlParameter("@Ratio_Rpt_Name", SqlDbType.NVarChar, 100)
            lCustomRptDescription = New SqlParameter("@Ratio_Rpt_Description", SqlDbType.NVarChar, 100)
            lCustomRptSequence = New SqlParameter("@Ratio_Rpt_Sequence", SqlDbType.NVarChar, 20)
            lCustomRptFormula = New SqlParameter("@Ratio_Rpt_Formula", SqlDbType.NVarChar, 100)
            lCustomRptGroup = New SqlParameter("@Ratio_Rpt_Group", SqlDbType.NVarChar, 100)
            lCustomRptType = New SqlParameter("@Ratio_Rpt_Type", SqlDbType.NVarChar, 50)
            lLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lCustomCode = New SqlParameter("@Fin_RatioReportReturn", SqlDbType.Int)

            With dtRatioReport
                If .Rows.Count > 0 Then
                    For mCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(mCount)
                            ' @FinRatioReport is always 0 here, so the header code is not taken
                            ' from the exported row. The exported Fin_RatioReport is only used
                            ' later, to match detail rows to their header.
                            lFin_Custom.Value = 0
                            lCommand.Value = gCompanyCode

                            lReturn.Value = IsDBStrNull(.Item("Ratio_Rpt_Code"))
                            lCustomName.Value = IsDBStrNull(.Item("Ratio_Rpt_Name"))
                            lCustomRptDescription.Value = IsDBStrNull(.Item("Ratio_Rpt_Description"))
                            lCustomRptSequence.Value = IsDBStrNull(.Item("Ratio_Rpt_Sequence"))
                            lCustomRptFormula.Value = IsDBStrNull(.Item("Ratio_Rpt_Formula"))
                            lCustomRptGroup.Value = IsDBStrNull(.Item("Ratio_Rpt_Group"))
                            lCustomRptType.Value = IsDBStrNull(.Item("Ratio_Rpt_Type"))
                            lLoginId.Value = IsDBNumberNull(.Item("LoginId"))

                            ' @Fin_RatioReportReturn is marked as output, but its value is not
                            ' read after the call.
                            lCustomCode.Direction = ParameterDirection.Output

                            ' A return of 0 from gf_ExecuteStoredProcedure counts as failure and
                            ' stops the import at this row with False; later rows are not
                            ' inserted.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, New SqlParameter() {lFin_Custom, lCommand, lReturn, lCustomName, lCustomRptDescription, lCustomRptSequence, lCustomRptFormula, lCustomRptGroup, lCustomRptType, lLoginId, lCustomCode}) = 0 Then
                                RatioReport = False
                                Exit Function
                            End If

                        End With
                    Next mCount
                End If
            End With

        Catch ex As Exception
            RatioReport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each row of dtRatioReportDetail through Finproc_Trx_Ratio_Detail_Insert, replacing
    ''' the row's exported Fin_RatioReport with the code pf_RatioCode resolves. Relies on
    ''' RatioReport having filled both shared tables and inserted the headers. Stops with False at
    ''' the first call that returns 0, or at any exception, including one raised inside
    ''' pf_RatioCode.
    ''' </summary>
    Private Function RatioReportDetail() As Boolean
        Try
            RatioReportDetail = True

            Dim lCommand As SqlParameter
            Dim lReturn As SqlParameter
            Dim lRatioDescription As SqlParameter
            Dim lFromCOA As SqlParameter
            Dim lToCOA As SqlParameter
            Dim lLoginId As SqlParameter
            Dim lSpName As String


            lSpName = "Finproc_Trx_Ratio_Detail_Insert"

            lReturn = New SqlParameter("@Fin_RatioReport", SqlDbType.Int)
            lCommand = New SqlParameter("@RatioGroup", SqlDbType.NVarChar, 20)

            lRatioDescription = New SqlParameter("@RatioDescription", SqlDbType.NVarChar, 100)
            lFromCOA = New SqlParameter("@FromCOA", SqlDbType.NVarChar, 20)
            lToCOA = New SqlParameter("@ToCOA", SqlDbType.NVarChar, 20)
            lLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            With dtRatioReportDetail
                If .Rows.Count > 0 Then
                    For mCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(mCount)
                            ' The exported header code is turned into a string and resolved for
                            ' every row. pf_RatioCode may give "" (empty or unmatched code) or "0"
                            ' (no header rows) instead of a local code, and that string is what is
                            ' bound to the Int parameter.
                            lReturn.Value = pf_RatioCode(CStr(IsDBNumberNothing(.Item("Fin_RatioReport"))))
                            lCommand.Value = IsDBStrNull(.Item("RatioGroup"))

                            lRatioDescription.Value = IsDBStrNull(.Item("RatioDescription"))
                            lFromCOA.Value = IsDBStrNull(.Item("FromCOA"))
                            lToCOA.Value = IsDBStrNull(.Item("ToCOA"))
                            lLoginId.Value = IsDBNumberNull(.Item("LoginId"))

                            ' Same failure rule as the header insert: a 0 from
                            ' gf_ExecuteStoredProcedure ends the loop with False.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSpName, New SqlParameter() {lReturn, lCommand, lRatioDescription, lFromCOA, lToCOA, lLoginId}) = 0 Then
                                RatioReportDetail = False
                                Exit Function
                            End If
                        End With
                    Next mCount
                End If
            End With

        Catch ex As Exception
            RatioReportDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the local Fin_RatioReport for an exported header code: "" when the code is empty or
    ''' unresolved, and "0" when there are no header rows. Errors pass to the caller.
    ''' </summary>
    Private Function pf_RatioCode(ByRef sFinRatioReport As String) As String
        pf_RatioCode = "0"

        Dim lDataset As DataSet
        Dim lCustomRptCommand As SqlParameter
        Dim lCustomRptDescription As SqlParameter
        Dim lCustomRptType As SqlParameter
        Dim dsView As DataSet
        Dim dt As DataTable
        Dim lSpName As String
        Dim drArray() As DataRow

        lSpName = "Finproc_Trx_Ratio_Report_ImportSelect"
        ' Starting from an empty DataSet lets the checks below treat "no matching header" exactly
        ' like "lookup returned no table".
        lDataset = New DataSet

        If sFinRatioReport = "" Then
            pf_RatioCode = ""
            Exit Function
        End If

        ' With no header rows the result stays "0". An empty input code gives "".
        If dtRatioReport.Rows.Count > 0 Then
            ' The code is compared as a quoted literal. For code "12" the filter is
            ' Fin_RatioReport = '12', and only the first matching row is used below.
            drArray = dtRatioReport.Select("Fin_RatioReport = '" & sFinRatioReport & "'")

            ' When no header matches, lDataset stays the empty DataSet created above. It has no
            ' tables, so the result becomes "".
            If drArray.Length > 0 Then
                lCustomRptCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
                lCustomRptDescription = New SqlParameter("@Ratio_Rpt_Description", SqlDbType.NVarChar)
                lCustomRptType = New SqlParameter("@Ratio_Rpt_Type", SqlDbType.NVarChar)

                lCustomRptCommand.Value = gCompanyCode
                ' The local header is looked up by the description and type that RatioReport
                ' inserted, within the company group, not by the exported code.
                lCustomRptDescription.Value = drArray(0).Item("Ratio_Rpt_Description")
                lCustomRptType.Value = drArray(0).Item("Ratio_Rpt_Type")

                lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lSpName, New SqlParameter() {lCustomRptCommand, lCustomRptDescription, lCustomRptType})
            End If

            dsView = lDataset

            If Not lDataset Is Nothing Then
                If dsView.Tables.Count > 0 Then
                    dt = dsView.Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first returned row counts; any further rows are ignored.
                        pf_RatioCode = CStr(dt.Rows(0).Item("Fin_RatioReport"))
                    Else
                        pf_RatioCode = ""
                    End If
                    dt = Nothing
                Else
                    pf_RatioCode = ""
                End If
                dsView = Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Stages inter-industry summary rows and their reference tables into _Restore tables, then
    ''' runs Finproc_Trx_COA_Summary_Inter_IndrustriesRestoreInsert for the company group. It then
    ''' passes the restore tables to gf_DropData. Returns False when a bulk copy fails, the
    ''' procedure returns 0, or an exception occurs.
    ''' </summary>
    Private Function InterIndustries() As Boolean
        Dim lDataset As New DataSet
        ' Lists the restore tables that exist right now. The same query is run again before every
        ' later gf_DropData call, so each call is given the tables present at that moment.
        Dim mSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Indrustries_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore', 'M_Industries_Restore', 'M_Industries_Restore')"

        Try
            InterIndustries = True
            Dim lCommand As SqlParameter
            Dim lSQL As String

            lSQL = "Finproc_Trx_COA_Summary_Inter_IndrustriesRestoreInsert"

            'CREATE RESTORE TABLE FOR REFERENCE
            lDataset = gf_ExecuteDataset(mSQL)
            ' The existing restore tables are passed to gf_DropData before any CREATE TABLE below
            ' runs with the same names.
            gf_DropData(lDataset)

            ' The column list uses the database's Fin_Code_Int, Fin_Value and Fin_Currency types.
            ' gf_BulkCopy fills it from dtInterIndustries, so this layout and that table's columns
            ' must stay in step.
            mSQL = "CREATE TABLE Trx_COA_Summary_Inter_Indrustries_Restore(Fin_COA_Summary_Inter_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL," & _
                    " SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL," & _
                    " ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Forex_ImportRate Fin_Currency NULL," & _
                    " Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp timestamp NULL)"
            gf_ExecuteDataset(mSQL)

            ' A failed bulk copy returns False at once, and the restore procedure is not run.
            If Not gf_BulkCopy("Trx_COA_Summary_Inter_Indrustries_Restore", dtInterIndustries) Then
                InterIndustries = False
                Exit Function
            End If

            ' mSQL is passed in and then executed on the next line, so the statement run is
            ' whatever gf_CreateCommonTblStr leaves in it for M_Period.
            gf_CreateCommonTblStr("M_Period", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                InterIndustries = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                InterIndustries = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", mSQL)
            gf_ExecuteDataset(mSQL)
            ' Every reference table is created and filled before the procedure runs: period,
            ' entity, level-four account, then industries.
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                InterIndustries = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Industries", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                InterIndustries = False
                Exit Function
            End If

            lCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
            lCommand.Value = gCompanyCode

            With dtInterIndustries
                ' The procedure runs only when there are inter-industry rows. With none, the
                ' reference tables are still filled and then handed to gf_DropData, and the method
                ' returns True.
                If .Rows.Count > 0 Then
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSQL, New SqlParameter() {lCommand}) = 0 Then
                        ' On a 0 return, the restore tables are listed again and passed to
                        ' gf_DropData before returning False.
                        mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Indrustries_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore', 'M_Industries_Restore', 'M_Industries_Restore')"
                        lDataset = gf_ExecuteDataset(mSQL)
                        gf_DropData(lDataset)
                        InterIndustries = False
                        Exit Function
                    End If
                End If
            End With

            ' On success the same lookup and drop run, so the restore tables are passed to
            ' gf_DropData on this path as well.
            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Indrustries_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore', 'M_Industries_Restore', 'M_Industries_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
        Catch ex As Exception
            ' The catch repeats the lookup and drop for any restore tables created before the
            ' exception, then reports the error and returns False.
            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Indrustries_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore', 'M_Industries_Restore', 'M_Industries_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
            gclsError.gf_ErrorHandler(ex, True)
            InterIndustries = False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same staging steps as InterIndustries for inter-country location rows, using
    ''' period, entity and level-four account tables but no industries table. It ends in
    ''' Finproc_Trx_COA_Summary_Inter_Country_LocationRestoreInsert.
    ''' </summary>
    Private Function InterLocation() As Boolean
        Dim lDataset As New DataSet
        ' The lookup names only the four restore tables this method creates; M_Industries_Restore
        ' is not part of it.
        Dim mSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Location_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"

        Try
            InterLocation = True
            Dim lCommand As SqlParameter
            Dim lSQL As String

            lSQL = "Finproc_Trx_COA_Summary_Inter_Country_LocationRestoreInsert"

            'CREATE RESTORE TABLE FOR REFERENCE
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)

            ' Same column layout as the industries restore table, except that Fin_CountryCode
            ' takes the place of Fin_IndustriesCode.
            mSQL = "CREATE TABLE Trx_COA_Summary_Inter_Country_Location_Restore(Fin_COA_Summary_Inter_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL," & _
                    " SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL," & _
                    " ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Forex_ImportRate Fin_Currency NULL," & _
                    " Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp timestamp NULL)"
            gf_ExecuteDataset(mSQL)

            ' A failed bulk copy of dtInterLocation returns False before any reference table is
            ' created.
            If Not gf_BulkCopy("Trx_COA_Summary_Inter_Country_Location_Restore", dtInterLocation) Then
                InterLocation = False
                Exit Function
            End If

            ' The reference tables follow in a fixed order: period, entity, level-four account.
            ' Each is created from the statement gf_CreateCommonTblStr leaves in mSQL.
            gf_CreateCommonTblStr("M_Period", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                InterLocation = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                InterLocation = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                InterLocation = False
                Exit Function
            End If

            lCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
            lCommand.Value = gCompanyCode

            With dtInterLocation
                ' The procedure runs only when dtInterLocation has rows. Otherwise the staged
                ' tables are dropped and True is returned.
                If .Rows.Count > 0 Then
                    ' A 0 return lists and drops the restore tables before returning False.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSQL, New SqlParameter() {lCommand}) = 0 Then
                        mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Location_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
                        lDataset = gf_ExecuteDataset(mSQL)
                        gf_DropData(lDataset)
                        InterLocation = False
                        Exit Function
                    End If
                End If
            End With

            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Location_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
        Catch ex As Exception
            ' The catch lists and drops the restore tables, then reports the error and returns
            ' False.
            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Location_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
            gclsError.gf_ErrorHandler(ex, True)
            InterLocation = False
        End Try
    End Function
    ''' <summary>
    ''' Same staging sequence as InterLocation, for inter-country asset rows from dtInterAssets. It
    ''' ends in Finproc_Trx_COA_Summary_Inter_Country_AssetsRestoreInsert.
    ''' </summary>
    Private Function InterAssets() As Boolean
        Dim lDataset As New DataSet
        Dim mSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Assets_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"

        Try
            InterAssets = True
            Dim lCommand As SqlParameter
            Dim lSQL As String

            lSQL = "Finproc_Trx_COA_Summary_Inter_Country_AssetsRestoreInsert"

            'CREATE RESTORE TABLE FOR REFERENCE
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)

            ' Same column layout as the location restore table; only the table name differs.
            mSQL = "CREATE TABLE Trx_COA_Summary_Inter_Country_Assets_Restore(Fin_COA_Summary_Inter_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL," & _
                    " SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL," & _
                    " ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Forex_ImportRate Fin_Currency NULL," & _
                    " Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp timestamp NULL)"
            gf_ExecuteDataset(mSQL)

            ' The asset rows are copied first; if that fails, False is returned before the
            ' reference tables are made.
            If Not gf_BulkCopy("Trx_COA_Summary_Inter_Country_Assets_Restore", dtInterAssets) Then
                InterAssets = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                InterAssets = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                InterAssets = False
                Exit Function
            End If

            ' The level-four account table is the last reference table here, since no industries
            ' table is staged for assets.
            gf_CreateCommonTblStr("M_COA_LevelFour", mSQL)
            gf_ExecuteDataset(mSQL)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                InterAssets = False
                Exit Function
            End If

            lCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
            lCommand.Value = gCompanyCode

            With dtInterAssets
                ' The procedure is skipped when dtInterAssets is empty, and the method still
                ' returns True after the drop.
                If .Rows.Count > 0 Then
                    ' A 0 return drops the restore tables before returning False.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSQL, New SqlParameter() {lCommand}) = 0 Then
                        mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Assets_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
                        lDataset = gf_ExecuteDataset(mSQL)
                        gf_DropData(lDataset)
                        InterAssets = False
                        Exit Function
                    End If
                End If
            End With

            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Assets_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
        Catch ex As Exception
            ' The catch drops whatever restore tables exist, then reports the error and returns
            ' False.
            mSQL = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
                            " WHERE Name IN ('Trx_COA_Summary_Inter_Country_Assets_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore'," & _
                            "                'M_COA_LevelFour_Restore')"
            lDataset = gf_ExecuteDataset(mSQL)
            gf_DropData(lDataset)
            gclsError.gf_ErrorHandler(ex, True)
            InterAssets = False
        End Try
    End Function
End Class
