' Copies imported master data into the database one stored-procedure call at a time, translating
' the old codes in the import into the codes the database hands back. For entity references,
' pf_EntityReference loads four tables from the dataset into class fields and inserts each header
' row. It writes the returned code into a new Fin_New_EntityReference_Code column, then inserts
' that entity's industry, location-country and asset-country rows through three child helpers
' keyed by the old code. pf_EntityReferenceCode later reads that column to map old codes to new
' ones. For disposal setups, gf_InvTranSetup_Disp_Main records new codes in
' dtMInvTranSetupDispMain; gf_InvTranSetup_Disp_Detail bulk-copies that table, the detail table
' and dtCOALevelFour into temporary _Restore tables, runs one restore procedure, then drops those
' tables.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports Microsoft.Office
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Inserts every row of dtMInvTranSetupDispMain whose Fin_InvTranSetupCode equals the old code
    ''' sFinInvTranSetupCode, attaching each row to the new parent code sTaxInvTranSetupReturnCode.
    ''' Each returned code is written back into the row's Fin_New_InvTranSetup_Disp_Code. Returns
    ''' True when no rows match. Returns False on the first call that reports 0 or on any exception;
    ''' rows inserted before that point stay in the database.
    ''' </summary>
    Private Function gf_InvTranSetup_Disp_Main(ByRef sFinInvTranSetupCode As String, ByRef sTaxInvTranSetupReturnCode As String) As Boolean

        Dim lParamFin_InvTranSetupCode As SqlClient.SqlParameter
        Dim lParamFin_Period_Code As SqlClient.SqlParameter
        Dim lParamFin_PPECostCode As SqlClient.SqlParameter
        Dim lParamFin_AccDepnCode As SqlClient.SqlParameter
        Dim lParamFin_GainLossDispCode As SqlClient.SqlParameter
        Dim lParamFin_DeferTaxCode As SqlClient.SqlParameter
        Dim lParamFin_TaxExpensesCode As SqlClient.SqlParameter
        Dim lParamFullyDisp As SqlClient.SqlParameter
        Dim lParamOriCostSalesAmt As SqlClient.SqlParameter
        Dim lParamDisposalProceedPurchaseAmt As SqlClient.SqlParameter
        Dim lParamOriDepnAmt As SqlClient.SqlParameter
        Dim lParamRealisedURPAmt As SqlClient.SqlParameter
        Dim lParamManualTax As SqlClient.SqlParameter
        Dim lParamTaxRealisedURPAmt As SqlClient.SqlParameter

        ' Created once and reused for every row. Its Direction is set to Output inside the loop
        ' before each call, so the value read after the call belongs to the row just inserted.
        Dim lParamFin_InvTranSetup_CodeReturn As SqlClient.SqlParameter
        Dim strSqlDisp As String
        Dim drDisp() As DataRow
        Dim i As Integer
        Dim sCommand As String

        Try

            gf_InvTranSetup_Disp_Main = True
            sCommand = "Finproc_M_InvTranSetup_Disp_MainInsert"


            lParamFin_InvTranSetupCode = New SqlClient.SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            lParamFin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            lParamFin_PPECostCode = New SqlClient.SqlParameter("@Fin_PPECostCode", SqlDbType.Int)
            lParamFin_AccDepnCode = New SqlClient.SqlParameter("@Fin_AccDepnCode", SqlDbType.Int)
            lParamFin_GainLossDispCode = New SqlClient.SqlParameter("@Fin_GainLossDispCode", SqlDbType.Int)
            lParamFin_DeferTaxCode = New SqlClient.SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            lParamFin_TaxExpensesCode = New SqlClient.SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            lParamFullyDisp = New SqlClient.SqlParameter("@FullyDisp", SqlDbType.Bit)
            lParamOriCostSalesAmt = New SqlClient.SqlParameter("@OriCostSalesAmt", SqlDbType.Decimal)
            lParamDisposalProceedPurchaseAmt = New SqlClient.SqlParameter("@DisposalProceedPurchaseAmt", SqlDbType.Decimal)
            lParamOriDepnAmt = New SqlClient.SqlParameter("@OriDepnAmt", SqlDbType.Decimal)
            lParamRealisedURPAmt = New SqlClient.SqlParameter("@RealisedURPAmt", SqlDbType.Decimal)
            lParamManualTax = New SqlClient.SqlParameter("@ManualTax", SqlDbType.Bit)
            lParamTaxRealisedURPAmt = New SqlClient.SqlParameter("@TaxRealisedURPAmt", SqlDbType.Decimal)
            lParamFin_InvTranSetup_CodeReturn = New SqlClient.SqlParameter("@Fin_InvTranSetup_Disp_CodeReturn", SqlDbType.Int)


            ' DataTable.Select filter with the code in quotes. For old code 15 the filter is
            ' Fin_InvTranSetupCode = '15', so it matches that column's value compared as text
            ' against 15.
            strSqlDisp = "Fin_InvTranSetupCode = '" & sFinInvTranSetupCode & "'"

            drDisp = dtMInvTranSetupDispMain.Select(strSqlDisp)
            If drDisp.Length > 0 Then
                For i = 0 To drDisp.Length - 1

                    ' The parent's new code replaces the old one, so each disposal row hangs off
                    ' the newly inserted setup. The period column is made a string with CStr and
                    ' passed through pf_Period. The five account columns go the same way through
                    ' pf_COA4 before being sent.
                    lParamFin_InvTranSetupCode.Value = sTaxInvTranSetupReturnCode
                    lParamFin_Period_Code.Value = pf_Period(CStr(IsDBNumberNull(drDisp(i)("Fin_Period_Code"))))
                    lParamFin_PPECostCode.Value = pf_COA4(CStr(IsDBNumberNothing(drDisp(i)("Fin_PPECostCode"))))
                    lParamFin_AccDepnCode.Value = pf_COA4(CStr(IsDBNumberNothing(drDisp(i)("Fin_AccDepnCode"))))
                    lParamFin_GainLossDispCode.Value = pf_COA4(CStr(IsDBNumberNothing(drDisp(i)("Fin_GainLossDispCode"))))
                    lParamFin_DeferTaxCode.Value = pf_COA4(CStr(IsDBNumberNothing(drDisp(i)("Fin_DeferTaxCode"))))
                    lParamFin_TaxExpensesCode.Value = pf_COA4(CStr(IsDBNumberNothing(drDisp(i)("Fin_TaxExpensesCode"))))
                    ' FullyDisp and ManualTax are passed straight from the row with no null
                    ' helper, so a DBNull in the row is sent to the procedure as SQL NULL.
                    lParamFullyDisp.Value = (drDisp(i)("FullyDisp"))
                    lParamOriCostSalesAmt.Value = IsDBNumberNull(drDisp(i)("OriCostSalesAmt"))
                    lParamDisposalProceedPurchaseAmt.Value = IsDBNumberNull(drDisp(i)("DisposalProceedPurchaseAmt"))
                    lParamOriDepnAmt.Value = IsDBNumberNull(drDisp(i)("OriDepnAmt"))
                    lParamRealisedURPAmt.Value = IsDBNumberNull(drDisp(i)("RealisedURPAmt"))
                    lParamManualTax.Value = (drDisp(i)("ManualTax"))
                    lParamTaxRealisedURPAmt.Value = IsDBNumberNull(drDisp(i)("TaxRealisedURPAmt"))
                    lParamFin_InvTranSetup_CodeReturn.Direction = ParameterDirection.Output

                    ' gf_ExecuteStoredProcedure returning 0 is treated as failure and stops the
                    ' loop at once, leaving later matching rows unsent.
                    If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
                                                  sCommand,
                                                  lParamFin_InvTranSetupCode, lParamFin_Period_Code, lParamFin_PPECostCode, lParamFin_AccDepnCode,
                                                   lParamFin_GainLossDispCode, lParamFin_DeferTaxCode,
                                                   lParamFin_TaxExpensesCode, lParamFullyDisp, lParamOriCostSalesAmt,
                                                   lParamDisposalProceedPurchaseAmt, lParamOriDepnAmt, lParamRealisedURPAmt,
                                                  lParamManualTax, lParamTaxRealisedURPAmt,
                                                  lParamFin_InvTranSetup_CodeReturn) = 0) Then
                        gf_InvTranSetup_Disp_Main = False
                        Exit Function
                    Else
                        ' The new code is kept on the in-memory row because the Main_Restore table
                        ' built by gf_InvTranSetup_Disp_Detail has a
                        ' Fin_New_InvTranSetup_Disp_Code column that is bulk-copied from this
                        ' table.
                        drDisp(i)("Fin_New_InvTranSetup_Disp_Code") = lParamFin_InvTranSetup_CodeReturn.Value
                    End If
                Next i
            End If
        Catch ex As Exception
            ' Any exception, including a missing column in the selected rows, makes the result
            ' False and is passed to the shared error handler.
            gf_InvTranSetup_Disp_Main = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds three temporary _Restore tables from the in-memory disposal and chart-of-account
    ''' tables, then runs Finproc_M_InvTranSetup_Disp_Detail_Restore for the current group. Leftover
    ''' tables from an earlier run are dropped first so the CREATE TABLE statements do not collide.
    ''' The tables are dropped again after the procedure runs, when it fails, and in the exception
    ''' handler. Returns False if a bulk copy or the procedure fails.
    ''' </summary>
    Private Function gf_InvTranSetup_Disp_Detail() As Boolean
        Dim lDataSet As New DataSet
        Dim lStrSQL As String
        Dim strSql As String = ""
        Dim cmd As SqlParameter
        Dim sCommand As String

        ' Lists whichever of the three restore tables already exist. The result is handed to
        ' gf_DropData for cleanup, and the same query is reused before creation, after success and
        ' on failure. NOLOCK keeps the catalog read from waiting on locks.
        lStrSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Disp_Detail_Restore', 'M_COA_LevelFour_Restore', " &
                  "               'M_InvTranSetup_Disp_Main_Restore')"

        Try

            gf_InvTranSetup_Disp_Detail = True

            sCommand = "Finproc_M_InvTranSetup_Disp_Detail_Restore"

            strSql = lStrSQL
            lDataSet = gf_ExecuteDataset(strSql)
            gf_DropData(lDataSet)

            ' Column types such as Fin_Code_Int and Fin_Value are the database's own user-defined
            ' types. The columns follow dtMInvTranSetupDispMain, including the new-code column
            ' filled by gf_InvTranSetup_Disp_Main.
            strSql = "CREATE TABLE M_InvTranSetup_Disp_Main_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, Fin_InvTranSetup_Disp_Code " &
                     "Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, Fin_PPECostCode Fin_Code_Int NULL, Fin_AccDepnCode " &
                     "Fin_Code_Int NULL, Fin_GainLossDispCode Fin_Code_Int NULL, Fin_DeferTaxCode Fin_Code_Int NULL, Fin_TaxExpensesCode " &
                     "Fin_Code_Int NULL, FullyDisp bit NULL, OriCostSalesAmt Fin_Value NULL, DisposalProceedPurchaseAmt Fin_Value NULL, " &
                     "OriDepnAmt Fin_Value NULL, RealisedURPAmt Fin_Value NULL, ManualTax bit NULL, TaxRealisedURPAmt Fin_Value NULL, " &
                     "Fin_New_InvTranSetup_Disp_Code Fin_Code_Int NULL)"
            ' gf_ExecuteDataset is used here only to run DDL; its returned dataset is ignored.
            gf_ExecuteDataset(strSql)

            ' A failed bulk copy returns False straight away, without going through the drop query
            ' used further down.
            If gf_BulkCopy("M_InvTranSetup_Disp_Main_Restore", dtMInvTranSetupDispMain) = False Then
                gf_InvTranSetup_Disp_Detail = False
                Exit Function
            End If

            ' Holds the disposal detail lines: account code, debit and credit, forex rate and
            ' amounts, and AccType, copied from dtMInvTranSetupDispDetail.
            strSql = "CREATE TABLE M_InvTranSetup_Disp_Detail_Restore(Fin_InvTranSetup_Disp_Code Fin_Code_Int NULL, Fin_COA_Code " &
                     "Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit " &
                     "Fin_Value NULL, Forex_Credit Fin_Value NULL, AccType Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSql)

            If gf_BulkCopy("M_InvTranSetup_Disp_Detail_Restore", dtMInvTranSetupDispDetail) = False Then
                gf_InvTranSetup_Disp_Detail = False
                Exit Function
            End If

            ' The statement executed next is whatever gf_CreateCommonTblStr leaves in strSql for
            ' M_COA_LevelFour. The following bulk copy targets M_COA_LevelFour_Restore.
            gf_CreateCommonTblStr("M_COA_LevelFour", strSql)
            gf_ExecuteDataset(strSql)

            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                gf_InvTranSetup_Disp_Detail = False
                Exit Function
            End If

            ' The group code is the only argument; the procedure works from the restore tables
            ' just filled.
            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd.Value = gCompanyCode

            ' With no detail rows the procedure is skipped entirely and the method still ends with
            ' True after dropping the tables.
            If dtMInvTranSetupDispDetail.Rows.Count > 0 Then
                ' On failure the restore tables are dropped before returning False, so the next
                ' run starts without them.
                If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sCommand, cmd) = 0) Then
                    strSql = lStrSQL
                    lDataSet = gf_ExecuteDataset(strSql)
                    gf_DropData(lDataSet)
                    gf_InvTranSetup_Disp_Detail = False
                    Exit Function
                End If
            End If


            ' Normal path: the restore tables are no longer needed once the procedure has run.
            strSql = lStrSQL
            lDataSet = gf_ExecuteDataset(strSql)
            gf_DropData(lDataSet)

        Catch ex As Exception
            ' The restore tables are dropped before the error is reported, so the next run does
            ' not find them.
            gf_InvTranSetup_Disp_Detail = False
            strSql = lStrSQL
            lDataSet = gf_ExecuteDataset(strSql)
            gf_DropData(lDataSet)
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Picks four tables from lDataset by name into class fields and adds
    ''' Fin_New_EntityReference_Code to the header table. It inserts each header row with
    ''' Finproc_M_EntityReferenceInsert and stores the returned code. The industry, location and
    ''' asset child rows for that row are inserted before moving on. Returns False on the first
    ''' failed call or exception; everything inserted before then stays. Tables.IndexOf returns -1
    ''' for a missing name, and indexing with -1 throws, which lands in the Catch.
    ''' </summary>
    Private Function pf_EntityReference(ByRef lDataset As DataSet) As Boolean

        Dim lParamGroupCode As SqlClient.SqlParameter
        Dim lParamFin_EntityReference_Code As SqlClient.SqlParameter
        Dim lParamCode As SqlClient.SqlParameter
        Dim lParamDescription As SqlClient.SqlParameter
        Dim lParamShort_Description As SqlClient.SqlParameter
        Dim lParamLoginId As SqlClient.SqlParameter
        Dim lParamCustomerLocation As SqlClient.SqlParameter
        Dim lParamCustomerAssets As SqlClient.SqlParameter
        Dim lParamBusinessSegment As SqlClient.SqlParameter
        Dim lParamFin_CurrencyCode As SqlClient.SqlParameter
        Dim lParamWeightedPLCompute As SqlClient.SqlParameter
        Dim lParamFin_EntityReference_CodeReturn As SqlClient.SqlParameter

        Dim dtTemp As DataTable
        Dim sCommand As String
        Dim i As Integer

        Try

            pf_EntityReference = True

            sCommand = "Finproc_M_EntityReferenceInsert"


            ' With an empty dataset the four fields keep whatever they held before, and the header
            ' work below runs against that.
            If lDataset.Tables.Count > 0 Then
                dtMEntityReference = lDataset.Tables(lDataset.Tables.IndexOf("M_EntityReference"))
                dtMEntityReferenceIndustries = lDataset.Tables(lDataset.Tables.IndexOf("M_EntityReference_Details_Industries"))
                dtMEntityReferenceCountryLocation = lDataset.Tables(lDataset.Tables.IndexOf("M_EntityReference_Details_Country_Location"))
                dtMEntityReferenceCountryAssets = lDataset.Tables(lDataset.Tables.IndexOf("M_EntityReference_Details_Country_Assets"))

            End If

            lParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParamFin_EntityReference_Code = New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            lParamCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParamShort_Description = New SqlClient.SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
            lParamLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            lParamCustomerLocation = New SqlClient.SqlParameter("@CustomerLocation", SqlDbType.Int)
            lParamCustomerAssets = New SqlClient.SqlParameter("@CustomerAssets", SqlDbType.Int)
            lParamBusinessSegment = New SqlClient.SqlParameter("@BusinessSegment", SqlDbType.Int)
            lParamFin_CurrencyCode = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            lParamWeightedPLCompute = New SqlClient.SqlParameter("@WeightedPLCompute", SqlDbType.Bit)
            lParamFin_EntityReference_CodeReturn = New SqlClient.SqlParameter("@Fin_EntityReference_CodeReturn", SqlDbType.Int)

            ' dtTemp is the same table object as dtMEntityReference, so the added column is
            ' visible to pf_EntityReferenceCode. Running this twice on the same table throws on
            ' Add and returns False.
            dtTemp = dtMEntityReference
            dtTemp.Columns.Add("Fin_New_EntityReference_Code", GetType(String))

            If dtTemp.Rows.Count > 0 Then
                For i = 0 To dtTemp.Rows.Count - 1
                    ' Group code and LoginId are the same for every row; the rest come from the
                    ' row, with nulls turned into defaults by the IsDB helpers.
                    lParamGroupCode.Value = gCompanyCode
                    lParamCode.Value = IsDBStrNull(dtTemp.Rows(i)("Code"))
                    lParamDescription.Value = IsDBStrNull(dtTemp.Rows(i)("Description"))
                    lParamShort_Description.Value = IsDBStrNull(dtTemp.Rows(i)("Short_Description"))
                    lParamLoginId.Value = LoginId
                    lParamCustomerLocation.Value = IsDBNumberNull(dtTemp.Rows(i)("CustomerLocation"))
                    lParamCustomerAssets.Value = IsDBNumberNull(dtTemp.Rows(i)("CustomerAssets"))
                    ' BusinessSegment goes through pf_indusCode, the same mapping the industries
                    ' child rows use. The currency code is made a string and passed through
                    ' pf_Currency.
                    lParamBusinessSegment.Value = pf_indusCode(IsDBStrNull(dtTemp.Rows(i)("BusinessSegment")))
                    lParamFin_CurrencyCode.Value = pf_Currency(CStr(IsDBNumberNull(dtTemp.Rows(i)("Fin_CurrencyCode"))))

                    lParamWeightedPLCompute.Value = (dtTemp.Rows(i)("WeightedPLCompute"))
                    lParamFin_EntityReference_CodeReturn.Direction = ParameterDirection.Output
                    ' The output value and the code parameter are reset before every call, so
                    ' nothing from the previous row is sent.
                    lParamFin_EntityReference_CodeReturn.Value = ""
                    lParamFin_EntityReference_Code.Value = 0
                    If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
