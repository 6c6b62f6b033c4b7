' Restores Other Income and Charges data into the current group (gCompanyCode). One routine stages
' the imported detail, sub-category and description rows in *_Restore tables through bulk copy,
' then has a stored procedure apply them. The other routines insert template main rows, template
' detail rows and default rows one at a time through stored procedures. Codes from the imported
' data are translated to the target's codes by the pf_ lookups. The DataTable fields are the
' shared state, so gf_OCITemplate must run before gf_OCITemplateDetail, and dtOtherDescription
' must already be filled before pf_OCIDescriptionCode is used.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

#Region "Other Income and Charges"

#Region " OCI Restoration Script for live "

    ''' <summary>
    ''' Returns True only when all three bulk copies succeed and the restore procedure does not
    ''' return 0 (or is skipped because there are no detail rows). The staging tables are dropped
    ''' after the procedure runs, after it fails, and in the error path.
    ''' </summary>
    Private Function gf_OCIOtherIncomeDetail() As Boolean

        Dim sProcName As String
        Dim sSQL As String
        Dim dsSP As DataSet

        Dim prmToAdd As SqlParameter

        Try
            gf_OCIOtherIncomeDetail = True

            sProcName = "Finproc_Trx_OtherIncome_DetailRestoreInsert"

            ' CREATE TABLE fails if a table of that name already exists, so any restore tables
            ' left over from an earlier run are found here and handed to gf_DropData before the
            ' tables are created again.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Detail_Restore', 'Trx_OtherSubCategory_Restore', 'Trx_OtherDescription_Restore')"
            dsSP = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsSP)

            ' Create the Temp table
            sSQL = "CREATE TABLE Trx_OtherIncome_Detail_Restore(Fin_OtherIncomeCode Fin_Code_Int NULL, Fin_OtherSubCategoryCode Fin_Code_Int NULL, Fin_OtherDescriptionCode Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, ShareholdingPercentage NVARCHAR(255) NULL, Forex_Tax Fin_Value NULL, Local_Tax Fin_Value NULL, Forex_SubGroup_MI Fin_Value NULL, Local_SubGroup_MI Fin_Value NULL, Forex_Mi Fin_Value NULL, Fin_UpdateTimeStamp timestamp NULL)"
            ' The columns use the database's Fin_* types, and their order and names must stay in
            ' line with dtOtherIncomeDetail, because gf_BulkCopy loads that table into this one.
            clsConnection.gf_ExecuteDataset(sSQL)

            ' A False result from gf_BulkCopy ends the routine at once with False, and the later
            ' tables are not staged.
            If Not gf_BulkCopy("Trx_OtherIncome_Detail_Restore", dtOtherIncomeDetail) Then
                gf_OCIOtherIncomeDetail = False

                Exit Function
            End If

            ' Insert Common Data
            gf_CreateCommonTblStr("Trx_OtherSubCategory", sSQL)
            ' gf_CreateCommonTblStr puts the CREATE statement for the sub-category staging table
            ' into sSQL, and that statement is run here. The bulk copy below targets
            ' Trx_OtherSubCategory_Restore.
            clsConnection.gf_ExecuteDataset(sSQL)

            If Not gf_BulkCopy("Trx_OtherSubCategory_Restore", dtOtherSubCategory) Then
                gf_OCIOtherIncomeDetail = False

                Exit Function
            End If

            ' Fin_New_OtherDescriptionCode is the same column name that pf_OCIDescriptionCode
            ' reads from dtOtherDescription when it maps old description codes to new ones.
            sSQL = "CREATE TABLE Trx_OtherDescription_Restore(Fin_OtherDescriptionCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, OtherDescriptionCode Fin_Code_NvarChar NULL, Description Fin_Description NULL, Fin_OtherSubCategoryCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, Fin_New_OtherDescriptionCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(sSQL)

            If Not gf_BulkCopy("Trx_OtherDescription_Restore", dtOtherDescription) Then
                gf_OCIOtherIncomeDetail = False

                Exit Function
            End If

            ' Insert the GroupCode
            prmToAdd = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The group code is the only argument to the restore procedure. Everything else it
            ' needs comes from the staging tables filled above.
            prmToAdd.Value = gCompanyCode

            ' When there are no detail rows, the procedure is not called. The function still drops
            ' the staging tables and returns True.
            If dtOtherIncomeDetail.Rows.Count > 0 Then
                ' A 0 return from gf_ExecuteStoredProcedure counts as failure. The staging tables
                ' are dropped before False is returned, so the next run starts from a clean state.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmToAdd) = 0 Then
                    ' The name list also covers Trx_OtherIncome_Main_Restore and M_Period_Restore,
                    ' so those are dropped too if present. SQL Server ignores trailing spaces when
                    ' comparing strings, so 'Trx_OtherIncome_Detail_Restore ' still matches the
                    ' table name.
                    sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Period_Restore', 'Trx_OtherIncome_Detail_Restore ',                " & _
                                   "'Trx_OtherSubCategory_Restore', 'Trx_OtherDescription_Restore')"
                    dsSP = clsConnection.gf_ExecuteDataset(sSQL)
                    gf_DropData(dsSP)

                    gf_OCIOtherIncomeDetail = False

                    Exit Function
                End If
            End If

            ' This is the normal-path cleanup, with the same list as the failure branch above.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Period_Restore', 'Trx_OtherIncome_Detail_Restore ',                " & _
                           "'Trx_OtherSubCategory_Restore', 'Trx_OtherDescription_Restore')"
            dsSP = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsSP)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            ' The error path runs the same cleanup, so an exception part-way through does not
            ' leave staging tables behind.
            sSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_OtherIncome_Main_Restore', 'M_Period_Restore', 'Trx_OtherIncome_Detail_Restore ',                " & _
                           "'Trx_OtherSubCategory_Restore', 'Trx_OtherDescription_Restore')"
            dsSP = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsSP)

            gf_OCIOtherIncomeDetail = False

        End Try
    End Function

    ''' <summary>
    ''' Loads the template main and detail tables from lDataset into the shared fields, then inserts
    ''' each main row through Finproc_Trx_OtherIncome_Template_MainInsert. If the dataset has no
    ''' tables, the fields keep whatever they held before. If a named table is missing, IndexOf
    ''' gives -1, the indexer throws, and the function returns False through the Catch.
    ''' </summary>
    Private Function gf_OCITemplate(ByRef lDataset As DataSet) As Boolean

        Try
            gf_OCITemplate = True

            Dim sProcName As String

            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmInvestingEntity As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmAggregateCode As SqlParameter
            Dim prmRemarks As SqlParameter
            Dim prmLoginID As SqlParameter

            Dim prmglbOtherIncomectempcode As SqlParameter
            Dim prmOtherIncomeTempCode As SqlParameter
            Dim prmShareholdingPercentage As SqlParameter
            Dim prmOtherIncomeCodeReturn As SqlParameter

            sProcName = "Finproc_Trx_OtherIncome_Template_MainInsert"

            If lDataset.Tables.Count > 0 Then
                dtOtherIncomeTemplateMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_OtherIncomeTemplate_Main"))
                dtOtherIncomeTemplateDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_OtherIncomeTemplate_Detail"))
            End If

            prmglbOtherIncomectempcode = New SqlParameter("@Fin_OtherIncome_Template_Code", SqlDbType.Int)
            prmOtherIncomeTempCode = New SqlParameter("@OtherIncome_Template_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingEntity = New SqlParameter("@InvestingEntity", SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmShareholdingPercentage = New SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmOtherIncomeCodeReturn = New SqlParameter("@Fin_OtherIncomeCodeReturn", SqlDbType.Int)

            With dtOtherIncomeTemplateMain
                If .Rows.Count > 0 Then
                    For iCntr As Integer = 0 To .Rows.Count - 1

                        Dim r As DataRow
                        r = .Rows(iCntr)

                        ' The template code is sent as 0 for every row. The row's own
                        ' Fin_OtherIncome_Template_Code is used later only as a lookup key in
                        ' pf_OtherIncomeTempCode.
                        prmglbOtherIncomectempcode.Value = 0
                        prmOtherIncomeTempCode.Value = clsExtended.IsDBStrNull(r("OtherIncome_Template_Code"))
                        prmGroupCode.Value = gCompanyCode
                        ' Entity-type codes are passed through pf_EntityCodeTrans so they refer to
                        ' the target's entities rather than the imported ones.
                        prmSubGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("SubGroupCode")))
                        prmEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("EntityCode")))
                        prmInvestingEntity.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("InvestingEntity")))
                        prmDescription.Value = clsExtended.IsDBStrNull(r("Description"))
                        prmShareholdingPercentage.Value = clsExtended.IsDBStrNull(r("ShareholdingPercentage"))
                        prmAggregateCode.Value = clsExtended.IsDBStrNull(r("AggregateCode"))
                        prmRemarks.Value = clsExtended.IsDBStrNull(r("Remarks"))
                        prmLoginID.Value = clsExtended.IsDBNumberNull(r("LoginId"))
                        ' The same SqlParameter objects are reused for every row. Each iteration
                        ' overwrites their values before the call.
                        prmOtherIncomeCodeReturn.Direction = ParameterDirection.Output


                        ' The loop stops at the first row whose insert returns 0. Nothing here
                        ' undoes the rows already inserted for earlier iterations.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmglbOtherIncomectempcode, prmOtherIncomeTempCode, prmGroupCode, prmSubGroupCode, prmEntityCode, prmInvestingEntity, prmDescription, prmShareholdingPercentage, prmAggregateCode, prmRemarks, prmLoginID, prmOtherIncomeCodeReturn) = 0 Then
                            gf_OCITemplate = False

                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_OCITemplate = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Inserts each row of dtOtherIncomeTemplateDetail, which gf_OCITemplate set, after translating
    ''' its template, sub-category and description codes to the target's codes. If that field was
    ''' never set, the With block throws and the function returns False.
    ''' </summary>
    Private Function gf_OCITemplateDetail() As Boolean

        Try
            gf_OCITemplateDetail = True

            Dim sProcName As String

            Dim prmOtherIncomeCode As SqlParameter
            Dim prmOtherSubCategoryCode As SqlParameter
            Dim prmOtherDescriptionCode As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmForex_Rate As SqlParameter
            Dim prmForex_Debit As SqlParameter
            Dim prmForex_Credit As SqlParameter
            Dim prmShareholdingPercentage As SqlParameter
            Dim prmForex_Tax As SqlParameter
            Dim prmLocal_Tax As SqlParameter
            Dim prmForex_SubGroup_MI As SqlParameter
            Dim prmLocal_SubGroup_MI As SqlParameter
            Dim prmForex_MI As SqlParameter

            sProcName = "Finproc_Trx_OtherIncome_Template_DetailsInsert"


            prmOtherIncomeCode = New SqlParameter("@Fin_OtherIncome_Template_Code", SqlDbType.Int)
            prmOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            prmOtherDescriptionCode = New SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmForex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForex_Debit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForex_Credit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            prmShareholdingPercentage = New SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            prmForex_Tax = New SqlParameter("@Forex_Tax", SqlDbType.Decimal)
            prmLocal_Tax = New SqlParameter("@Local_Tax", SqlDbType.Decimal)
            prmForex_SubGroup_MI = New SqlParameter("@Forex_SubGroup_MI", SqlDbType.Decimal)
            prmLocal_SubGroup_MI = New SqlParameter("@Local_SubGroup_MI", SqlDbType.Decimal)
            prmForex_MI = New SqlParameter("@Forex_MI", SqlDbType.Decimal)

            With dtOtherIncomeTemplateDetail
                If .Rows.Count > 0 Then
                    For iCntr As Integer = 0 To .Rows.Count - 1

                        Dim r As DataRow
                        r = .Rows(iCntr)

                        ' The old template code is mapped to the target's code through the main
                        ' rows and a database lookup. For example, old code 5 matches the main row
                        ' with text code "T01", and the procedure returns that code's Fin value in
                        ' the target. An unmapped code gives "0".
                        prmOtherIncomeCode.Value = pf_OtherIncomeTempCode(clsExtended.IsDBNumberNothing(r("Fin_OtherIncome_Template_Code")))
                        prmOtherSubCategoryCode.Value = pf_OCISubCategoryCode(clsExtended.IsDBNumberNothing(r("Fin_OtherSubCategoryCode")))
                        ' pf_OCIDescriptionCode gives 0 when the description has no mapped new
                        ' code, so the row is still inserted with description code 0.
                        prmOtherDescriptionCode.Value = pf_OCIDescriptionCode(clsExtended.IsDBNumberNull(r("Fin_OtherDescriptionCode")))
                        prmDebit.Value = clsExtended.IsDBNumberNull(r("Debit"))
                        prmCredit.Value = clsExtended.IsDBNumberNull(r("Credit"))
                        prmForex_Rate.Value = clsExtended.IsDBNumberNull(r("Forex_Rate"))
                        prmForex_Debit.Value = clsExtended.IsDBNumberNull(r("Forex_Debit"))
                        prmForex_Credit.Value = clsExtended.IsDBNumberNull(r("Forex_Credit"))
                        prmShareholdingPercentage.Value = clsExtended.IsDBStrNull(r("ShareholdingPercentage"))
                        prmForex_Tax.Value = clsExtended.IsDBNumberNull(r("Forex_Tax"))
                        prmLocal_Tax.Value = clsExtended.IsDBNumberNull(r("Local_Tax"))
                        prmForex_SubGroup_MI.Value = clsExtended.IsDBNumberNull(r("Forex_SubGroup_MI"))
                        prmLocal_SubGroup_MI.Value = clsExtended.IsDBNumberNull(r("Local_SubGroup_MI"))
                        prmForex_MI.Value = clsExtended.IsDBNumberNull(r("Forex_MI"))

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, _
                                prmOtherIncomeCode, prmOtherSubCategoryCode, prmOtherDescriptionCode, prmDebit, _
                                prmCredit, prmForex_Rate, prmForex_Debit, prmForex_Credit, prmShareholdingPercentage, _
                                prmForex_Tax, prmLocal_Tax, prmForex_SubGroup_MI, prmLocal_SubGroup_MI, prmForex_MI) = 0 Then
                            gf_OCITemplateDetail = False

                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_OCITemplateDetail = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Maps an imported Fin template code to the target's Fin code in two steps. First it finds the
    ''' imported main row with that Fin code and takes its text OtherIncome_Template_Code. Then
    ''' Finproc_Trx_OtherIncome_Template_ImportSelect looks that text code up in the current group.
    ''' The function returns "0" on an empty input, no matching main row, an empty result or an
    ''' exception.
    ''' </summary>
    Private Function pf_OtherIncomeTempCode(ByRef sFinOtherIncomeTempCode As String) As String

        Try

            Dim sProcName As String
            Dim dsSP As DataSet

            Dim prmGroupCode As SqlParameter
            Dim prmOtherIncomeTempCode As SqlParameter

            sProcName = "Finproc_Trx_OtherIncome_Template_ImportSelect"
            ' dsSP starts as an empty DataSet, so when no main row matches, the With block below
            ' sees zero tables and returns "0" instead of failing on Nothing.
            dsSP = New DataSet()

            If sFinOtherIncomeTempCode = "" Then
                pf_OtherIncomeTempCode = "0"

                Exit Function
            End If

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmOtherIncomeTempCode = New SqlParameter("@OtherIncomeTempCode", SqlDbType.NVarChar, 100)

            If dtOtherIncomeTemplateMain.Rows.Count > 0 Then
                ' Only the first matching main row is used. If several imported rows share the Fin
                ' code, the rest are ignored.
                Dim r() As DataRow = dtOtherIncomeTemplateMain.Select("Fin_OtherIncome_Template_Code = '" & sFinOtherIncomeTempCode & "'")
                If r.Length > 0 Then
                    prmGroupCode.Value = gCompanyCode
                    prmOtherIncomeTempCode.Value = clsExtended.IsDBStrNull(r(0)("OtherIncome_Template_Code"))
                    dsSP = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, prmGroupCode, prmOtherIncomeTempCode)

                End If
            End If

            With dsSP
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first row of the first result table is taken, and its value is
                            ' converted to the String return type.
                            pf_OtherIncomeTempCode = .Rows(0)("Fin_OtherIncome_Template_Code")
                        Else
                            pf_OtherIncomeTempCode = "0"
                        End If
                    End With
                Else
                    pf_OtherIncomeTempCode = "0"
                End If

            End With

        Catch ex As Exception
            pf_OtherIncomeTempCode = "0"
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Maps an old description code to the new code stored in
    ''' dtOtherDescription.Fin_New_OtherDescriptionCode. For example, a row with
    ''' Fin_OtherDescriptionCode 7 and new code 42 gives 42. An empty table, no matching row, or a
    ''' zero new code all give 0.
    ''' </summary>
    Private Function pf_OCIDescriptionCode(ByRef sFinOtherDescriptionCode As String) As Integer

        Try
            ' Setting 0 first covers the case where dtOtherDescription has no rows, since that
            ' branch assigns nothing.
            pf_OCIDescriptionCode = 0

            With dtOtherDescription
                If .Rows.Count > 0 Then
                    Dim r() As DataRow = .Select("Fin_OtherDescriptionCode = '" & sFinOtherDescriptionCode & "'")
                    If r.Length > 0 Then
                        ' The new code is returned only when IsDBNumberNothing gives a non-zero
                        ' value. Otherwise 0 is returned, the same result as no match.
                        If clsExtended.IsDBNumberNothing(r(0)("Fin_New_OtherDescriptionCode")) = 0 Then
                            pf_OCIDescriptionCode = 0
                        Else
                            pf_OCIDescriptionCode = r(0)("Fin_New_OtherDescriptionCode")
                        End If
                    Else
                        pf_OCIDescriptionCode = 0
                    End If
                End If
            End With

        Catch ex As Exception
            ' Unlike the template routines, errors here are reported with False and the caller
            ' gets 0 instead of failing.
            gclsError.gf_ErrorHandler(ex, False)
            pf_OCIDescriptionCode = 0

        End Try
    End Function

    ''' <summary>
    ''' Inserts each row of the Trx_OtherIncome_Default table through
    ''' Finproc_Trx_OtherIncome_DefaultInsert, translating entity, investing-company and sub-group
    ''' codes with pf_EntityCodeTrans. A procedure result of 0 still returns False, but any
    ''' exception returns True.
    ''' </summary>
    Private Function gf_OtherIncomeDefault(ByRef lDataset As DataSet) As Boolean

        Try
            gf_OtherIncomeDefault = True

            Dim sProcName As String

            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmInvestingCo As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmShareholdingPercentage As SqlParameter
            Dim prmBatchName As SqlParameter
            Dim prmW_Type As SqlParameter
            Dim prmIsGroup As SqlParameter
            Dim prmAggregateCode As SqlParameter
            Dim prmTempCol1 As SqlParameter
            Dim prmTempCol2 As SqlParameter
            Dim prmTempCol3 As SqlParameter

            sProcName = "Finproc_Trx_OtherIncome_DefaultInsert"

            If lDataset.Tables.Count > 0 Then
                ' If Trx_OtherIncome_Default is absent from the dataset, IndexOf gives -1 and the
                ' indexer throws. The Catch below then returns True, so a missing default table
                ' does not fail the import.
                dtOtherIncomeDefault = lDataset.Tables(lDataset.Tables.IndexOf("Trx_OtherIncome_Default"))
            End If

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingCo = New SqlParameter("@InvestingCo", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmShareholdingPercentage = New SqlParameter("@ShareholdingPercentage", SqlDbType.Decimal)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmW_Type = New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            prmIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 255)
            prmTempCol1 = New SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            prmTempCol2 = New SqlParameter("@TempCol2", SqlDbType.NVarChar)
            prmTempCol3 = New SqlParameter("@TempCol3", SqlDbType.NVarChar)

            With dtOtherIncomeDefault
                If .Rows.Count > 0 Then
                    For iCntr As Integer = 0 To .Rows.Count - 1

                        Dim r As DataRow
                        r = .Rows(iCntr)

                        ' Every row is written into the current group, whatever group the imported
                        ' row came from.
                        prmGroupCode.Value = gCompanyCode
                        prmEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("EntityCode")))
                        prmInvestingCo.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("InvestingCo")))
                        prmSubGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(r("SubGroupCode")))
                        prmShareholdingPercentage.Value = clsExtended.IsDBStrNull(r("ShareholdingPercentage"))
                        prmBatchName.Value = clsExtended.IsDBStrNull(r("BatchName"))
                        prmW_Type.Value = clsExtended.IsDBStrNull(r("W_Type"))
                        prmIsGroup.Value = clsExtended.IsDBNumberNothing(r("IsGroup"))
                        prmAggregateCode.Value = clsExtended.IsDBStrNull(r("AggregateCode"))
                        prmTempCol1.Value = clsExtended.IsDBStrNull(r("TempCol1"))
                        prmTempCol2.Value = clsExtended.IsDBStrNull(r("TempCol2"))
                        prmTempCol3.Value = clsExtended.IsDBStrNull(r("TempCol3"))

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmGroupCode, _
                                prmEntityCode, prmInvestingCo, prmSubGroupCode, prmShareholdingPercentage, _
                                prmBatchName, prmW_Type, prmIsGroup, prmAggregateCode, prmTempCol1, _
                                prmTempCol2, prmTempCol3) = 0 Then
                            ' Here the failure from the stored procedure is reported as False.
                            ' Only exceptions are turned into True by the Catch.
                            gf_OtherIncomeDefault = False

                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_OtherIncomeDefault = True 'Always return as True coz this is optional upload
            gclsError.gf_ErrorHandler(ex, False)

        End Try
    End Function

#End Region

#End Region

End Class
