' Copies a restored backup's group-profile and chart-of-accounts summary data into the live
' database for the company in gCompanyCode. GroupProfile picks the M_GroupProfile, _Extra,
' _JVEquity and _CFProfDiscOps tables out of the restored DataSet into class fields, updates the
' company's M_GroupProfile row with parameterised SQL, then calls GroupProfileExtra and
' pf_GroupProfileJVEquity, which read those fields, so GroupProfile must run before them.
' COASummary drops and rebuilds four *_Restore staging tables, bulk-copies the restored summary,
' period, entity and level-four COA data into them, and hands the merge to a stored procedure.
' Every method reports failure by returning False, and each Catch logs through gclsError rather
' than rethrowing.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    '*******************************************
    'Description    : This module used to    
    '                 1) Update M_GroupProfile Table from the restored data
    '                 2) Insert into M_GroupProfile_Extra, M_GroupProfile_JVEquity Tables
    '                 3) Insert into Trx_COA_Summary_Restore Table
    '                 4) Function calls  : 
    '                    1) pf_COA4
    '                    2) pf_IndusCode
    '                    3) pf_Currency
    '                 5) Stored Procedures Called from this class are 
    '                    1) "Finproc_M_GroupProfile_ExtraInsert" 
    '                    2) "Finproc_M_GroupProfile_JVEquity_InsertUpdate"
    '                    3) "Finproc_M_GroupProfile_CFProfDiscOps_Insert"
    '                    4) "Finproc_Trx_COA_SummaryRestoreInsert"
    '*******************************************

    '*******************************
    ' Private Declaration
    '*******************************

    'Group tab

    '*******************************
    '<purpose>
    'This function Updates the   
    ' Group Profile Details
    '</purpose>
    '*******************************
    Private Function GroupProfile(ByRef lDataset As DataSet) As Boolean

        Try
            ' The result starts True and is set False only by a failed step or an exception, so a
            ' profile table with no rows counts as success.
            GroupProfile = True
            Dim StrUpdateQry As String = ""

            ' Each table is looked up by name; if one is absent, IndexOf gives -1 and Item throws,
            ' which lands in the Catch and returns False. With no tables at all, the four fields
            ' keep whatever they held before this call.
            If lDataset.Tables.Count > 0 Then
                dtGroupProfile = lDataset.Tables.Item(lDataset.Tables.IndexOf("M_GroupProfile"))
                dtGroupProfileExtra = lDataset.Tables.Item(lDataset.Tables.IndexOf("M_GroupProfile_Extra"))

                ' These two are only stored here; the JVEquity table is consumed by
                ' pf_GroupProfileJVEquity inside the loop below, and the CFProfDiscOps table by
                ' pf_GroupProfileCFProfDiscOps.
                dtGroupProfileJVEquity = lDataset.Tables.Item(lDataset.Tables.IndexOf("M_GroupProfile_JVEquity"))
                dtGroupProfileCFProfDiscOps = lDataset.Tables.Item(lDataset.Tables.IndexOf("M_GroupProfile_CFProfDiscOps"))
            End If

            With dtGroupProfile
                If .Rows.Count > 0 Then

                    ' Every row targets the same GroupCode, gCompanyCode, rather than a code taken
                    ' from the row, and the Extra and JVEquity steps are rerun once for each row.
                    For iRow As Integer = 0 To .Rows.Count - 1
                        Dim rowGroupProfile As DataRow
                        rowGroupProfile = dtGroupProfile.Rows(iRow)

                        ' The WHERE clause matches on gCompanyCode, so the restored profile is
                        ' written over the current company's row whatever group code the backup
                        ' held.
                        StrUpdateQry = "UPDATE M_GroupProfile " & _
                                        "SET     CurrentYear=@CurrentYear, " & _
                                        "    GroupName=@GroupName, " & _
                                        "    AccInCharge=@AccInCharge, " & _
                                        "    AccExecutive = @AccExecutive, " & _
                                        "    FinControler = @FinControler, " & _
                                        "    IndustrySegment=@IndustrySegment, " & _
                                        "    CountryLocationSegment=@CountryLocationSegment, " & _
                                        "    CountryCustomerSegment=@CountryCustomerSegment, " & _
                                        "    Address1=@Address1, " & _
                                        "    Address2=@Address2, " & _
                                        "    Address3=@Address3, " & _
                                        "    TelephoneNo=@TelephoneNo, " & _
                                        "    FaxNo= @FaxNo, " & _
                                        "    CurrentPL = @CurrentPL, " & _
                                        "    RetainEarning=@RetainEarning, " & _
                                        "    MiscAcc=@MiscAcc, " & _
                                        "    ExDifference = @ExDifference, " & _
                                        "    CashFlow_Year = @CashFlow_Year, " & _
                                        "    CashFlow_Quater = @CashFlow_Quater, " & _
                                        "    CashFlow_Period = @CashFlow_Period, " & _
                                        "    LoginId=@LoginId, " & _
                                        "    Fin_CurrencyCode = @Fin_CurrencyCode, " & _
                                        "    CurrentPLPreAcq = @CurrentPLPreAcq, " & _
                                        "    DisposalRealised = @DisposalRealised, " & _
                                        "    AssociateDebit = @AssociateDebit, " & _
                                        "    AssociateCredit = @AssociateCredit, " & _
                                        "    TaxOfAssociates = @TaxOfAssociates, " & _
                                        "    Trans_Year = @Trans_Year, " & _
                                        "    Trans_Quarter = @Trans_Quarter, " & _
                                        "    Trans_Period = @Trans_Period, " & _
                                        "    MiscAcc_Open = @MiscAcc_Open, " & _
                                        "    PostEquityMovement = @PostEquityMovement " & _
                                        "WHERE GroupCode=@GroupCode"

                        ' Account-code columns go through pf_COA4, the currency code through
                        ' pf_Currency, LoginId through IsDBNumberNull and plain text through
                        ' IsDBStrNull; the three segment columns, the three CashFlow columns and
                        ' PostEquityMovement use ToString directly instead of a null helper.
                        Dim lParams As SqlParameter() = { _
                            New SqlParameter("@CurrentYear", clsExtended.IsDBStrNull(rowGroupProfile.Item("CurrentYear"))), _
                            New SqlParameter("@GroupName", clsExtended.IsDBStrNull(rowGroupProfile.Item("GroupName"))), _
                            New SqlParameter("@AccInCharge", clsExtended.IsDBStrNull(rowGroupProfile.Item("AccInCharge"))), _
                            New SqlParameter("@AccExecutive", clsExtended.IsDBStrNull(rowGroupProfile.Item("AccExecutive"))), _
                            New SqlParameter("@FinControler", clsExtended.IsDBStrNull(rowGroupProfile.Item("FinControler"))), _
                            New SqlParameter("@IndustrySegment", rowGroupProfile.Item("IndustrySegment").ToString()), _
                            New SqlParameter("@CountryLocationSegment", rowGroupProfile.Item("CountryLocationSegment").ToString()), _
                            New SqlParameter("@CountryCustomerSegment", rowGroupProfile.Item("CountryCustomerSegment").ToString()), _
                            New SqlParameter("@Address1", clsExtended.IsDBStrNull(rowGroupProfile.Item("Address1"))), _
                            New SqlParameter("@Address2", clsExtended.IsDBStrNull(rowGroupProfile.Item("Address2"))), _
                            New SqlParameter("@Address3", clsExtended.IsDBStrNull(rowGroupProfile.Item("Address3"))), _
                            New SqlParameter("@TelephoneNo", clsExtended.IsDBStrNull(rowGroupProfile.Item("TelephoneNo"))), _
                            New SqlParameter("@FaxNo", clsExtended.IsDBStrNull(rowGroupProfile.Item("FaxNo"))), _
                            New SqlParameter("@CurrentPL", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("CurrentPL")))), _
                            New SqlParameter("@RetainEarning", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("RetainEarning")))), _
                            New SqlParameter("@MiscAcc", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("MiscAcc")))), _
                            New SqlParameter("@ExDifference", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("ExDifference")))), _
                            New SqlParameter("@CashFlow_Year", rowGroupProfile.Item("CashFlow_Year").ToString()), _
                            New SqlParameter("@CashFlow_Quater", rowGroupProfile.Item("CashFlow_Quater").ToString()), _
                            New SqlParameter("@CashFlow_Period", rowGroupProfile.Item("CashFlow_Period").ToString()), _
                            New SqlParameter("@LoginId", clsExtended.IsDBNumberNull(rowGroupProfile.Item("LoginId"))), _
                            New SqlParameter("@Fin_CurrencyCode", pf_Currency(clsExtended.IsDBStrNull(rowGroupProfile.Item("Fin_CurrencyCode")))), _
                            New SqlParameter("@CurrentPLPreAcq", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("CurrentPLPreAcq")))), _
                            New SqlParameter("@DisposalRealised", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("DisposalRealised")))), _
                            New SqlParameter("@AssociateDebit", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("AssociateDebit")))), _
                            New SqlParameter("@AssociateCredit", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("AssociateCredit")))), _
                            New SqlParameter("@TaxOfAssociates", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("TaxOfAssociates")))), _
                            New SqlParameter("@Trans_Year", clsExtended.IsDBStrNull(rowGroupProfile.Item("Trans_Year"))), _
                            New SqlParameter("@Trans_Quarter", clsExtended.IsDBStrNull(rowGroupProfile.Item("Trans_Quarter"))), _
                            New SqlParameter("@Trans_Period", clsExtended.IsDBStrNull(rowGroupProfile.Item("Trans_Period"))), _
                            New SqlParameter("@MiscAcc_Open", pf_COA4(clsExtended.IsDBStrNull(rowGroupProfile.Item("MiscAcc_Open")))), _
                            New SqlParameter("@PostEquityMovement", rowGroupProfile.Item("PostEquityMovement").ToString()), _
                            New SqlParameter("@GroupCode", gCompanyCode)}
                        rowGroupProfile = Nothing

                        'Execute the Query
                        '.................
                        If SqlHelper.ExecuteNonQuery(clsConnection.strConnection, CommandType.Text, StrUpdateQry, lParams) = 0 Then
                            ' ExecuteNonQuery returns the affected row count; zero means no
                            ' M_GroupProfile row has GroupCode equal to gCompanyCode, so the group
                            ' must already exist, and in that case the Extra and JVEquity tables
                            ' are left untouched.
                            Return False
                        End If

                        'To create Data In 'M_GroupProfile_Extra Table
                        '..............................................
                        If Not GroupProfileExtra() Then
                            ' Runs only after the main update succeeded; GroupProfileExtra reads
                            ' dtGroupProfileExtra, which was assigned above, so calling it before
                            ' the table lookups would leave it reading whatever the field held
                            ' earlier.
                            Return False
                        End If

                        'M_GroupProfile_JVEquity Table
                        '..............................................
                        If Not pf_GroupProfileJVEquity() Then
                            ' A failure here leaves the M_GroupProfile update and the Extra
                            ' inserts already executed; nothing in this method reverses them.
                            Return False
                        End If

                    Next

                End If
            End With

        Catch ex As Exception
            ' Any exception, such as a column name missing from the restored row or a missing
            ' table, ends the loop early and reports False after logging.
            GroupProfile = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function

        End Try

    End Function


    ''' <summary>
    ''' Sends each restored M_GroupProfile_Extra row to Finproc_M_GroupProfile_ExtraInsert for the
    ''' current company. It depends on dtGroupProfileExtra having been set by GroupProfile; the four
    ''' industry columns are mapped with pf_indusCode, while the four country columns pass through
    ''' IsDBStrNull only.
    ''' </summary>
    Private Function GroupProfileExtra() As Boolean

        Try
            GroupProfileExtra = True
            Dim lStrStoredProcedure As String = "Finproc_M_GroupProfile_ExtraInsert"
            ' The nine parameters are built once, outside the loop, and only their Value is reset
            ' per row, so every call sends the same parameter objects with fresh values.
            Dim lparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparaDisSegIndustry As New SqlParameter("@DisSegIndustry", SqlDbType.Int)
            Dim lparaUnallocatedIndustry As New SqlParameter("@UnallocatedIndustry", SqlDbType.Int)
            Dim lparaUnclassifiedIndustry As New SqlParameter("@UnclassifiedIndustry", SqlDbType.Int)
            Dim lparaAdjustmentIndustry As New SqlParameter("@AdjustmentIndustry", SqlDbType.Int)
            Dim lparaDisSegCountry As New SqlParameter("@DisSegCountry", SqlDbType.Int)
            Dim lparaUnallocatedCountry As New SqlParameter("@UnallocatedCountry", SqlDbType.Int)
            Dim lparaUnclassifiedCountry As New SqlParameter("@UnclassifiedCountry", SqlDbType.Int)
            Dim lparaAdjustmentCountry As New SqlParameter("@AdjustmentCountry", SqlDbType.Int)
            'M_GroupProfile_Extra Table
            '.................................................
            With dtGroupProfileExtra
                If .Rows.Count > 0 Then

                    For iRow As Integer = 0 To .Rows.Count - 1
                        Dim rowGroupProfileExtra As DataRow
                        rowGroupProfileExtra = dtGroupProfileExtra.Rows(iRow)

                        ' GroupCode is always the current company, not any code stored in the
                        ' restored row.
                        lparaGroupCode.Value = gCompanyCode
                        lparaDisSegIndustry.Value = pf_indusCode((clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("DisSegIndustry"))))
                        lparaUnallocatedIndustry.Value = pf_indusCode(clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("UnallocatedIndustry")))
                        lparaUnclassifiedIndustry.Value = pf_indusCode((clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("UnclassifiedIndustry"))))
                        lparaAdjustmentIndustry.Value = pf_indusCode((clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("AdjustmentIndustry"))))
                        lparaDisSegCountry.Value = clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("DisSegCountry"))
                        lparaUnallocatedCountry.Value = clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("UnallocatedCountry"))
                        lparaUnclassifiedCountry.Value = clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("UnclassifiedCountry"))
                        lparaAdjustmentCountry.Value = clsExtended.IsDBStrNull(rowGroupProfileExtra.Item("AdjustmentCountry"))
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStrStoredProcedure, lparaGroupCode, lparaDisSegIndustry, lparaUnallocatedIndustry, lparaUnclassifiedIndustry, _
                                                     lparaAdjustmentIndustry, lparaDisSegCountry, lparaUnallocatedCountry, lparaUnclassifiedCountry, lparaAdjustmentCountry) = 0 Then
                            ' A zero result from the procedure stops at the current row and
                            ' returns False; calls already made for earlier rows are not undone
                            ' here. An empty table skips the loop and returns True.
                            Return False
                        End If
                        rowGroupProfileExtra = Nothing

                    Next

                End If
            End With
            '............................................................................................................   
        Catch ex As Exception
            GroupProfileExtra = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Writes each restored M_GroupProfile_JVEquity row through
    ''' Finproc_M_GroupProfile_JVEquity_InsertUpdate, keyed on gCompanyCode. All three account
    ''' columns go through pf_COA4, and dtGroupProfileJVEquity must already have been set by
    ''' GroupProfile.
    ''' </summary>
    Private Function pf_GroupProfileJVEquity() As Boolean

        Try
            pf_GroupProfileJVEquity = True
            Dim lSPJVEquity As String = "Finproc_M_GroupProfile_JVEquity_InsertUpdate"
            ' As in GroupProfileExtra, the four Int parameters are created once and only their
            ' values change from row to row.
            Dim lparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparaInvestmentJVEquity As New SqlParameter("@InvestmentJVEquity", SqlDbType.Int)
            Dim lparaShareOfJVEquity As New SqlParameter("@ShareOfJVEquity", SqlDbType.Int)
            Dim lparaTaxOfJVEquity As New SqlParameter("@TaxOfJVEquity", SqlDbType.Int)
            With dtGroupProfileJVEquity
                If .Rows.Count > 0 Then

                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        Dim rowGroupProfileJVEquity As DataRow
                        rowGroupProfileJVEquity = dtGroupProfileJVEquity.Rows(intRowIndex)

                        lparaGroupCode.Value = gCompanyCode
                        lparaInvestmentJVEquity.Value = pf_COA4(clsExtended.IsDBStrNull(rowGroupProfileJVEquity.Item("InvestmentJVEquity")))
                        lparaShareOfJVEquity.Value = pf_COA4(clsExtended.IsDBStrNull(rowGroupProfileJVEquity.Item("ShareOfJVEquity")))
                        lparaTaxOfJVEquity.Value = pf_COA4(clsExtended.IsDBStrNull(rowGroupProfileJVEquity.Item("TaxOfJVEquity")))


                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSPJVEquity, lparaGroupCode, lparaInvestmentJVEquity, _
                                                                   lparaShareOfJVEquity, lparaTaxOfJVEquity) = 0 Then
                            ' A zero return aborts the remaining rows, and the caller GroupProfile
                            ' then returns False as well.
                            Return False
                        End If
                        rowGroupProfileJVEquity = Nothing

                    Next

                End If
            End With
            '............................................................................................................   

        Catch ex As Exception
            pf_GroupProfileJVEquity = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Inserts each restored M_GroupProfile_CFProfDiscOps row, one account code per row, through
    ''' Finproc_M_GroupProfile_CFProfDiscOps_Insert for gCompanyCode. It reads
    ''' dtGroupProfileCFProfDiscOps, which GroupProfile fills, so GroupProfile has to run first.
    ''' </summary>
    Private Function pf_GroupProfileCFProfDiscOps() As Boolean

        Try
            pf_GroupProfileCFProfDiscOps = True
            Dim lSPCFProfDiscOps As String = "Finproc_M_GroupProfile_CFProfDiscOps_Insert"
            Dim lparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lparaFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            With dtGroupProfileCFProfDiscOps
                If .Rows.Count > 0 Then

                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        Dim rowGroupProfileCFProfDiscOps As DataRow
                        rowGroupProfileCFProfDiscOps = dtGroupProfileCFProfDiscOps.Rows(intRowIndex)
                        lparaGroupCode.Value = gCompanyCode
                        ' Fin_COA_Code is passed through pf_COA4, like the other account columns,
                        ' before being sent as an Int parameter.
                        lparaFin_COA_Code.Value = pf_COA4(clsExtended.IsDBStrNull(rowGroupProfileCFProfDiscOps.Item("Fin_COA_Code")))

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lSPCFProfDiscOps, lparaGroupCode, lparaFin_COA_Code) = 0 Then
                            ' Zero from the procedure ends the loop with False; an empty table
                            ' returns True without any call.
                            Return False
                        End If
                        rowGroupProfileCFProfDiscOps = Nothing

                    Next

                End If
            End With
            '............................................................................................................    
        Catch ex As Exception
            pf_GroupProfileCFProfDiscOps = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function

        End Try

    End Function

    '*******************************************
    'Description    : This module used to    
    '                 1) Insert into TRX_COA_Summary_Restore Table
    '                 2) Function calls  : 
    '                    a) gf_BulkCopy
    '                    b) gf_CreateCommonTblStr
    '                 3) Stored Procedures Called from this function are   
    '                 : Finproc_Trx_COA_SummaryRestoreInsert
    '*******************************************
    Private Function COASummary(ByRef lDataset As DataSet, ByRef blnBakGotCOAYearly As Boolean) As Boolean

        Dim ldtsList As DataSet = New DataSet()

        ' Lists which of the four staging tables currently exist; the same query is rerun before
        ' each drop so that gf_DropData receives the tables present at that moment.
        Dim lStrExistingTableCheck As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COA_Summary_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore', " & _
                                               "               'M_COA_LevelFour_Restore')"
        Dim lStrQuery As String
        Try
            COASummary = True

            'Calling Stored Proc
            '...................
            Dim lStoredProcedure As String = "Finproc_Trx_COA_SummaryRestoreInsert"
            ' blnBakGotCOAYearly is passed ByRef but only read, so the caller's flag is not
            ' changed here.
            Dim lparamBakGotCOAYearly As SqlParameter
            Dim lparamGroupCose As SqlParameter

            ' The four COA summary tables are taken by name from the restored DataSet; of them
            ' only dtCOASum is bulk-copied in this method, while the Country_Assets,
            ' Country_Location and Industries fields are just assigned.
            If lDataset.Tables.Count > 0 Then
                dtCOASum = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_COA_Summary"))
                dtCOASumAsset = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_COA_Summary_Country_Assets"))
                dtCOASumLoc = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_COA_Summary_Country_Location"))
                dtCOASumIndus = lDataset.Tables.Item(lDataset.Tables.IndexOf("Trx_COA_Summary_Industries"))
            End If

            'Drop existing restore tables, then bulk copy into new ones
            lStrQuery = lStrExistingTableCheck
            ' The drop must come first: the CREATE TABLE statements below fail if a staging table
            ' is still there from an earlier run, for example one that succeeded and so kept its
            ' tables.
            ldtsList = clsConnection.gf_ExecuteDataset(lStrQuery)
            gf_DropData(ldtsList)

            ' Trx_COA_Summary_Restore is built from an explicit column list using the database's
            ' Fin_Code_Int, Fin_Value and Fin_Currency types, and dtCOASum is bulk-copied into it
            ' next.
            lStrQuery = "CREATE TABLE Trx_COA_Summary_Restore(Fin_COA_Summary_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, ImportDebit Fin_Value NULL, ImportCredit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit  Fin_Value NULL, Forex_ImportRate Fin_Currency NULL, Forex_ImportDebit Fin_Value NULL, Forex_ImportCredit Fin_Value NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            ' gf_ExecuteDataset is used here just to run the DDL; its result is ignored.
            clsConnection.gf_ExecuteDataset(lStrQuery)

            ' On a failed bulk copy the method returns False at once, leaving the staging tables
            ' created so far in place until the next run's check-and-drop.
            If Not Me.gf_BulkCopy("Trx_COA_Summary_Restore", dtCOASum) Then
                COASummary = False
                Exit Function
            End If
            '............................................................................................................


            Me.gf_CreateCommonTblStr("M_Period", lStrQuery)
            ' lStrQuery is handed to gf_CreateCommonTblStr with the base table name and then
            ' executed, which has to create M_Period_Restore for the bulk copy that follows; the
            ' same pattern repeats for M_Entity_Main and M_COA_LevelFour.
            clsConnection.gf_ExecuteDataset(lStrQuery)

            ' dtPeriod, dtEntity and dtCOALevelFour are not assigned in this method, so they must
            ' already hold the restored data when COASummary runs.
            If Not Me.gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                COASummary = False
                Exit Function
            End If
            '............................................................................................................

            Me.gf_CreateCommonTblStr("M_Entity_Main", lStrQuery)
            clsConnection.gf_ExecuteDataset(lStrQuery)
            If Not Me.gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                COASummary = False
                Exit Function
            End If

            '............................................................................................................

            Me.gf_CreateCommonTblStr("M_COA_LevelFour", lStrQuery)
            clsConnection.gf_ExecuteDataset(lStrQuery)

            If Not Me.gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                COASummary = False
                Exit Function
            End If

            ' The group code is again gCompanyCode, and the Bit parameter carries
            ' blnBakGotCOAYearly unchanged.
            lparamGroupCose = New SqlParameter("@GroupCode", SqlDbType.Int)
            lparamBakGotCOAYearly = New SqlParameter("@BakGotCOAYearly", SqlDbType.Bit)
            lparamGroupCose.Value = gCompanyCode
            lparamBakGotCOAYearly.Value = blnBakGotCOAYearly

            ' With no summary rows the procedure is skipped and the method returns True, leaving
            ' all four staging tables in the database.
            If dtCOASum.Rows.Count > 0 Then

                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStoredProcedure, _
                      lparamGroupCose, lparamBakGotCOAYearly) = 0 Then

                    ' On a zero return the staging tables are listed again and dropped, so a
                    ' failed merge leaves none behind, and the method then returns False.
                    lStrQuery = lStrExistingTableCheck
                    ldtsList = clsConnection.gf_ExecuteDataset(lStrQuery)
                    gf_DropData(ldtsList)

                    'Transaction Not Completed Exit the Fuction 
                    COASummary = False
                    Exit Function
                End If

            End If


        Catch ex As Exception
            ' The Catch logs the error first, then repeats the drop. An exception raised during
            ' this cleanup is ignored; the next run's check-and-drop removes any tables left.
            gclsError.gf_ErrorHandler(ex, True)
            COASummary = False

            Try
                lStrQuery = lStrExistingTableCheck
                ldtsList = clsConnection.gf_ExecuteDataset(lStrQuery)
                gf_DropData(ldtsList)
            Catch exDrop As Exception
            End Try
            Exit Function
        End Try

    End Function

End Class