sCommand,
 lParamGroupCode, lParamFin_EntityReference_Code, lParamCode, lParamDescription,
lParamShort_Description, lParamLoginId,
lParamCustomerLocation, lParamCustomerAssets, lParamBusinessSegment,
lParamFin_CurrencyCode, lParamWeightedPLCompute,
lParamFin_EntityReference_CodeReturn) = 0) Then
                        pf_EntityReference = False
                        Exit Function
                    Else
                        ' The new code is stored on the row before the children are inserted; an
                        ' early exit later still leaves it recorded for this row.
                        dtTemp.Rows(i)("Fin_New_EntityReference_Code") = lParamFin_EntityReference_CodeReturn.Value
                    End If


                    ' Children are found by this row's old Fin_EntityReference_Code and linked to
                    ' the new code just returned. The order is industries, then location
                    ' countries, then asset countries, and the first failure ends the whole
                    ' import.
                    If gf_EntityReferenceIndustrial(IsDBStrNull(dtTemp.Rows(i)("Fin_EntityReference_Code")),
                                                    lParamFin_EntityReference_CodeReturn.Value) = False Then
                        pf_EntityReference = False
                        Exit Function
                    End If

                    If gf_EntityReferenceCountryLocation(IsDBStrNull(dtTemp.Rows(i)("Fin_EntityReference_Code")),
                              lParamFin_EntityReference_CodeReturn.Value) = False Then
                        pf_EntityReference = False
                        Exit Function
                    End If

                    If gf_EntityReferenceCountryAssets(IsDBStrNull(dtTemp.Rows(i)("Fin_EntityReference_Code")),
                                          lParamFin_EntityReference_CodeReturn.Value) = False Then
                        pf_EntityReference = False
                        Exit Function
                    End If

                Next i
            End If
            dtTemp = Nothing


        Catch ex As Exception
            pf_EntityReference = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every row of dtMEntityReferenceIndustries whose Fin_EntityReference_Code equals the
    ''' old code, sending the new entity code and the industry code mapped through pf_indusCode.
    ''' Returns True when nothing matches. Returns False on the first call reporting 0 or on an
    ''' exception; that exception goes to the error handler with a second argument of False.
    ''' </summary>
    Private Function gf_EntityReferenceIndustrial(ByRef sFinEntityReferenceCode As String,
                                                  ByRef sFinEntityReferenceReturnCode As String) As Boolean

        Dim lParamFin_EntityReference_Code As SqlClient.SqlParameter
        Dim lParamFin_IndustriesCode As SqlClient.SqlParameter
        Dim strSql As String
        Dim drEntity() As DataRow
        Dim i As Integer
        Dim sCommand As String


        Try

            gf_EntityReferenceIndustrial = True

            sCommand = "Finproc_M_EntityReference_Details_IndustriesInsert"
            lParamFin_EntityReference_Code = New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            lParamFin_IndustriesCode = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)

            strSql = "Fin_EntityReference_Code = '" & sFinEntityReferenceCode & "'"


            drEntity = dtMEntityReferenceIndustries.Select(strSql)
            If drEntity.Length > 0 Then
                For i = 0 To drEntity.Length - 1

                    lParamFin_EntityReference_Code.Value = sFinEntityReferenceReturnCode
                    lParamFin_IndustriesCode.Value = pf_indusCode(IsDBStrNull(drEntity(i)("Fin_IndustriesCode")))

                    If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
                                                  sCommand,
                                                  lParamFin_EntityReference_Code, lParamFin_IndustriesCode) = 0) Then
                        gf_EntityReferenceIndustrial = False
                        Exit Function
                    End If
                Next i
            End If

        Catch ex As Exception
            gf_EntityReferenceIndustrial = False
            globalModule.gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Same shape as gf_EntityReferenceIndustrial but reads dtMEntityReferenceCountryLocation. Its
    ''' Fin_CountryCode value is sent unchanged, with no mapping or null helper.
    ''' </summary>
    Private Function gf_EntityReferenceCountryLocation(ByRef sFinEntityReferenceCode As String, ByRef sFinEntityReferenceReturnCode As String) As Boolean

        Dim lParamFin_EntityReference_Code As SqlClient.SqlParameter
        Dim lParamFin_CountryCode As SqlClient.SqlParameter
        Dim strSql As String
        Dim drEntity() As DataRow
        Dim i As Integer
        Dim sCommand As String


        Try

            gf_EntityReferenceCountryLocation = True

            sCommand = "Finproc_M_EntityReference_Details_Country_LocationInsert"
            lParamFin_EntityReference_Code = New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            lParamFin_CountryCode = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

            strSql = "Fin_EntityReference_Code = '" & sFinEntityReferenceCode & "'"


            drEntity = dtMEntityReferenceCountryLocation.Select(strSql)
            If drEntity.Length > 0 Then
                For i = 0 To drEntity.Length - 1

                    lParamFin_EntityReference_Code.Value = sFinEntityReferenceReturnCode
                    lParamFin_CountryCode.Value = drEntity(i)("Fin_CountryCode")

                    If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
                                                  sCommand,
                                                  lParamFin_EntityReference_Code, lParamFin_CountryCode) = 0) Then
                        gf_EntityReferenceCountryLocation = False
                        Exit Function
                    End If
                Next i
            End If


        Catch ex As Exception
            gf_EntityReferenceCountryLocation = False
            globalModule.gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Same as the location helper but reads dtMEntityReferenceCountryAssets and calls the
    ''' Country_Assets insert procedure; country codes are again sent unchanged.
    ''' </summary>
    Private Function gf_EntityReferenceCountryAssets(ByRef sFinEntityReferenceCode As String,
                                          ByRef sFinEntityReferenceReturnCode As String) As Boolean

        Dim lParamFin_EntityReference_Code As SqlClient.SqlParameter
        Dim lParamFin_CountryCode As SqlClient.SqlParameter
        Dim strSql As String
        Dim drEntity() As DataRow
        Dim i As Integer
        Dim sCommand As String


        Try

            gf_EntityReferenceCountryAssets = True

            sCommand = "Finproc_M_EntityReference_Details_Country_AssetsInsert"
            lParamFin_EntityReference_Code = New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            lParamFin_CountryCode = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

            strSql = "Fin_EntityReference_Code = '" & sFinEntityReferenceCode & "'"


            drEntity = dtMEntityReferenceCountryAssets.Select(strSql)
            If drEntity.Length > 0 Then
                For i = 0 To drEntity.Length - 1

                    lParamFin_EntityReference_Code.Value = sFinEntityReferenceReturnCode
                    lParamFin_CountryCode.Value = drEntity(i)("Fin_CountryCode")

                    If (gf_ExecuteStoredProcedure(CommandType.StoredProcedure,
                                                  sCommand,
                                                  lParamFin_EntityReference_Code, lParamFin_CountryCode) = 0) Then
                        gf_EntityReferenceCountryAssets = False
                        Exit Function
                    End If
                Next i
            End If


        Catch ex As Exception
            gf_EntityReferenceCountryAssets = False
            globalModule.gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Maps an old entity-reference code to the new one saved by pf_EntityReference. An empty input
    ''' returns an empty string. No rows, no match or an exception give 0, which comes back as the
    ''' string "0" because of the String return type. If pf_EntityReference has not added the
    ''' new-code column, reading it throws and the Catch returns "0".
    ''' </summary>
    Private Function pf_EntityReferenceCode(ByRef sEntityReferenceCode As String) As String
        Dim drEntity() As DataRow

        Try

            ' Default result, so any path that falls through without assigning returns "0".
            pf_EntityReferenceCode = 0
            If sEntityReferenceCode = "" Then
                pf_EntityReferenceCode = ""
                Exit Function
            End If


            With dtMEntityReference
                If .Rows.Count > 0 Then

                    drEntity = dtMEntityReference.Select("Fin_EntityReference_Code = '" & sEntityReferenceCode & "'")
                    If drEntity.Length > 0 Then
                        ' Only the first match is used; with duplicate old codes in the table,
                        ' later rows are ignored.
                        pf_EntityReferenceCode = drEntity(0)("Fin_New_EntityReference_Code")
                    Else
                        pf_EntityReferenceCode = 0
                    End If
                Else
                    pf_EntityReferenceCode = 0
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            pf_EntityReferenceCode = 0
        End Try
    End Function

End Class
