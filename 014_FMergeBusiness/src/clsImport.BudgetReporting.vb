' Imports budget-reporting data and related default settings from a DataSet into the database for
' the current company. Each importer takes a named table out of the DataSet and keeps it in a
' class-level field. It creates its SqlParameters once and then calls one stored procedure per row
' through clsConnection.gf_ExecuteStoredProcedure. Source codes for entities, periods, currencies
' and cash-flow templates are passed through the pf_ lookup helpers before they are sent. A budget
' reporting group's detail rows are inserted only after that group, using the code its insert
' returns. A procedure result of 0 or an exception stops the importer and makes it return False.
Imports FMerge.Exceptions
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    '#43.Format Excel
    Private Function gf_TrxFormatExcel(ByRef lDataSet As DataSet) As Boolean

        Try
            ' Starts as True so an empty table counts as success; only a procedure call returning
            ' 0 or an exception turns the result False.
            gf_TrxFormatExcel = True

            'Declare variables
            Dim sSQL As String
            Dim cmd As SqlCommand
            Dim prmGroupCode As SqlParameter
            Dim prmFileName As SqlParameter
            Dim prmDefaultDirectory As SqlParameter
            Dim prmToDirectory As SqlParameter
            Dim prmStartRow As SqlParameter
            Dim prmAccountCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmIsCOA As SqlParameter
            Dim prmPrefix As SqlParameter
            Dim prmMinThres As SqlParameter
            Dim prmMaxThres As SqlParameter
            Dim prmblnDisableRoundDiff As SqlParameter

            Dim iLoopStartRowCounter As Integer, iLoopEndRowCounter As Integer
            'Set sSQL = Stored Procedure Name
            sSQL = "Finproc_Trx_FormatExcel_DefaultInsert"

            'Loop
            If lDataSet.Tables.Count > 0 Then
                ' IndexOf returns -1 when the DataSet has no table of this name, and indexing with
                ' -1 throws, so a missing table ends up in the Catch and the function returns
                ' False. If the DataSet has no tables at all, the field keeps whatever it held
                ' before.
                dtFormatExcelDefault = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_FormatExcel_Default"))
            End If

            'Define Parameter
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 250)
            prmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 350)
            prmToDirectory = New SqlParameter("@ToDirectory", SqlDbType.NVarChar, 350)
            prmStartRow = New SqlParameter("@StartRow", SqlDbType.Int)
            prmAccountCode = New SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 50)
            prmDebit = New SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            prmCredit = New SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            prmIsCOA = New SqlParameter("@IsCOA", SqlDbType.Bit)
            prmPrefix = New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            prmMinThres = New SqlParameter("@MinThres", SqlDbType.Decimal)
            prmMaxThres = New SqlParameter("@MaxThres", SqlDbType.Decimal)
            prmblnDisableRoundDiff = New SqlParameter("@blnDisableRoundDiff", SqlDbType.Bit)

            ' If dtFormatExcelDefault was never assigned, reading .Rows throws, which also lands
            ' in the Catch.
            With dtFormatExcelDefault
                'Loop dtFormatExcelDefault
                If .Rows.Count > 0 Then
                    For iLoopStartRowCounter = 0 To .Rows.Count - 1
                        ' GroupCode always comes from gCompanyCode, never from the file, so every
                        ' imported row is stored under the company doing the import.
                        prmGroupCode.Value = gCompanyCode 'Company Code
                        prmFileName.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("FileName"))
                        prmDefaultDirectory.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("DefaultDirectory"))
                        prmToDirectory.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("ToDirectory"))
                        prmStartRow.Value = clsExtended.IsDBNumberNothing(.Rows(iLoopStartRowCounter).Item("StartRow"))
                        prmAccountCode.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("AccountCode"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Description"))
                        prmDebit.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Debit"))
                        prmCredit.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Credit"))
                        ' IsCOA and blnDisableRoundDiff are passed as they are, with no null
                        ' helper; a DBNull in the row reaches the procedure as SQL NULL.
                        prmIsCOA.Value = .Rows(iLoopStartRowCounter).Item("IsCOA")
                        prmPrefix.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Prefix"))
                        prmMinThres.Value = clsExtended.IsDBNumberNull(.Rows(iLoopStartRowCounter).Item("MinThres"))
                        prmMaxThres.Value = clsExtended.IsDBNumberNull(.Rows(iLoopStartRowCounter).Item("MaxThres"))
                        prmblnDisableRoundDiff.Value = .Rows(iLoopStartRowCounter).Item("blnDisableRoundDiff")
                        ' A return value of 0 is treated as failure and ends the loop at this row;
                        ' rows sent earlier are not undone here.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmGroupCode, _
                                                                   prmFileName, _
                                                                   prmDefaultDirectory, prmToDirectory, _
                                                                   prmStartRow, _
                                                                   prmAccountCode, prmDescription, prmDebit, prmCredit, prmIsCOA, _
                                                                   prmPrefix, prmMinThres, prmMaxThres, prmblnDisableRoundDiff) = 0 Then
                            Return False
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Reports the exception before returning False, so the caller only sees the Boolean.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Imports default cash-flow batches, one stored procedure call per row of
    ''' Trx_CashFlow_Default, translating the row's entity, period and template codes to this
    ''' database's codes first.
    ''' </summary>
    Private Function gf_CashFlowBatchDefault(ByRef lDataSet As DataSet) As Boolean
        ''#40. Cash Flow Batch
        Dim sSQL As String
        Dim prmGroupCode As SqlParameter
        Dim prmSubGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim prmFinPeriodCode As SqlParameter
        Dim prmFinCFTemCode As SqlParameter
        Dim prmIntercoCF1 As SqlParameter
        Dim prmIntercoCF2 As SqlParameter
        Dim prmIntercoCF3 As SqlParameter
        Dim prmIntercoCF4 As SqlParameter
        Dim prmIntercoCF5 As SqlParameter
        Dim prmIntercoCF6 As SqlParameter
        Dim prmIntercoCF7 As SqlParameter
        Dim prmIntercoCF8 As SqlParameter
        Dim prmIntercoCF9 As SqlParameter

        Dim iLoopStartRowCounter As Integer, iLoopEndRowCounter As Integer
        Try
            ' Set before the table lookup so an empty table still returns True.
            gf_CashFlowBatchDefault = True

            If lDataSet.Tables.Count > 0 Then
                ' As with the other importers, a missing table name gives index -1 and throws into
                ' the Catch.
                dtCashFlowBatchDefault = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_CashFlow_Default"))
            End If
            'Set sSQL = Stored Procedure Name
            sSQL = "Finproc_Trx_CashFlow_DefaultInsert"

            'Declare new paramenter
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmFinCFTemCode = New SqlParameter("@FinCFTemCode", SqlDbType.Int)
            prmIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            prmIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            prmIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            prmIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            prmIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            prmIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            prmIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            prmIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            prmIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)

            With dtCashFlowBatchDefault
                'Loop dtCashFlowBatchDefault
                If .Rows.Count > 0 Then
                    For iLoopStartRowCounter = 0 To .Rows.Count - 1
                        ' GroupCode is the importing company for every row, whatever the file
                        ' says.
                        prmGroupCode.Value = gCompanyCode 'Company Code
                        ' SubGroupCode and EntityCode are read as numbers, turned into strings
                        ' with CStr and then passed through pf_EntityCodeTrans, so the procedure
                        ' receives the translated code, not the one in the file.
                        prmSubGroupCode.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNull(.Rows(iLoopStartRowCounter).Item("SubGroupCode"))))
                        prmEntityCode.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNull(.Rows(iLoopStartRowCounter).Item("EntityCode"))))
                        prmBatchName.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("BatchName"))
                        ' Fin_Period_Code is read as a string and passed through pf_Period.
                        prmFinPeriodCode.Value = pf_Period(clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Fin_Period_Code")))
                        ' pf_CashFlowTempCode returns "0" for a blank or unmatched template code,
                        ' so such rows are still inserted, with template code 0.
                        prmFinCFTemCode.Value = pf_CashFlowTempCode(clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Fin_CashFlow_Template_Code")))
                        ' The nine IntercoCF flags are copied straight from the row; DBNull values
                        ' go through as SQL NULL.
                        prmIntercoCF1.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF1")
                        prmIntercoCF2.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF2")
                        prmIntercoCF3.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF3")
                        prmIntercoCF4.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF4")
                        prmIntercoCF5.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF5")
                        prmIntercoCF6.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF6")
                        prmIntercoCF7.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF7")
                        prmIntercoCF8.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF8")
                        prmIntercoCF9.Value = .Rows(iLoopStartRowCounter).Item("IntercoCF9")

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL,
                                                                    prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                                                    prmBatchName, prmFinPeriodCode, prmFinCFTemCode, _
                                                                    prmIntercoCF1, prmIntercoCF2, prmIntercoCF3, _
                                                                    prmIntercoCF4, prmIntercoCF5, prmIntercoCF6, _
                                                                    prmIntercoCF7, prmIntercoCF8, prmIntercoCF9) = 0 Then
                            ' The first row whose call returns 0 stops the import; later rows are
                            ' not attempted.
                            Return False
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any exception makes the function return False; this importer does not pass the
            ' exception to gclsError.
            gf_CashFlowBatchDefault = False
        End Try

    End Function

    ''' <summary>
    ''' Turns a cash-flow template code from the import file into this company's
    ''' Fin_CashFlow_Template_Code, returned as a string. It finds the file's row in dtCashFlowTemp,
    ''' takes its CashFlow_Template_Code and looks that up in Trx_CashFlow_TemplateMain. Any miss or
    ''' error gives "0".
    ''' </summary>
    Private Function pf_CashFlowTempCode(ByRef sFinCashFLowTempCode As String) As String
        Dim dvResult() As DataRow
        Dim sEntityCode As String
        Dim sSQL As String
        Try
            Dim dsImportTemp As New DataSet
            ' A blank code returns "0" at once, without reading dtCashFlowTemp or the database.
            If sFinCashFLowTempCode = "" Then
                Return "0"
            End If
            With dtCashFlowTemp
                If .Rows.Count > 0 Then
                    ' Single quotes are doubled so the filter expression still parses, for example
                    ' A'B becomes 'A''B'.
                    dvResult = .Select("Fin_CashFlow_Template_Code='" & Replace(sFinCashFLowTempCode, "'", "''") & "'")
                    If dvResult.Length > 0 Then
                        ' sEntityCode here holds the template's CashFlow_Template_Code, not an
                        ' entity code.
                        sEntityCode = clsExtended.IsDBStrNull(dvResult(0).Item("CashFlow_Template_Code"))
                        ' The query is limited to the importing company, so a template with the
                        ' same CashFlow_Template_Code under another GroupCode is never matched.
                        sSQL = "SELECT Fin_CashFlow_Template_Code FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                            "      CashFlow_Template_Code = '" & sEntityCode.Replace("'", "''") & "'"
                        dsImportTemp = clsConnection.gf_ExecuteDataset(sSQL)
                    End If
                End If
            End With

            ' dsImportTemp is a new, empty DataSet unless the query ran, so an empty
            ' dtCashFlowTemp or an unmatched code reaches the Tables.Count check with zero tables
            ' and returns "0".
            With dsImportTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used; its number is returned as a
                            ' string, for example 57 becomes "57".
                            Return CStr(.Rows(0).Item("Fin_CashFlow_Template_Code"))
                        Else
                            Return "0"
                        End If
                    End With
                Else
                    Return "0"
                End If
            End With
        Catch ex As Exception
            ' On an exception the result is "0", the same as when no template is found, and the
            ' exception is also reported.
            pf_CashFlowTempCode = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '34. Budget Reporting Group
    ''' <summary>
    ''' Imports budget reporting groups one at a time. Each group's entity details are imported
    ''' right after it, and any failure stops the whole import.
    ''' </summary>
    Private Function gf_BudgetReportingGroup(ByRef lDataSet As DataSet) As Boolean

        ' Result starts True so an empty main table is a success.
        Try
            gf_BudgetReportingGroup = True

            'Define Parameter
            Dim prmFin_BudgetReportingCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmLoginId As SqlParameter
            Dim prmFin_BudgetReportingCodeReturn As SqlParameter

            Dim sSQL As String
            Dim iLoopStartRowCounter As Integer, iLoopEndRowCounter As Integer
            Dim cmd As SqlCommand
            Dim sDtblFinCode As String, sFinCode As String

            'Set sSQL = Stored Procedure Name
            sSQL = "Finproc_M_BudgetReportingGroup_MainInsert"

            'Loop
            If lDataSet.Tables.Count > 0 Then
                ' The details table is stored in a class field because gf_BudgetReportingDetails
                ' reads it from there; it must be assigned before any detail import runs.
                dtBudgetReportingGroupMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_BudgetReportingGroup_Main"))
                dtBudgetReportingGroupDetails = lDataSet.Tables(lDataSet.Tables.IndexOf("M_BudgetReportingGroup_Details"))
            End If

            prmFin_BudgetReportingCode = New SqlParameter("@Fin_BudgetReportingCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFin_BudgetReportingCodeReturn = New SqlParameter("@Fin_BudgetReportingCodeReturn", SqlDbType.Int)

            ' Company and login are the same for every group, so they are set once outside the
            ' loop.
            prmGroupCode.Value = gCompanyCode 'Company Code
            prmLoginId.Value = gLoginId 'Login ID

            With dtBudgetReportingGroupMain
                'Loop dtBudgetReportingGroupMain
                If .Rows.Count > 0 Then
                    For iLoopStartRowCounter = 0 To .Rows.Count - 1
                        prmCode.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("ReportingGroupCode"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Rows(iLoopStartRowCounter).Item("Description"))
                        ' The output parameter is reset to 0 before every call so that the
                        ' previous group's code is never reused if the procedure does not set it.
                        prmFin_BudgetReportingCodeReturn.Direction = ParameterDirection.Output
                        prmFin_BudgetReportingCodeReturn.Value = ""
                        prmFin_BudgetReportingCodeReturn.Value = 0

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFin_BudgetReportingCode, prmGroupCode, _
                                                                   prmCode, prmDescription, prmLoginId, _
                                                                   prmFin_BudgetReportingCodeReturn) = 0 Then
                            Return False
                        End If

                        ' Fin_BudgetReportingCode here is the file's own code for the group, used
                        ' only to find its detail rows. For example, a file group with code 5
                        ' whose insert returns 120 has every detail row with code 5 inserted under
                        ' 120.
                        sDtblFinCode = .Rows(iLoopStartRowCounter).Item("Fin_BudgetReportingCode")
                        ' Details are imported inside the loop, right after their group, because
                        ' they need that group's returned code; a failure in any group's details
                        ' stops the remaining groups.
                        If Not gf_BudgetReportingDetails(sDtblFinCode, prmFin_BudgetReportingCodeReturn.Value) Then
                            Return False
                        End If
                    Next
                End If
            End With
            'End of Loop

        Catch ex As Exception
            gf_BudgetReportingGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts the entity rows of one budget reporting group. sDtblFinCode is the group's code in
    ''' the file and selects rows from dtBudgetReportingGroupDetails; sFinCode is the code returned
    ''' by the group insert and is written into every detail row.
    ''' </summary>
    Private Function gf_BudgetReportingDetails(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean

        Try
            gf_BudgetReportingDetails = True

            Dim sSQL As String
            Dim dvResult() As DataRow
            Dim prmFin_BudgetReportingCode As SqlParameter
            Dim prmFin_Entity_Main_Code As SqlParameter

            Dim iLoopStartRowCounter As Integer, iLoopEndRowCounter As Integer
            Dim cmd As SqlCommand
            Dim sEntityCode As String

            'Set sSQL = Stored Procedure Name
            sSQL = "Finproc_M_BudgetReportingGroup_DetailsInsert"

            prmFin_BudgetReportingCode = New SqlParameter("@Fin_BudgetReportingCode", SqlDbType.Int)
            prmFin_Entity_Main_Code = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)

            ' The match is on the file's code, with quotes doubled for the filter syntax; no
            ' matching rows means nothing is inserted and the result stays True.
            dvResult = dtBudgetReportingGroupDetails.Select("Fin_BudgetReportingCode = '" & Replace(sDtblFinCode, "'", "''") & "'")
            If dvResult.Length > 0 Then
                For iLoopStartRowCounter = 0 To dvResult.Length - 1
                    ' Each detail row is stored under the new group code, never the file's code.
                    prmFin_BudgetReportingCode.Value = sFinCode
                    ' The entity code is read as a number, turned into a string and passed through
                    ' pf_EntityCodeTrans before it is sent.
                    prmFin_Entity_Main_Code.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(dvResult(iLoopStartRowCounter).Item("Fin_Entity_Main_Code"))))

                    ' A result of 0 for any entity row stops the rest of this group's rows and
                    ' makes the caller stop as well.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFin_BudgetReportingCode, prmFin_Entity_Main_Code) = 0 Then
                        Return False
                    End If
                Next
            End If

        Catch ex As Exception
            gf_BudgetReportingDetails = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts or updates budget exchange rates from M_CurrencyDetail_Budget, one call per row,
    ''' after passing each row's currency and period codes through pf_Currency and pf_Period.
    ''' </summary>
    Private Function CurrencyDetailBudget(ByVal ldataset As DataSet) As Boolean
        Try
            Dim param1 As SqlParameter 'Currency Code 
            Dim param2 As SqlParameter 'Period Code
            Dim param3 As SqlParameter 'Average Rate
            Dim param4 As SqlParameter 'Closing Rate
            Dim param5 As SqlParameter 'Temp Indicator

            Dim sSQL As String

            Dim iLoopCount As Integer
            Dim cmd As SqlCommand
            If ldataset.Tables.Count > 0 Then
                ' A missing table gives index -1 and throws into the Catch, which reports it and
                ' returns False.
                dtCurrencyDetailBudget = ldataset.Tables(ldataset.Tables.IndexOf("M_CurrencyDetail_Budget"))
            End If
            CurrencyDetailBudget = True


            sSQL = "Finproc_M_CurrencyDetail_BudgetInsert_Update"

            param1 = New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            param2 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            param3 = New SqlParameter("@Average_Rate", SqlDbType.Decimal)
            param4 = New SqlParameter("@Closing_Rate", SqlDbType.Decimal)
            param5 = New SqlParameter("@Temp", SqlDbType.Int)
            With dtCurrencyDetailBudget
                If .Rows.Count > 0 Then
                    For iLoopCount = 0 To .Rows.Count - 1
                        ' The currency code is read as a number and turned into a string with CStr
                        ' before it goes to pf_Currency.
                        param1.Value = pf_Currency(CStr(clsExtended.IsDBNumberNothing(.Rows(iLoopCount).Item("Fin_CurrencyCode"))))
                        param2.Value = pf_Period(CStr(clsExtended.IsDBNumberNothing(.Rows(iLoopCount).Item("Fin_Period_Code"))))
                        ' Average and closing rates are sent unchanged; a DBNull rate reaches the
                        ' procedure as SQL NULL.
                        param3.Value = .Rows(iLoopCount).Item("Average_Rate")
                        param4.Value = .Rows(iLoopCount).Item("Closing_Rate")
                        ' @Temp is always 0 for imported rows.
                        param5.Value = 0

                        ' The first row whose call returns 0 ends the import and returns False.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, param1, param2, param3, param4, param5) = 0 Then
                            Return False
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            CurrencyDetailBudget = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts budget plans from M_BudgetPlan, one call per row. The code returned for each plan is
    ''' written back into that same row in a new Fin_New_BudgetPlan_Code column, so the file's plan
    ''' code and the new code sit side by side in the table.
    ''' </summary>
    Private Function BudgetPlan(ByVal ldataset As DataSet) As Boolean
        Try
            Dim param1 As SqlParameter 'Fin_BudgetPlan_Code
            Dim param2 As SqlParameter 'GroupCode 
            Dim param3 As SqlParameter 'Code
            Dim param4 As SqlParameter 'Description
            Dim param5 As SqlParameter 'Login id
            Dim param6 As SqlParameter 'Budget Type
            Dim param7 As SqlParameter 'Fin_BudgetPlan_CodeReturn

            Dim sSQL As String

            Dim iLoopCount As Integer
            Dim cmd As SqlCommand
            If ldataset.Tables.Count > 0 Then
                ' The table is kept in dtMBudgetPlan, so the returned codes added below stay
                ' available in that field after this function returns.
                dtMBudgetPlan = ldataset.Tables(ldataset.Tables.IndexOf("M_BudgetPlan"))
            End If
            BudgetPlan = True


            sSQL = "Finproc_M_BudgetPlanInsert"

            param1 = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            param2 = New SqlParameter("@GroupCode", SqlDbType.Int)
            param3 = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            param4 = New SqlParameter("@Description", SqlDbType.NVarChar)
            param5 = New SqlParameter("@LoginId", SqlDbType.Int)
            param6 = New SqlParameter("@BudgetType", SqlDbType.NVarChar)
            param7 = New SqlParameter("@Fin_BudgetPlan_CodeReturn", SqlDbType.Int)

            With dtMBudgetPlan
                ' Columns.Add throws if the column already exists, so running this twice on the
                ' same table goes to the Catch and returns False before any row is sent.
                .Columns.Add("Fin_New_BudgetPlan_Code", GetType(String))
                If .Rows.Count > 0 Then
                    For iLoopCount = 0 To .Rows.Count - 1
                        ' gCompanyCode is passed as a string to an Int parameter; it is converted
                        ' when the command runs.
                        param2.Value = CStr(gCompanyCode)
                        param3.Value = .Rows(iLoopCount).Item("Code")
                        param4.Value = .Rows(iLoopCount).Item("Description")
                        param6.Value = .Rows(iLoopCount).Item("BudgetType")
                        ' LoginId comes from each row of the file here, whereas reporting groups
                        ' use gLoginId.
                        param5.Value = clsExtended.IsDBNumberNull(.Rows(iLoopCount).Item("LoginId"))
                        ' Marking the parameter as output lets the procedure hand back the new
                        ' plan code, which is read after the call.
                        param7.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, param1, param2, param3, param4, param6, param5, param7) = 0 Then
                            Return False
                        End If
                        ' Saved only after a non-zero result, so a row is never given a code from
                        ' a failed call.
                        .Rows(iLoopCount).Item("Fin_New_BudgetPlan_Code") = param7.Value
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception makes the function return False without passing it to gclsError.
            BudgetPlan = False
        End Try
    End Function

End Class
