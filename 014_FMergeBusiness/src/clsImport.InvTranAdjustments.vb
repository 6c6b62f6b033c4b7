' Imports investment-transaction setup data into the current company group. Most methods follow
' one of two patterns. Some copy in-memory DataTables into *_Restore database tables by bulk copy
' and then call one stored procedure with @GroupCode. Others loop over a DataTable and call an
' insert procedure once for each row. The DataTables are class fields shared across these methods,
' so earlier steps must already have filled them, including remapped code columns such as
' Fin_New_InvTranSetupCode, which pf_FinInvTranSetupCode reads. gf_InvTranSetup_EditAdj_Main
' writes new edit codes back into dtInvTranSetupEditAdjMain, and gf_InvTranSetup_EditAdj_Detail
' later stages that table, so the main call has to run before the detail call.
Imports System.Data.SqlClient
Imports FMergeControl
Imports FMergeSecurity

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Stages the depreciation rows and the setup main, period and year rows into _Restore tables,
    ''' then has Finproc_M_InvTranSetup_DepnInsert_Restore insert them for the current group in a
    ''' single server-side call. It returns True only when every bulk copy succeeds and the
    ''' procedure, if it was called, returns non-zero. An exception goes to gclsError and gives
    ''' False.
    ''' </summary>
    Private Function gf_InvTranSetup_Depn() As Boolean
        Dim bln_ExecuteQuery As Boolean
        Dim dtSet As New DataSet
        Dim lStr_SQLQuery As String = ""
        Dim lStr_SP As String
        Dim sparam(0) As SqlParameter
        Dim lStr_DropQuery As String

        ' Lists which of the four staging tables already exist. The same query is reused for
        ' cleanup before creation, after the insert and in the Catch, so a staging table added to
        ' this method must also be named here or it can survive between runs.
        lStr_DropQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_Depn_Restore', 'M_Period_Restore', " & _
                         "'M_Year_Restore', 'M_InvTranSetup_Main_Restore')"

        Try
            bln_ExecuteQuery = True
            lStr_SP = "Finproc_M_InvTranSetup_DepnInsert_Restore"


            ' The existing names are handed to gf_DropData before any CREATE TABLE below runs,
            ' since SQL Server rejects CREATE TABLE for a table name that is already in use.
            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            'Create Temp Table for data comparison for duplication checking during merging data
            gf_CreateCommonTblStr("M_InvTranSetup_Main", lStr_SQLQuery)
            ' lStr_SQLQuery is passed to gf_CreateCommonTblStr and then executed, so the statement
            ' run here is whatever that call leaves in the variable. The bulk copy that follows
            ' expects a table named M_InvTranSetup_Main_Restore to exist.
            gf_ExecuteDataset(lStr_SQLQuery)

            ' A failed copy jumps to FunctionExit and returns False without running the cleanup
            ' query. Tables left this way are picked up by the opening cleanup of the next call.
            If Not gf_BulkCopy("M_InvTranSetup_Main_Restore", dtInvTranSetupMain) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            ' This staging table is built inline rather than through gf_CreateCommonTblStr. Every
            ' column is declared NULL, so rows with blank codes or amounts in dtInvTranSetupDepn
            ' can still be staged.
            lStr_SQLQuery = "CREATE TABLE M_InvTranSetup_Depn_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, " & _
                            "                                         Fin_Period_Code Fin_Code_Int NULL, UpBalBf DECIMAL(22,7) NULL, " & _
                            "                                         UpAdj DECIMAL(22,12) NULL, UpDepn DECIMAL(22,7) NULL, " & _
                            "                                         DTABalBf DECIMAL(22,7) NULL, DTAAdjDepn DECIMAL(22,7) NULL, " & _
                            "                                         DTAAdjTax DECIMAL(22,7) NULL, DTAReversal DECIMAL(22,7) NULL)"

            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_InvTranSetup_Depn_Restore", dtInvTranSetupDepn) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            ' The period and year staging copies are filled here, so all four staging tables are
            ' in place before the stored procedure is called below.
            gf_CreateCommonTblStr("M_Period", lStr_SQLQuery)
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            gf_CreateCommonTblStr("M_Year", lStr_SQLQuery)
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_Year_Restore", dtYear) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            'Insert M_InvTranSetup_Depn table
            sparam(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The procedure receives only the group code. The row data it works on is supplied
            ' through the staged tables rather than through parameters.
            sparam(0).Value = gCompanyCode

            ' With no depreciation rows the procedure is skipped, but the method still clears the
            ' staging tables and returns True.
            If dtInvTranSetupDepn.Rows.Count > 0 Then
                ' A zero return from gf_ExecuteStoredProcedure counts as failure. Unlike the bulk
                ' copy failure paths above, this path cleans up the staging tables before the
                ' early exit.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, sparam) = 0 Then
                    lStr_SQLQuery = lStr_DropQuery
                    dtSet = gf_ExecuteDataset(lStr_SQLQuery)
                    gf_DropData(dtSet)

                    bln_ExecuteQuery = False
                    GoTo FunctionExit
                End If
            End If

            ' Normal completion also clears the staging tables, so none remain once the procedure
            ' has run.
            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)
        Catch ex As Exception
            ' The cleanup query also runs inside the Catch. If that cleanup throws, the new
            ' exception leaves this method before gf_ErrorHandler is reached.
            bln_ExecuteQuery = False
            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            gclsError.gf_ErrorHandler(ex, True)
        End Try

' The label sits after End Try so that both the GoTo jumps from inside the Try and normal
' completion reach the same Return.
FunctionExit:
        Return bln_ExecuteQuery
    End Function

    ''' <summary>
    ''' Copies the edit-adjustment main rows of one imported setup into the database under that
    ''' setup's new code, with one stored procedure call per row. sFinInvTranSetupCode selects rows
    ''' by their original Fin_InvTranSetupCode, and sTaxInvTranSetupReturnCode is sent as the setup
    ''' code on every row. Each call's output code is written back into that row's
    ''' Fin_New_InvTranSetup_Edit_Code. Example: with "12" and "40", two rows for setup 12 are
    ''' inserted as setup 40, and each row gets its own returned edit code.
    ''' </summary>
    Private Function gf_InvTranSetup_EditAdj_Main(ByRef sFinInvTranSetupCode As String, ByRef sTaxInvTranSetupReturnCode As String) As Boolean
        Dim bln_ExecuteQuery As Boolean
        Dim drDetail() As DataRow
        Dim spara_InvTranSetupCode, spara_PeriodCode, spara_SalesCode, spara_SalesDisposalProceedAmt, spara_PurchaseOriCostCode As SqlParameter
        Dim spara_PurchaseOriCostAmt, spara_OriAccDepnCode, spara_OriAccDepnAmt, spara_UnrealProfCode, spara_UnrealProfAmt, spara_DeferTaxCode As SqlParameter
        Dim spara_DeferTaxAmt, spara_TaxExpensesCode, spara_DepnCode, spara_AccDepnCode, spara_New_InvTranSetup_Edit_Code As SqlParameter
        Dim lStr_SP As String
        Dim lInt_Loop As Integer

        Try
            bln_ExecuteQuery = True

            lStr_SP = "Finproc_M_InvTranSetup_EditAdj_MainInsert"

            ' The parameter objects are created once and reused for every row; only their Value
            ' changes on each pass. A new procedure argument therefore needs a parameter here, a
            ' value assignment in the loop and a place in the array below.
            spara_InvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            spara_PeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            spara_SalesCode = New SqlParameter("@Fin_SalesCode", SqlDbType.Int)
            spara_SalesDisposalProceedAmt = New SqlParameter("@SalesDisposalProceedAmt", SqlDbType.Decimal)
            spara_PurchaseOriCostCode = New SqlParameter("@Fin_PurchaseOriCostCode", SqlDbType.Int)
            spara_PurchaseOriCostAmt = New SqlParameter("@PurchaseOriCostAmt", SqlDbType.Decimal)
            spara_OriAccDepnCode = New SqlParameter("@Fin_OriAccDepnCode", SqlDbType.Int)
            spara_OriAccDepnAmt = New SqlParameter("@OriAccDepnAmt", SqlDbType.Decimal)
            spara_UnrealProfCode = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
            spara_UnrealProfAmt = New SqlParameter("@UnrealProfAmt", SqlDbType.Decimal)
            spara_DeferTaxCode = New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            spara_DeferTaxAmt = New SqlParameter("@DeferTaxAmt", SqlDbType.Decimal)
            spara_TaxExpensesCode = New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            spara_DepnCode = New SqlParameter("@Fin_DepnCode", SqlDbType.Int)
            spara_AccDepnCode = New SqlParameter("@Fin_AccDepnCode", SqlDbType.Int)
            spara_New_InvTranSetup_Edit_Code = New SqlParameter("@Fin_InvTranSetupEditCodeReturn", SqlDbType.Int)

            ' Rows are picked from dtInvTranSetupEditAdjMain by their imported setup code. When
            ' none match, nothing is inserted and the method returns True.
            drDetail = dtInvTranSetupEditAdjMain.Select("Fin_InvTranSetupCode = '" & sFinInvTranSetupCode & "'")

            If drDetail.Length > 0 Then
                For lInt_Loop = 0 To drDetail.Length - 1
                    spara_InvTranSetupCode.Value = sTaxInvTranSetupReturnCode
                    ' Period and account codes pass through pf_Period and pf_COA4 before being
                    ' sent. The amount columns are sent after IsDBNumberNull alone.
                    spara_PeriodCode.Value = pf_Period(IsDBNumberNull(drDetail(lInt_Loop).Item("Fin_Period_Code")))
                    spara_SalesCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_SalesCode")))
                    spara_SalesDisposalProceedAmt.Value = IsDBNumberNull(drDetail(lInt_Loop).Item("SalesDisposalProceedAmt"))
                    spara_PurchaseOriCostCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_PurchaseOriCostCode")))
                    spara_PurchaseOriCostAmt.Value = IsDBNumberNull(drDetail(lInt_Loop).Item("PurchaseOriCostAmt"))
                    spara_OriAccDepnCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_OriAccDepnCode")))
                    spara_OriAccDepnAmt.Value = IsDBNumberNull(drDetail(lInt_Loop).Item("OriAccDepnAmt"))
                    spara_UnrealProfCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_UnrealProfCode")))
                    spara_UnrealProfAmt.Value = IsDBNumberNull(drDetail(lInt_Loop).Item("UnrealProfAmt"))
                    spara_DeferTaxCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_DeferTaxCode")))
                    spara_DeferTaxAmt.Value = IsDBNumberNull(drDetail(lInt_Loop).Item("DeferTaxAmt"))
                    spara_TaxExpensesCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_TaxExpensesCode")))
                    spara_DepnCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_DepnCode")))
                    spara_AccDepnCode.Value = pf_COA4(IsDBNumberNothing(drDetail(lInt_Loop).Item("Fin_AccDepnCode")))
                    ' Marking the parameter as Output lets the procedure hand back the new edit
                    ' code. Setting it inside the loop repeats the same direction on each pass.
                    spara_New_InvTranSetup_Edit_Code.Direction = ParameterDirection.Output

                    ' Any non-zero return counts as success. A zero stops the loop and returns
                    ' False, and rows inserted on earlier passes are not undone by this method.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, New SqlParameter() {spara_InvTranSetupCode, spara_PeriodCode, spara_SalesCode, spara_SalesDisposalProceedAmt _
                                                                                                               , spara_PurchaseOriCostCode, spara_PurchaseOriCostAmt, spara_OriAccDepnCode _
                                                                                                               , spara_OriAccDepnAmt, spara_UnrealProfCode, spara_UnrealProfAmt, spara_DeferTaxCode _
                                                                                                               , spara_DeferTaxAmt, spara_TaxExpensesCode, spara_DepnCode, spara_AccDepnCode _
                                                                                                               , spara_New_InvTranSetup_Edit_Code}) = 0 Then

                        bln_ExecuteQuery = False
                        GoTo FunctionExit
                    Else
                        ' Writing the returned code into the shared DataTable is the hand-off to
                        ' gf_InvTranSetup_EditAdj_Detail, whose
                        ' M_InvTranSetup_EditAdj_Main_Restore table has a
                        ' Fin_New_InvTranSetup_Edit_Code column to receive it.
                        drDetail(lInt_Loop).Item("Fin_New_InvTranSetup_Edit_Code") = spara_New_InvTranSetup_Edit_Code.Value

                    End If
                Next
            End If

' Exit Try leaves the Try block, so the function reaches the single Return below with whatever
' bln_ExecuteQuery holds at that point.
FunctionExit:
            Exit Try

        Catch ex As Exception
            bln_ExecuteQuery = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try

        ' Return sits outside the Try, so the Exit Try path, normal completion and the Catch path
        ' all report the same flag.
        Return bln_ExecuteQuery
    End Function

    ''' <summary>
    ''' Stages the edit-adjustment main rows, the detail rows and the level-four account rows, then
    ''' has Finproc_M_InvTranSetup_EditAdj_DetailInsert_Restore insert the details for the current
    ''' group. It follows the same sequence as gf_InvTranSetup_Depn: clean up, create, bulk copy,
    ''' call the procedure, clean up.
    ''' </summary>
    Private Function gf_InvTranSetup_EditAdj_Detail() As Boolean
        Dim bln_ExecuteQuery As Boolean
        Dim dtSet As New DataSet
        Dim lStr_SQLQuery As String = ""
        Dim lStr_SP As String
        Dim sparam(0) As SqlParameter
        Dim lStr_DropQuery As String

        ' The same cleanup query runs at the start, after the insert and in the Catch, so a
        ' staging table added to this method must be named here too.
        lStr_DropQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTranSetup_EditAdj_Detail_Restore', 'M_COA_LevelFour_Restore', " & _
                         "               'M_InvTranSetup_EditAdj_Main_Restore')"

        Try
            bln_ExecuteQuery = True
            lStr_SP = "Finproc_M_InvTranSetup_EditAdj_DetailInsert_Restore"

            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            'Create Temp Table for data comparison for duplication checking during merging data
            lStr_SQLQuery = "CREATE TABLE M_InvTranSetup_EditAdj_Main_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, " & _
                            "             Fin_InvTranSetup_Edit_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, " & _
                            "             Fin_SalesCode Fin_Code_Int NULL, SalesDisposalProceedAmt Decimal NULL, " & _
                            "             Fin_PurchaseOriCostCode Fin_Code_Int NULL, PurchaseOriCostAmt Decimal NULL, " & _
                            "             Fin_OriAccDepnCode Fin_Code_Int NULL, OriAccDepnAmt Decimal NULL, Fin_UnrealProfCode Fin_Code_Int NULL, " & _
                            "             UnrealProfAmt Decimal NULL, Fin_DeferTaxCode Fin_Code_Int NULL, DeferTaxAmt Decimal NULL, " & _
                            "             Fin_TaxExpensesCode Fin_Code_Int NULL, Fin_DepnCode Fin_Code_Int NULL, Fin_AccDepnCode Fin_Code_Int NULL, " & _
                            "             Fin_New_InvTranSetup_Edit_Code Fin_Code_Int NULL)"

            ' The main staging table holds both Fin_InvTranSetup_Edit_Code and
            ' Fin_New_InvTranSetup_Edit_Code, so each original edit code is staged next to the
            ' code gf_InvTranSetup_EditAdj_Main obtained for it. If that method has not run for a
            ' row, the new-code column carries whatever the DataTable held.
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_InvTranSetup_EditAdj_Main_Restore", dtInvTranSetupEditAdjMain) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            'Create Temp Table for data comparison for duplication checking during merging data
            lStr_SQLQuery = "CREATE TABLE M_InvTranSetup_EditAdj_Detail_Restore(Fin_InvTranSetup_Edit_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, " & _
                            "                                                   Debit DECIMAL(22,7) NULL, Credit DECIMAL(22,7) NULL, " & _
                            "                                                   Forex_Rate DECIMAL(22,12) NULL, Forex_Debit DECIMAL(22,7) NULL, " & _
                            "                                                   Forex_Credit DECIMAL(22,7) NULL)"

            ' The debit, credit and forex columns allow NULL like the rest, so partially filled
            ' detail rows can still be staged.
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_InvTranSetup_EditAdj_Detail_Restore", dtInvTranSetupEditAdjDetail) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            ' Level-four account rows from dtCOALevelFour are staged through the same
            ' gf_CreateCommonTblStr pattern used for the period and year tables.
            gf_CreateCommonTblStr("M_COA_LevelFour", lStr_SQLQuery)
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            'Insert M_InvTranSetup_EditAdj_Detail table
            sparam(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' As in the other restore procedures, only the group code is passed; the detail data
            ' comes from the staging tables.
            sparam(0).Value = gCompanyCode

            ' Without detail rows the procedure is skipped, and the method still returns True once
            ' the staging tables are cleared.
            If dtInvTranSetupEditAdjDetail.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, sparam) = 0 Then
                    lStr_SQLQuery = lStr_DropQuery
                    dtSet = gf_ExecuteDataset(lStr_SQLQuery)
                    gf_DropData(dtSet)

                    bln_ExecuteQuery = False
                    GoTo FunctionExit
                End If
            End If

            ' Normal completion clears all three staging tables before returning True.
            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)
        Catch ex As Exception
            bln_ExecuteQuery = False
            lStr_SQLQuery = lStr_DropQuery
            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            gclsError.gf_ErrorHandler(ex, True)
        End Try

FunctionExit:
        Return bln_ExecuteQuery
    End Function

    ''' <summary>
    ''' Maps an imported investment setup code to the code created for it in this group. It looks
    ''' the code up in dtInvTranSetupMain and returns that row's Fin_New_InvTranSetupCode. An empty
    ''' string, an empty table or no matching row each give 0. Example: given a row with
    ''' Fin_InvTranSetupCode 7 and Fin_New_InvTranSetupCode 103, input "7" returns 103. If the
    ''' lookup throws, gf_ErrorHandler runs and the function ends without a Return, giving the
    ''' Integer default of 0.
    ''' </summary>
    Private Function pf_FinInvTranSetupCode(ByRef sInvTranSetupCode As String) As Integer
        Dim dr() As DataRow
        Try
            If sInvTranSetupCode = "" Then
                Return "0"
            End If

            If dtInvTranSetupMain.Rows.Count > 0 Then
                dr = dtInvTranSetupMain.Select("Fin_InvTranSetupCode = '" & sInvTranSetupCode & "'")

                If dr.Length > 0 Then
                    ' If several rows share the imported code, only the first match is used.
                    Return dr(0).Item("Fin_New_InvTranSetupCode")
                Else
                    Return 0
                End If
            Else
                Return 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads the Trx_InvTranSetup_BatchDefault table from the supplied dataset into
    ''' dtInvTranSetupBatchDefault. Each row is then inserted for the current group through
    ''' Finproc_Trx_InvTranSetup_BatchDefaultInsert, one call per row. The setup code is remapped by
    ''' pf_FinInvTranSetupCode, so dtInvTranSetupMain must already hold its new codes when this
    ''' runs. The result is returned through the function name, and the first zero return or
    ''' exception makes it False.
    ''' </summary>
    Private Function gf_InvTranSetupDefault(ByRef lDataset As DataSet) As Boolean
        Dim sparam_CompanyCode As SqlParameter
        Dim sparam_BatchDescription As SqlParameter
        Dim sparam_DefaultAggregateCode As SqlParameter
        Dim sparam_DefaultRemark As SqlParameter
        Dim sparam_SellingEntityCode As SqlParameter
        Dim sparam_Fin_InvTranSetupCode As SqlParameter
        Dim sparam_Remark As SqlParameter
        Dim sparam_GroupBy As SqlParameter
        Dim sparam_NCI As SqlParameter
        Dim sparam_MIBzSCode As SqlParameter
        Dim sparam_MIPLCode As SqlParameter
        Dim sparam_DefaultNCI As SqlParameter
        Dim sparam_FormName As SqlParameter
        
        Dim lStr_SP As String
        Dim lInt_Loop As Integer
        Dim TempDataTable As DataTable

        Try
            gf_InvTranSetupDefault = True

            lStr_SP = "Finproc_Trx_InvTranSetup_BatchDefaultInsert"

            ' When the dataset has no tables, dtInvTranSetupBatchDefault keeps whatever it held
            ' before this call, and that table is what the loop imports.
            If lDataset.Tables.Count > 0 Then
                dtInvTranSetupBatchDefault = lDataset.Tables(lDataset.Tables.IndexOf("Trx_InvTranSetup_BatchDefault"))
            End If

            sparam_CompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sparam_BatchDescription = New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 250)
            sparam_DefaultAggregateCode = New SqlParameter("@DefaultAggregateCode", SqlDbType.NVarChar)
            sparam_DefaultRemark = New SqlParameter("@DefaultRemark", SqlDbType.NVarChar, 500)
            sparam_SellingEntityCode = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            sparam_Fin_InvTranSetupCode = New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            sparam_Remark = New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            sparam_GroupBy = New SqlParameter("@GroupBy", SqlDbType.Bit)
            sparam_NCI = New SqlParameter("@NCI", SqlDbType.Decimal)
            sparam_MIBzSCode = New SqlParameter("@MIBSCode", SqlDbType.Int)
            sparam_MIPLCode = New SqlParameter("@MIPLCode", SqlDbType.Int)
            sparam_DefaultNCI = New SqlParameter("@DefaultNCI", SqlDbType.Bit)
            sparam_FormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)

            TempDataTable = dtInvTranSetupBatchDefault

            If TempDataTable.Rows.Count > 0 Then
                For lInt_Loop = 0 To TempDataTable.Rows.Count - 1
                    sparam_CompanyCode.Value = gCompanyCode
                    sparam_BatchDescription.Value = IsDBStrNull(TempDataTable.Rows(lInt_Loop).Item("BatchDescription"))
                    sparam_DefaultAggregateCode.Value = IsDBStrNull(TempDataTable.Rows(lInt_Loop).Item("DefaultAggregateCode"))
                    sparam_DefaultRemark.Value = IsDBStrNull(TempDataTable.Rows(lInt_Loop).Item("DefaultRemark"))
                    sparam_SellingEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(TempDataTable.Rows(lInt_Loop).Item("SellingEntityCode")))
                    ' The setup code goes through pf_FinInvTranSetupCode, so a setup that is
                    ' missing from dtInvTranSetupMain is sent as 0 instead of stopping the import.
                    sparam_Fin_InvTranSetupCode.Value = pf_FinInvTranSetupCode(IsDBNumberNull(TempDataTable.Rows(lInt_Loop).Item("Fin_InvTranSetupCode")))
                    sparam_Remark.Value = IsDBStrNull(TempDataTable.Rows(lInt_Loop).Item("Remark"))
                    ' GroupBy and DefaultNCI are passed without a null helper, unlike the other
                    ' columns, so a DBNull in either source column reaches the procedure as SQL
                    ' NULL.
                    sparam_GroupBy.Value = TempDataTable.Rows(lInt_Loop).Item("GroupBy")
                    sparam_NCI.Value = IsDBNumberNull(TempDataTable.Rows(lInt_Loop).Item("NCI"))
                    sparam_MIBzSCode.Value = pf_COA4(IsDBNumberNothing(TempDataTable.Rows(lInt_Loop).Item("MIBSCode")))
                    sparam_MIPLCode.Value = pf_COA4(IsDBNumberNothing(TempDataTable.Rows(lInt_Loop).Item("MIPLCode")))
                    sparam_DefaultNCI.Value = TempDataTable.Rows(lInt_Loop).Item("DefaultNCI")
                    sparam_FormName.Value = IsDBStrNull(TempDataTable.Rows(lInt_Loop).Item("FormName"))

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, New SqlParameter() _
                                                                                            {sparam_CompanyCode _
                                                                                            , sparam_BatchDescription _
                                                                                            , sparam_DefaultAggregateCode _
                                                                                            , sparam_DefaultRemark _
                                                                                            , sparam_SellingEntityCode _
                                                                                            , sparam_Fin_InvTranSetupCode _
                                                                                            , sparam_Remark _
                                                                                            , sparam_GroupBy _
                                                                                            , sparam_NCI _
                                                                                            , sparam_MIBzSCode _
                                                                                            , sparam_MIPLCode _
                                                                                            , sparam_DefaultNCI _
                                                                                            , sparam_FormName _
                                                                                            }) = 0 Then

                        ' Rows sent before the failing one are not undone here; the method stops
                        ' and reports False.
                        gf_InvTranSetupDefault = False
                        GoTo FunctionExit

                    End If
                Next
            End If
            ' Clearing TempDataTable drops only this local reference; dtInvTranSetupBatchDefault
            ' still holds the table.
            TempDataTable = Nothing

FunctionExit:
            Exit Try

        Catch ex As Exception
            gf_InvTranSetupDefault = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Stages the monthly NCI percentages together with the setup main and period rows, then has
    ''' Finproc_Trx_InvTran_Monthly_NCI_RestoreInsert insert them for the current group. It uses the
    ''' same create, bulk copy, procedure call and cleanup sequence as gf_InvTranSetup_Depn. Here
    ''' the cleanup query is written out again at each point where it runs.
    ''' </summary>
    Private Function gf_InvTranMonthlyNCI() As Boolean
        Dim bln_ExecuteQuery As Boolean
        Dim dtSet As New DataSet
        Dim lStr_SQLQuery As String = ""
        Dim sparam_CompanyCode As SqlParameter
        Dim lStr_SP As String

        Try
            bln_ExecuteQuery = True
            lStr_SP = "Finproc_Trx_InvTran_Monthly_NCI_RestoreInsert"

            ' Any of the three staging tables still present from an earlier run are handed to
            ' gf_DropData before the CREATE TABLE below reuses the name.
            lStr_SQLQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_InvTran_Monthly_NCI_Restore', 'M_Period_Restore', " & _
                            "'M_InvTranSetup_Main_Restore')"

            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            ' NCIPercentage uses the database type Fin_Currency, and all three columns allow NULL.
            lStr_SQLQuery = "CREATE TABLE Trx_InvTran_Monthly_NCI_Restore(Fin_InvTranSetupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL," & _
                            "NCIPercentage Fin_Currency NULL)"

            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("Trx_InvTran_Monthly_NCI_Restore", dtInvTranMonthlyNCI) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            gf_CreateCommonTblStr("M_InvTranSetup_Main", lStr_SQLQuery)
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_InvTranSetup_Main_Restore", dtInvTranSetupMain) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            gf_CreateCommonTblStr("M_Period", lStr_SQLQuery)
            gf_ExecuteDataset(lStr_SQLQuery)

            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                bln_ExecuteQuery = False
                GoTo FunctionExit
            End If

            sparam_CompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sparam_CompanyCode.Value = gCompanyCode

            ' With no NCI rows the procedure is skipped, and the method returns True after
            ' cleanup.
            If dtInvTranMonthlyNCI.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, New SqlParameter() {sparam_CompanyCode}) = 0 Then

                    ' This table list must stay identical to the other copies of the query in this
                    ' method, or one of the exit paths could leave a staging table behind.
                    lStr_SQLQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_InvTran_Monthly_NCI_Restore', 'M_Period_Restore', " & _
                                    "'M_InvTranSetup_Main_Restore')"

                    dtSet = gf_ExecuteDataset(lStr_SQLQuery)
                    gf_DropData(dtSet)

                    bln_ExecuteQuery = False
                    GoTo FunctionExit
                End If
            End If

            ' Normal completion clears the three staging tables as the last step before returning
            ' True.
            lStr_SQLQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_InvTran_Monthly_NCI_Restore', 'M_Period_Restore', " & _
                            "'M_InvTranSetup_Main_Restore')"

            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

        Catch ex As Exception
            bln_ExecuteQuery = False

            lStr_SQLQuery = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_InvTran_Monthly_NCI_Restore', 'M_Period_Restore', " & _
                            "'M_InvTranSetup_Main_Restore')"

            dtSet = gf_ExecuteDataset(lStr_SQLQuery)
            gf_DropData(dtSet)

            gclsError.gf_ErrorHandler(ex, True)
        End Try

FunctionExit:
        Return bln_ExecuteQuery
    End Function

    ''' <summary>
    ''' Reads M_InvTran_AgrCode_Setup from the supplied dataset into dtInvTranAgrCodeSetup. It then
    ''' inserts one row at a time through Finproc_M_InvTran_AgrCode_SetupInsert, sending only the
    ''' group code and the trimmed description. It stops at the first zero return or exception and
    ''' reports False through the function name.
    ''' </summary>
    Private Function gf_InvTranAgrCode_Main(ByRef lDataSet As DataSet) As Boolean
        Dim sparam_CompanyCode As SqlParameter
        Dim sparam_Description As SqlParameter

        Dim lStr_SP As String
        Dim lInt_Loop As Integer
        Dim dtTable As DataTable


        Try
            gf_InvTranAgrCode_Main = True

            lStr_SP = "Finproc_M_InvTran_AgrCode_SetupInsert"

            ' When the dataset has no tables, dtInvTranAgrCodeSetup keeps its earlier contents,
            ' and those rows are what get inserted.
            If lDataSet.Tables.Count > 0 Then
                dtInvTranAgrCodeSetup = lDataSet.Tables(lDataSet.Tables.IndexOf("M_InvTran_AgrCode_Setup"))
            End If

            sparam_CompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sparam_Description = New SqlParameter("@Description", SqlDbType.NVarChar)

            dtTable = dtInvTranAgrCodeSetup

            If dtTable.Rows.Count > 0 Then
                For lInt_Loop = 0 To dtTable.Rows.Count - 1
                    sparam_CompanyCode.Value = gCompanyCode
                    ' Trim strips leading and trailing spaces, so descriptions that differ only in
                    ' padding reach the procedure as the same text.
                    sparam_Description.Value = Trim(IsDBStrNull(dtTable.Rows(lInt_Loop).Item("Description")))

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lStr_SP, New SqlParameter() {sparam_CompanyCode _
                                                                                                                , sparam_Description _
                                                                                                                }) = 0 Then

                        ' Descriptions inserted before the failing row stay as they are; the
                        ' method only stops and reports False.
                        gf_InvTranAgrCode_Main = False
                        GoTo FunctionExit

                    End If
                Next
            End If
            ' Only the local reference is cleared; dtInvTranAgrCodeSetup still holds the imported
            ' table for later use.
            dtTable = Nothing

FunctionExit:
            Exit Try

        Catch ex As Exception
            gf_InvTranAgrCode_Main = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
