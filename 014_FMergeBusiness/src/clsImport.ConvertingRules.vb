' Copies converting-rule setup and trial-balance converter defaults from an imported DataSet into
' the database, with one stored-procedure call per row. Worksheet names are inserted first. The
' code the server returns for each one is written into a new Fin_New_WorksheetNameCode column of
' the same shared table, and pf_FinWorksheetCode later reads that column to translate the
' worksheet codes carried by rule detail rows. Each rule header is inserted, and its returned code
' becomes the parent key for its matching detail rows. The tables are held in class-level fields
' shared across these methods. Each Boolean method returns True on success, including when its
' table is empty, and returns False on the first failed call or on an exception.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData

#Region "common variable"

#End Region

#Region "Converting Rule Worksheet Name"

    '------------------------------------------------------------------------------------------
    ' Procedure: gf_ConvertingRuleWorksheetName
    '------------------------------------------------------------------------------------------
    Private Function gf_ConvertingRuleWorksheetName(ByRef lDataSet As DataSet) As Boolean
        ' Inserts every row of M_ConvertingRule_WorksheetName through
        ' Finproc_M_ConvertingRule_WorksheetNameInsert and records the server-assigned code for
        ' each row, so that detail rows inserted later can refer to the new codes instead of the
        ' imported ones.
        Try
            ' Starts as True so that an empty table counts as success; only a zero result from
            ' gf_ExecuteStoredProcedure or an exception turns it False.
            gf_ConvertingRuleWorksheetName = True

            Dim sSQLNameConvertingRuleWorksheetNameInsert As String

            sSQLNameConvertingRuleWorksheetNameInsert = "Finproc_M_ConvertingRule_WorksheetNameInsert"

            Dim param_Fin_WorksheetNameCode As SqlParameter
            Dim param_GroupCode As SqlParameter
            Dim param_WorksheetNameCode As SqlParameter
            Dim param_WorksheetDescription As SqlParameter
            Dim param_ShowOnSummary As SqlParameter
            Dim param_Fin_WorksheetNameCodeReturn As SqlParameter

            If lDataSet.Tables.Count > 0 Then
                ' IndexOf yields -1 when the DataSet has no table of that name, and indexing with
                ' -1 raises an exception that ends in the Catch with a False result. When the
                ' DataSet has no tables at all, dtConverterWorksheetName keeps whatever table it
                ' held before.
                dtConverterWorksheetName = lDataSet.Tables(lDataSet.Tables.IndexOf("M_ConvertingRule_WorksheetName"))
            End If

            ' One set of parameter objects is created here and reused for every row; each pass
            ' overwrites their values before the call.
            param_Fin_WorksheetNameCode = New SqlParameter("@Fin_WorksheetNameCode", SqlDbType.Int)
            param_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            param_WorksheetNameCode = New SqlParameter("@WorksheetNameCode", SqlDbType.NVarChar)
            param_WorksheetDescription = New SqlParameter("@WorksheetDescription", SqlDbType.NVarChar)
            param_ShowOnSummary = New SqlParameter("@ShowOnSummary", SqlDbType.Bit)
            param_Fin_WorksheetNameCodeReturn = New SqlParameter("@Fin_WorksheetNameCodeReturn", SqlDbType.Int)

            With dtConverterWorksheetName
                ' The added column receives each row's server code below. Because Columns.Add
                ' rejects a name that already exists, this method can run only once against a
                ' given table instance.
                .Columns.Add("Fin_New_WorksheetNameCode", GetType(System.String))

                If .Rows.Count > 0 Then

                    For i As Integer = 0 To .Rows.Count - 1

                        ' Zero is sent as the incoming key for every row; the usable code comes
                        ' back through the output parameter.
                        param_Fin_WorksheetNameCode.Value = 0
                        ' gCompanyCode is sent as @GroupCode for every row, and the same value
                        ' filters the fallback lookup in pf_FinWorksheetCode.
                        param_GroupCode.Value = gCompanyCode
                        param_WorksheetNameCode.Value = IsDBStrNull(.Rows(i).Item("WorksheetNameCode"))
                        param_WorksheetDescription.Value = IsDBStrNull(.Rows(i).Item("WorksheetDescription"))
                        ' ShowOnSummary is passed as stored, without a null helper, so a DBNull in
                        ' the row reaches the Bit parameter unchanged.
                        param_ShowOnSummary.Value = .Rows(i).Item("ShowOnSummary")
                        ' The output direction must be set before execution for the procedure to
                        ' fill Value; setting it on every pass changes nothing after the first,
                        ' since the same object is reused.
                        param_Fin_WorksheetNameCodeReturn.Direction = Data.ParameterDirection.Output

                        ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure. The
                        ' loop stops at that row, the method returns False, and rows inserted
                        ' before it are not undone here.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLNameConvertingRuleWorksheetNameInsert, _
                                                   New SqlParameter() {param_Fin_WorksheetNameCode, _
                                               param_GroupCode, _
                                                param_WorksheetNameCode, _
                                                param_WorksheetDescription, _
                                               param_ShowOnSummary, _
                                               param_Fin_WorksheetNameCodeReturn}) = 0 Then
                            gf_ConvertingRuleWorksheetName = False
                            Exit Function
                        End If

                        ' Example: an imported row whose Fin_WorksheetNameCode is 3 might get back
                        ' 41, and storing 41 here lets pf_FinWorksheetCode turn a detail reference
                        ' to 3 into 41. The Int output lands in a String column, so it is kept as
                        ' text.
                        .Rows(i).Item("Fin_New_WorksheetNameCode") = param_Fin_WorksheetNameCodeReturn.Value
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing table or an unconvertible cell, is reported through
            ' gclsError with the True flag, and the method returns False; inserts that already ran
            ' remain.
            gf_ConvertingRuleWorksheetName = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Converting Rule Setup Main"

    '------------------------------------------------------------------------------------------
    ' Procedure: gf_ConvertingRuleSetupMain
    '------------------------------------------------------------------------------------------
    Private Function gf_ConvertingRuleSetupMain(ByRef lDataSet As DataSet) As Boolean
        ' Inserts each converting-rule header from M_ConvertingRule_Setup_Main and, right after
        ' each header, its detail rows, so every detail insert uses the code the server just
        ' returned for its own header.
        Try
            gf_ConvertingRuleSetupMain = True

            Dim sSQLNameConvertingRuleSetupMainInsert As String

            sSQLNameConvertingRuleSetupMainInsert = "Finproc_M_ConvertingRule_Setup_MainInsert"

            Dim param_Fin_ConvertingRuleCode As SqlParameter
            Dim param_GroupCode As SqlParameter
            Dim param_EntityCode As SqlParameter
            Dim param_ConvertingRuleCode As SqlParameter
            Dim param_ConvertingRuleDescription As SqlParameter
            Dim param_FinPeriodCode As SqlParameter
            Dim param_Fin_ConvertingRuleCodeReturn As SqlParameter

            If lDataSet.Tables.Count > 0 Then
                ' Both tables are captured together. The detail table is not used in this method;
                ' gf_ConvertingRuleSetupDetail reads it through the shared
                ' dtConvertingRuleSetupDetail field and therefore depends on this assignment
                ' having happened first.
                dtConvertingRuleSetupMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_ConvertingRule_Setup_Main"))
                dtConvertingRuleSetupDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("M_ConvertingRule_Setup_Detail"))
            End If

            param_Fin_ConvertingRuleCode = New SqlParameter("@Fin_ConvertingRuleCode", SqlDbType.Int)
            param_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            param_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            param_ConvertingRuleCode = New SqlParameter("@ConvertingRuleCode", SqlDbType.NVarChar)
            ' The description is declared at 100 characters, and SqlClient sends at most Size
            ' characters for a variable-length type, so longer descriptions are cut to 100.
            param_ConvertingRuleDescription = New SqlParameter("@ConvertingRuleDescription", SqlDbType.NVarChar, 100)
            param_FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            param_Fin_ConvertingRuleCodeReturn = New SqlParameter("@Fin_ConvertingRuleCodeReturn", SqlDbType.Int)

            With dtConvertingRuleSetupMain
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        param_Fin_ConvertingRuleCode.Value = 0
                        param_GroupCode.Value = gCompanyCode
                        ' The entity value is passed through pf_EntityCodeTrans before being sent,
                        ' rather than used as the raw imported value.
                        param_EntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        param_ConvertingRuleCode.Value = IsDBStrNull(.Rows(i).Item("ConvertingRuleCode"))
                        param_ConvertingRuleDescription.Value = IsDBStrNull(.Rows(i).Item("ConvertingRuleDescription"))
                        ' Here the period cell goes through IsDBNumberNothing, whereas the two
                        ' default-batch methods below pass it through IsDBStrNull before
                        ' pf_Period.
                        param_FinPeriodCode.Value = pf_Period(IsDBNumberNothing(.Rows(i).Item("Fin_Period_Code")))
                        param_Fin_ConvertingRuleCodeReturn.Direction = Data.ParameterDirection.Output

                        ' A zero result ends the header import at this row; later headers and
                        ' their details are not attempted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLNameConvertingRuleSetupMainInsert, _
                                                   New SqlParameter() {param_Fin_ConvertingRuleCode, _
                                               param_GroupCode, _
                                                param_EntityCode, _
                                                param_ConvertingRuleCode, _
                                                param_ConvertingRuleDescription, _
                                               param_FinPeriodCode, _
                                               param_Fin_ConvertingRuleCodeReturn}) = 0 Then
                            gf_ConvertingRuleSetupMain = False
                            Exit Function
                        End If

                        '------------------------------------------------------------------------------------------
                        ' Converting Rule Setup Detail 
                        '------------------------------------------------------------------------------------------
                        If Not gf_ConvertingRuleSetupDetail(IsDBStrNull(.Rows(i).Item("Fin_ConvertingRuleCode")), param_Fin_ConvertingRuleCodeReturn.Value) Then
                            gf_ConvertingRuleSetupMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Errors are reported through gclsError with the True flag; headers and details
            ' inserted before the exception remain.
            gf_ConvertingRuleSetupMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' Procedure: gf_ConvertingRuleSetupDetail
    '------------------------------------------------------------------------------------------
    Private Function gf_ConvertingRuleSetupDetail(ByRef sFinConvertingRuleCode As String, ByRef sFinConvertingRuleReturnCode As String) As Boolean
        ' Inserts the detail rows of one imported header through
        ' Finproc_M_ConvertingRule_Setup_DetailInsert, re-keyed to the header's new code. It
        ' relies on dtConvertingRuleSetupDetail having been set by gf_ConvertingRuleSetupMain.
        Try
            gf_ConvertingRuleSetupDetail = True

            Dim sSQLNameConvertingRuleSetupDetailInsert As String
            Dim dr() As DataRow

            sSQLNameConvertingRuleSetupDetailInsert = "Finproc_M_ConvertingRule_Setup_DetailInsert"

            Dim param_Fin_ConvertingRuleCode As SqlParameter
            Dim param_Fin_WorksheetCode As SqlParameter
            Dim param_Ori_AccCode As SqlParameter
            Dim param_DebitRevised_AccCode As SqlParameter
            Dim param_CreditRevised_AccCode As SqlParameter
            Dim param_OffSet_AccCode As SqlParameter
            Dim param_GroupAccCode As SqlParameter

            param_Fin_ConvertingRuleCode = New SqlParameter("@Fin_ConvertingRuleCode", SqlDbType.Int)
            param_Fin_WorksheetCode = New SqlParameter("@Fin_WorksheetCode", SqlDbType.Int)
            param_Ori_AccCode = New SqlParameter("@Ori_AccCode", SqlDbType.NVarChar, 100)
            param_DebitRevised_AccCode = New SqlParameter("@DebitRevised_AccCode", SqlDbType.NVarChar, 100)
            param_CreditRevised_AccCode = New SqlParameter("@CreditRevised_AccCode", SqlDbType.NVarChar, 100)
            param_OffSet_AccCode = New SqlParameter("@OffSet_AccCode", SqlDbType.NVarChar, 100)
            param_GroupAccCode = New SqlParameter("@GroupAccCode", SqlDbType.Bit)

            ' The filter compares the column with a quoted string, so the text passed in must
            ' equal the stored imported code. A header with no details yields an empty array, and
            ' the method returns True without any call.
            dr = dtConvertingRuleSetupDetail.Select("Fin_ConvertingRuleCode = '" & sFinConvertingRuleCode & "'")
            If dr.Length > 0 Then
                For i As Integer = 0 To dr.Length - 1
                    ' The parent code arrives as a String and is assigned to an Int parameter, so
                    ' it is converted when the command runs and must hold a number.
                    param_Fin_ConvertingRuleCode.Value = sFinConvertingRuleReturnCode
                    ' Worksheet references are translated from imported codes to server codes
                    ' through pf_FinWorksheetCode; an empty or unknown code becomes 0.
                    param_Fin_WorksheetCode.Value = pf_FinWorksheetCode(IsDBNumberNull(dr(i).Item("Fin_WorksheetCode")))
                    param_Ori_AccCode.Value = IsDBStrNull(dr(i).Item("Ori_AccCode"))
                    param_DebitRevised_AccCode.Value = IsDBStrNull(dr(i).Item("DebitRevised_AccCode"))
                    param_CreditRevised_AccCode.Value = IsDBStrNull(dr(i).Item("CreditRevised_AccCode"))
                    param_OffSet_AccCode.Value = IsDBStrNull(dr(i).Item("OffSet_AccCode"))
                    ' GroupAccCode is sent as the raw cell value, like ShowOnSummary above.
                    param_GroupAccCode.Value = dr(i).Item("GroupAccCode")

                    ' As in the header loop, a zero result stops at the first failing detail and
                    ' returns False.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLNameConvertingRuleSetupDetailInsert, _
                                                   New SqlParameter() {param_Fin_ConvertingRuleCode, _
                                                                       param_Fin_WorksheetCode, _
                                                                       param_Ori_AccCode, _
                                                                       param_DebitRevised_AccCode, _
                                                                       param_CreditRevised_AccCode, _
                                                                       param_OffSet_AccCode, _
                                                                       param_GroupAccCode}) = 0 Then

                        gf_ConvertingRuleSetupDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            gf_ConvertingRuleSetupDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Transaction Converting/Advance Trial Balance"

    '------------------------------------------------------------------------------------------
    ' Procedure: pf_FinWorksheetCode
    '------------------------------------------------------------------------------------------
    Private Function pf_FinWorksheetCode(ByRef sFinWorksheetCode As String) As Integer
        ' Maps an imported worksheet-name code to the code the database assigned it. Empty input
        ' returns 0. Otherwise the matching row of dtConverterWorksheetName supplies
        ' Fin_New_WorksheetNameCode. If that is empty, the database is queried for a row with the
        ' same group, worksheet code and description, and any miss returns 0.
        Try
            Dim dr() As DataRow
            Dim dsTemp As DataSet
            Dim SQLstr As String
            Dim dtTemp As DataTable

            ' The String "0" is converted to the Integer result, so empty input yields 0.
            If sFinWorksheetCode = "" Then Return "0"

            If dtConverterWorksheetName.Rows.Count > 0 Then
                ' If the imported table holds duplicate codes, only the first matching row is
                ' used.
                dr = dtConverterWorksheetName.Select("Fin_WorksheetNameCode = '" & sFinWorksheetCode & "'")
                If dr.Length > 0 Then
                    ' When no server code was stored for this row, the code is looked up in the
                    ' table by its identifying text instead.
                    If IsDBStrNull(dr(0).Item("Fin_New_WorksheetNameCode")) = "" Then
                        ' Apostrophes in the two text values are doubled so that they stay inside
                        ' the SQL string literals, and gCompanyCode is quoted as text. WITH
                        ' (NOLOCK) reads without waiting on locks held by other transactions.
                        SQLstr = "SELECT * FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                                 "      WorksheetNameCode = '" & IsDBStrNull(dr(0).Item("WorksheetNameCode")).Replace("'", "''") & "' AND " & _
                                 "      WorksheetDescription = '" & IsDBStrNull(dr(0).Item("WorksheetDescription")).Replace("'", "''") & "' "

                        dsTemp = gf_ExecuteDataset(SQLstr)

                        With dsTemp
                            If .Tables.Count > 0 Then
                                dtTemp = .Tables(0)
                                If dtTemp.Rows.Count > 0 Then
                                    ' The first row found wins. CInt raises on a DBNull code,
                                    ' which falls to the Catch.
                                    Return CInt(dtTemp.Rows(0).Item("Fin_WorksheetNameCode"))
                                Else
                                    Return 0
                                End If
                            Else : Return 0
                            End If
                        End With
                    Else
                        ' Example: a row imported with Fin_WorksheetNameCode '3' and
                        ' Fin_New_WorksheetNameCode '41' returns 41 here without querying the
                        ' database.
                        Return CInt(dr(0).Item("Fin_New_WorksheetNameCode"))
                    End If
                Else : Return 0
                End If
            Else : Return 0
            End If
        Catch ex As Exception
            ' After the error is reported, the function falls through without a Return, so the
            ' caller receives Integer's default, 0, the same value as a failed lookup.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' Procedure: gf_AdvanceTBConverterDefault
    '------------------------------------------------------------------------------------------
    Private Function gf_AdvanceTBConverterDefault(ByRef lDataset As DataSet) As Boolean
        ' Inserts each row of Trx_AdvanceTBConverter_Default through
        ' Finproc_Trx_AdvanceTBConverter_DefaultInsert. Unlike the rule methods, it reads no
        ' output and links no child rows, so nothing here depends on the order of its rows.
        Try
            gf_AdvanceTBConverterDefault = True

            Dim sSQLNameAdvanceTBConverterDefaultInsert As String

            sSQLNameAdvanceTBConverterDefaultInsert = "Finproc_Trx_AdvanceTBConverter_DefaultInsert"

            Dim param_GroupCode As SqlParameter
            Dim param_BatchName As SqlParameter
            Dim param_EntityCode As SqlParameter
            Dim param_FinPeriodCode As SqlParameter
            Dim param_ImportDirectory As SqlParameter
            Dim param_ExportDirectory As SqlParameter
            Dim param_StartRow As SqlParameter
            Dim param_AccountCode As SqlParameter
            Dim param_AccDefaultDescription As SqlParameter
            Dim param_Debit As SqlParameter
            Dim param_Credit As SqlParameter
            Dim param_Prefix As SqlParameter
            Dim param_FileName As SqlParameter
            Dim param_IsIgnoreMissingWorksheet As SqlParameter
            Dim param_RoundingDiffCode As SqlParameter
            Dim param_MinThres As SqlParameter
            Dim param_MaxThres As SqlParameter
            Dim param_formName As SqlParameter

            If lDataset.Tables.Count > 0 Then
                ' Same lookup pattern as above: a missing table name raises and returns False, and
                ' an empty DataSet leaves the field as it was.
                dtAdvanceTBConverterDefault = lDataset.Tables(lDataset.Tables.IndexOf("Trx_AdvanceTBConverter_Default"))
            End If

            param_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            param_BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            param_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            param_FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            param_ImportDirectory = New SqlParameter("@ImportDirectory", SqlDbType.NVarChar, 350)
            param_ExportDirectory = New SqlParameter("@ExportDirectory", SqlDbType.NVarChar, 350)
            param_StartRow = New SqlParameter("@StartRow", SqlDbType.Int)
            param_AccountCode = New SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            param_AccDefaultDescription = New SqlParameter("@AccDefaultDescription", SqlDbType.NVarChar, 50)
            param_Debit = New SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            param_Credit = New SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            param_Prefix = New SqlParameter("@Prefix", SqlDbType.NVarChar, 50)
            param_FileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 250)
            param_IsIgnoreMissingWorksheet = New SqlParameter("@IsIgnoreMissingWorksheet", SqlDbType.Bit)
            ' RoundingDiffCode has no declared size, so SqlClient derives one from each value; the
            ' other text parameters carry fixed maximum lengths and send no more than that many
            ' characters.
            param_RoundingDiffCode = New SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)
            param_MinThres = New SqlParameter("@MinThres", SqlDbType.Decimal)
            param_MaxThres = New SqlParameter("@MaxThres", SqlDbType.Decimal)
            param_formName = New SqlParameter("@formName", SqlDbType.NVarChar, 100)

            With dtAdvanceTBConverterDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        param_GroupCode.Value = gCompanyCode
                        param_BatchName.Value = IsDBStrNull(.Rows(i).Item("BatchName"))
                        param_EntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        param_FinPeriodCode.Value = pf_Period(IsDBStrNull(.Rows(i).Item("Fin_Period_Code")))
                        param_ImportDirectory.Value = IsDBStrNull(.Rows(i).Item("ImportDirectory"))
                        param_ExportDirectory.Value = IsDBStrNull(.Rows(i).Item("ExportDirectory"))
                        param_StartRow.Value = IsDBNumberNull(.Rows(i).Item("StartRow"))
                        param_AccountCode.Value = IsDBStrNull(.Rows(i).Item("AccountCode"))
                        param_AccDefaultDescription.Value = IsDBStrNull(.Rows(i).Item("AccDefaultDescription"))
                        param_Debit.Value = IsDBStrNull(.Rows(i).Item("Debit"))
                        param_Credit.Value = IsDBStrNull(.Rows(i).Item("Credit"))
                        param_Prefix.Value = IsDBStrNull(.Rows(i).Item("Prefix"))
                        param_FileName.Value = IsDBStrNull(.Rows(i).Item("FileName"))
                        ' IsIgnoreMissingWorksheet is passed raw, so a DBNull reaches the Bit
                        ' parameter unchanged.
                        param_IsIgnoreMissingWorksheet.Value = .Rows(i).Item("IsIgnoreMissingWorksheet")
                        param_RoundingDiffCode.Value = IsDBStrNull(.Rows(i).Item("RoundingDiffCode"))
                        param_MinThres.Value = IsDBNumberNull(.Rows(i).Item("MinThres"))
                        param_MaxThres.Value = IsDBNumberNull(.Rows(i).Item("MaxThres"))
                        param_formName.Value = IsDBStrNull(.Rows(i).Item("formName"))

                        ' A zero result stops at this row and returns False; rows already inserted
                        ' are not undone by this method.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLNameAdvanceTBConverterDefaultInsert, _
                                                   New SqlParameter() {param_GroupCode, _
                                                   param_BatchName, _
                                                   param_EntityCode, _
                                                   param_FinPeriodCode, _
                                                   param_ImportDirectory, _
                                                   param_ExportDirectory, _
                                                   param_StartRow, _
                                                   param_AccountCode, _
                                                   param_AccDefaultDescription, _
                                                   param_Debit, _
                                                   param_Credit, _
                                                   param_Prefix, _
                                                   param_FileName, _
                                                   param_IsIgnoreMissingWorksheet, _
                                                   param_RoundingDiffCode, _
                                                   param_MinThres, _
                                                   param_MaxThres, _
                                                   param_formName}) = 0 Then
                            gf_AdvanceTBConverterDefault = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_AdvanceTBConverterDefault = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' Procedure: gf_ConvertingRuleBatchDefault
    '------------------------------------------------------------------------------------------
    Private Function gf_ConvertingRuleBatchDefault(ByRef lDataset As DataSet) As Boolean
        ' Inserts each converting-rule batch default row from Trx_ConvertingRuleBatch_Default.
        ' Each row carries the rule by its text code, not by a server code, so this method does
        ' not use the output codes gathered in gf_ConvertingRuleSetupMain.
        Try
            gf_ConvertingRuleBatchDefault = True

            Dim sSQLNameConvertingRuleBatchDefaultInsert As String

            sSQLNameConvertingRuleBatchDefaultInsert = "Finproc_Trx_ConvertingRuleBatch_DefaultInsert"

            Dim param_GroupCode As SqlParameter
            Dim param_BatchName As SqlParameter
            Dim param_EntityCode As SqlParameter
            Dim param_FinPeriodCode As SqlParameter
            Dim param_ConvertingRuleCode As SqlParameter
            Dim param_ConvertingRuleDescription As SqlParameter
            Dim param_DefaultDirectory As SqlParameter
            Dim param_FileName As SqlParameter

            If lDataset.Tables.Count > 0 Then
                dtConvertingRuleBatchDefault = lDataset.Tables(lDataset.Tables.IndexOf("Trx_ConvertingRuleBatch_Default"))
            End If

            param_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            param_BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            param_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            param_FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' ConvertingRuleCode is capped at 20 characters here, while the header insert leaves
            ' it unsized, so a code longer than 20 is cut only in this call.
            param_ConvertingRuleCode = New SqlParameter("@ConvertingRuleCode", SqlDbType.NVarChar, 20)
            param_ConvertingRuleDescription = New SqlParameter("@ConvertingRuleDescription", SqlDbType.NVarChar, 100)
            param_DefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 350)
            param_FileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 350)

            With dtConvertingRuleBatchDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        param_GroupCode.Value = gCompanyCode
                        param_BatchName.Value = IsDBStrNull(.Rows(i).Item("BatchName"))
                        param_EntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        param_FinPeriodCode.Value = pf_Period(IsDBStrNull(.Rows(i).Item("Fin_Period_Code")))
                        param_ConvertingRuleCode.Value = IsDBStrNull(.Rows(i).Item("ConvertingRuleCode"))
                        param_ConvertingRuleDescription.Value = IsDBStrNull(.Rows(i).Item("ConvertingRuleDescription"))
                        param_DefaultDirectory.Value = IsDBStrNull(.Rows(i).Item("DefaultDirectory"))
                        param_FileName.Value = IsDBStrNull(.Rows(i).Item("FileName"))

                        ' As in the other loops, a zero result returns False at the first failing
                        ' row.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLNameConvertingRuleBatchDefaultInsert, _
                                                   New SqlParameter() {param_GroupCode, _
                                               param_BatchName, _
                                               param_EntityCode, _
                                                param_FinPeriodCode, _
                                                param_ConvertingRuleCode, _
                                                param_ConvertingRuleDescription, _
                                                param_DefaultDirectory, _
                                                param_FileName}) = 0 Then
                            gf_ConvertingRuleBatchDefault = False
                            Exit Function
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            ' Errors are reported through gclsError.gf_ErrorHandler with True, and the method
            ' returns False.
            gf_ConvertingRuleBatchDefault = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
End Class
