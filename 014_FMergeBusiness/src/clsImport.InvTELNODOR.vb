' Loads imported setup and batch data, held in the class's DataTables, into the database for the
' group in gCompanyCode. gf_InvTELNODORSetup_Detail bulk-copies thirteen DataTables into _Restore
' tables and runs Finproc_M_InvTELNODORSetup_Detail_Restore over them. It then passes the restore
' tables to gf_DropData on success, on a failed step and on an exception. gf_InvTELNODORBatchMain
' takes the batch main and detail tables from a DataSet and inserts each main row through a stored
' procedure. With the batch code that procedure returns, gf_InvTELNODORBatchDetail then inserts
' that batch's detail rows. pf_FinInvTELNODORSetupCode rewrites detail setup codes through the
' Fin_New_InvTELNODORSetupCode column of dtMInvTELNODORSetupMain, so while that table is empty
' every setup code goes out as 0.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Returns True when every restore table is created and filled and, if dtMInvTELNODORSetupMain
    ''' has rows, the restore procedure gives a non-zero result. A bulk copy returning False, a zero
    ''' result or an exception gives False. Every failed step jumps to DropRestoreTables, so the
    ''' cleanup below runs on each path.
    ''' </summary>
    Private Function gf_InvTELNODORSetup_Detail() As Boolean
        Dim lDatasetTemp As New DataSet
        Dim sCreateTemp As String = ""
        Dim sSQL As String
        Dim sSQLChk As String = ""

        Try
            gf_InvTELNODORSetup_Detail = True
            sSQL = "Finproc_M_InvTELNODORSetup_Detail_Restore"
            ' The thirteen names listed here match the thirteen tables created below; a table
            ' added below but not to this list would not be found by either cleanup query.
            sSQLChk = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InvTELNODORSetup_Main_Restore', 'M_Period_Restore', 'M_Year_Restore', 'M_InvTELNODORSetup_Extra_Restore', " & _
                      "               'M_COA_LevelFour_Restore', 'M_TaxRate_Main_Restore', 'M_InvTELNODORSetup_Tranx_Restore', " & _
                      "               'M_InvTELNODORSetup_Sales_Restore', 'M_InvTELNODORSetup_Costs_Restore', 'M_InvTELNODORSetup_UnrealProf_Restore', " & _
                      "               'M_InvTELNODORSetup_DTA_Restore', 'Trx_InvTELNODOR_Monthly_NCI_Restore', 'M_InvTELNODORSetup_Disp_Restore')"
            ' Restore tables that already exist are listed from sys.tables and handed to
            ' gf_DropData before any of them is created again.
            lDatasetTemp = gf_ExecuteDataset(sSQLChk)
            gf_DropData(lDatasetTemp)

            ' gf_CreateCommonTblStr is handed sCreateTemp, and the statement it leaves there is
            ' run next. The result of running a CREATE statement is not checked; only the
            ' following bulk copy decides whether the step failed.
            gf_CreateCommonTblStr("M_InvTELNODORSetup_Main", sCreateTemp)
            gf_ExecuteDataset(sCreateTemp)
            ' A False from any bulk copy stops the sequence, so later tables in the order below
            ' are neither created nor filled.
            If Not gf_BulkCopy("M_InvTELNODORSetup_Main_Restore", dtMInvTELNODORSetupMain) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            ' Inline definitions use the column types Fin_Code_Int, Fin_Value and Fin_Currency,
            ' which have to exist in the target database for the CREATE TABLE to run.
            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_Extra_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, ProjectValueBF Fin_Value NULL, ProjectSalesBF Fin_Value NULL, EstProjectCostBF Fin_Value NULL, AccProjectCostBF Fin_Value NULL, Fin_Sales_Code Fin_Code_Int NULL, Fin_Cost_Code Fin_Code_Int NULL, Fin_UnrealProf_Code Fin_Code_Int NULL, UnrealProfBF Fin_Value NULL, UnrealProfRecognisedBF Fin_Value NULL, Fin_TaxRateCatCode Fin_Code_Int NULL, Fin_DeferTaxCode Fin_Code_Int NULL, DeferTaxAmt Fin_Value NULL, Fin_TaxExpensesCode Fin_Code_Int NULL, Fin_TaxExpCodeRealisation Fin_Code_Int NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_Extra_Restore", dtMInvTELNODORSetupExtra) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", sCreateTemp)
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_TaxRate_Main", sCreateTemp)
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_TaxRate_Main_Restore", dtTaxRateMain) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            ' Tranx, Sales, Costs, UnrealProf and DTA rows are each keyed by setup code, year code
            ' and period code.
            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_Tranx_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, SalesAmt Fin_Value NULL, COSAmt Fin_Value NULL, UPRAmt Fin_Value NULL, UPRBalBf Fin_Value NULL, AdjAmt Fin_Value NULL, Addition Fin_Value NULL, UPRCf Fin_Value NULL, DispAmt Fin_Value NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_Tranx_Restore", dtMInvTELNODORSetupTranx) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_Sales_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, EstProjectValueBf Fin_Value NULL, EstProjectValueAdj Fin_Value NULL, EstProjectValueCf Fin_Value NULL, AccProjectSalesBf Fin_Value NULL, AccProjectSalesAdj Fin_Value NULL, RecognisedAmt Fin_Value NULL, AccProjectSalesCf Fin_Value NULL, ProjectSalesPercentage Fin_Currency NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_Sales_Restore", dtMInvTELNODORSetupSales) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_Costs_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, EstProjectCostBf Fin_Value NULL, EstProjectCostAdj Fin_Value NULL, EstProjectCostCf Fin_Value NULL, AccCostIncurredBf Fin_Value NULL, AccCostAdj Fin_Value NULL, CostIncurred Fin_Value NULL, AccCostIncurredCf Fin_Value NULL, ProjectCostsPercentage Fin_Currency NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_Costs_Restore", dtMInvTELNODORSetupCosts) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_UnrealProf_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, PercentageCompletion Fin_Currency NULL, UPRCf Fin_Value NULL, AccUPRRecognisedBf Fin_Value NULL, Recognised Fin_Value NULL, AccUPRRecognisedCf Fin_Value NULL, NetUPR Fin_Value NULL, DispAmt Fin_Value NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_UnrealProf_Restore", dtMInvTELNODORSetupUnrealProf) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_DTA_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, DTABalBf Fin_Value NULL, DTAAdj Fin_Value NULL, DTAUPR Fin_Value NULL, DTATaxRateChanges Fin_Value NULL, DTAUPRRecognised Fin_Value NULL, DTABalCf Fin_Value NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_DTA_Restore", dtMInvTELNODORSetupDTA) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            ' Unlike the per-period tables above, Disp and Monthly_NCI have no Fin_Year_Code
            ' column, so their rows carry only setup code and period code.
            sCreateTemp = "CREATE TABLE M_InvTELNODORSetup_Disp_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, FullyDisp bit NULL, URPBf Fin_Value NULL, URPReconBf Fin_Value NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_InvTELNODORSetup_Disp_Restore", dtMInvTELNODORSetupDisp) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            sCreateTemp = "CREATE TABLE Trx_InvTELNODOR_Monthly_NCI_Restore(Fin_InvTELNODORSetupCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, NCIPercentage Fin_Currency NULL)"
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("Trx_InvTELNODOR_Monthly_NCI_Restore", dtTrxInvTELNODORMonthlyNCI) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            ' Period and year tables are copied last; all thirteen tables are in place before the
            ' procedure can be called.
            gf_CreateCommonTblStr("M_Period", sCreateTemp)
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_Year", sCreateTemp)
            gf_ExecuteDataset(sCreateTemp)
            If Not gf_BulkCopy("M_Year_Restore", dtYear) Then
                gf_InvTELNODORSetup_Detail = False
                GoTo DropRestoreTables
            End If

            Dim pCompanyCode As SqlParameter

            ' The restore procedure gets a single parameter, @GroupCode, taken from gCompanyCode.
            pCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pCompanyCode.Value = gCompanyCode

            ' With no setup main rows the procedure is skipped and the function still returns
            ' True. For example, dtMInvTELNODORSetupMain with 0 rows and thirteen successful
            ' copies gives True with no procedure call.
            If dtMInvTELNODORSetupMain.Rows.Count > 0 Then
                ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure of the
                ' restore.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, pCompanyCode) = 0 Then
                    gf_InvTELNODORSetup_Detail = False
                    GoTo DropRestoreTables
                End If
            End If

' Reached after success as well as after any failed step. The same sys.tables query finds
' whichever restore tables were created so far, so a failure midway lists only those.
DropRestoreTables:
            lDatasetTemp = gf_ExecuteDataset(sSQLChk)
            gf_DropData(lDatasetTemp)
        Catch ex As Exception
            gf_InvTELNODORSetup_Detail = False
            lDatasetTemp = gf_ExecuteDataset(sSQLChk)
            gf_DropData(lDatasetTemp)

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Maps an imported setup code to its new code using the Fin_New_InvTELNODORSetupCode column of
    ''' dtMInvTELNODORSetupMain. For example, a row with code 15 and new code 42 gives 42. An empty code,
    ''' an empty table or no matching row gives 0.
    ''' </summary>
    Private Function pf_FinInvTELNODORSetupCode(ByRef sFinInvTELNODORSetupCode As String) As Integer
        Dim lDataRow() As DataRow
        Try
            ' An empty code returns before the table is searched; the string "0" becomes the
            ' Integer result 0.
            If sFinInvTELNODORSetupCode = "" Then
                pf_FinInvTELNODORSetupCode = "0"
                Exit Function
            End If

            If dtMInvTELNODORSetupMain.Rows.Count > 0 Then
                ' The code is compared as quoted text in the Select filter; if several rows match,
                ' the new code of the first returned row is used.
                lDataRow = dtMInvTELNODORSetupMain.Select("Fin_InvTELNODORSetupCode = '" & sFinInvTELNODORSetupCode & "'")
                If lDataRow.Length > 0 Then
                    ' CInt throws on a DBNull new code, which sends the error to gf_ErrorHandler
                    ' without any result being set in this method.
                    Return CInt(lDataRow(0).Item("Fin_New_InvTELNODORSetupCode"))
                Else
                    pf_FinInvTELNODORSetupCode = 0
                End If
            Else
                pf_FinInvTELNODORSetupCode = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns False at the first main row whose insert gives 0 or whose details fail, and on any
    ''' exception. Rows processed before that point are not undone in this method. With no main rows
    ''' the loop is skipped and the result is True.
    ''' </summary>
    Private Function gf_InvTELNODORBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim sSQL As String
        Dim pCompanyCode As SqlParameter
        Dim pBatchDescription As SqlParameter
        Dim pDefaultAggregateCode As SqlParameter
        Dim pDefaultRemark As SqlParameter
        Dim pMIBSCode As SqlParameter
        Dim pMIPLCode As SqlParameter
        Dim pFormName As SqlParameter
        Dim pFin_InvTELNODOR_Batch_ReturnCode As SqlParameter
        Dim lDataRow As DataRow
        Dim row As Integer

        Try
            gf_InvTELNODORBatchMain = True

            sSQL = "Finproc_Trx_InvTELNODOR_Batch_MainInsert"

            With lDataset
                ' If lDataset has no tables, both fields keep whatever they held before. IndexOf
                ' gives -1 for a missing table name, and indexing Tables with -1 throws, which the
                ' Catch turns into False.
                If .Tables.Count > 0 Then
                    dtTrxInvTELNODORBatchMain = .Tables(.Tables.IndexOf("Trx_InvTELNODOR_Batch_Main"))
                    dtTrxInvTELNODORBatchDetail = .Tables(.Tables.IndexOf("Trx_InvTELNODOR_Batch_Detail"))
                End If
            End With

            ' The parameter objects are created once and reused for every main row; only their
            ' values change from row to row.
            pCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pBatchDescription = New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 250)
            pDefaultAggregateCode = New SqlParameter("@DefaultAggregateCode", SqlDbType.NVarChar)
            pDefaultRemark = New SqlParameter("@DefaultRemark", SqlDbType.NVarChar, 500)
            pMIBSCode = New SqlParameter("@MIBSCode", SqlDbType.Int)
            pMIPLCode = New SqlParameter("@MIPLCode", SqlDbType.Int)
            pFormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            pFin_InvTELNODOR_Batch_ReturnCode = New SqlParameter("@Fin_InvTELNODOR_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxInvTELNODORBatchMain
                If .Rows.Count > 0 Then
                    For row = 0 To .Rows.Count - 1
                        lDataRow = .Rows(row)

                        pCompanyCode.Value = gCompanyCode
                        pBatchDescription.Value = clsExtended.IsDBStrNull(lDataRow.Item("BatchDescription"))
                        pDefaultAggregateCode.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultAggregateCode"))
                        pDefaultRemark.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultRemark"))
                        ' MIBSCode and MIPLCode are sent as the values pf_COA4 returns for the
                        ' imported codes, not as the imported codes themselves.
                        pMIBSCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lDataRow.Item("MIBSCode")))
                        pMIPLCode.Value = pf_COA4(clsExtended.IsDBNumberNothing(lDataRow.Item("MIPLCode")))
                        pFormName.Value = clsExtended.IsDBStrNull(lDataRow.Item("FormName"))

                        ' The output parameter receives the new batch code from the procedure, and
                        ' that value is what the detail insert below uses.
                        pFin_InvTELNODOR_Batch_ReturnCode.Direction = ParameterDirection.Output

                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, pCompanyCode, pBatchDescription, _
                            pDefaultAggregateCode, pDefaultRemark, pMIBSCode, pMIPLCode, pFormName, pFin_InvTELNODOR_Batch_ReturnCode) = 0 Then
                            gf_InvTELNODORBatchMain = False
                            Exit Function
                        Else
                            ' Details are found by the row's imported Fin_InvTELNODOR_Batch_Code
                            ' but inserted under the code just returned. Example: a main row with
                            ' batch code 7 for which the procedure returns 120 has every detail
                            ' row with batch code 7 inserted with @Fin_InvTELNODOR_Batch_Code 120.
                            If gf_InvTELNODORBatchDetail(clsExtended.IsDBStrNull(lDataRow.Item("Fin_InvTELNODOR_Batch_Code")), pFin_InvTELNODOR_Batch_ReturnCode.Value) = False Then
                                gf_InvTELNODORBatchMain = False
                                Exit Function
                            End If
                        End If

                        lDataRow = Nothing
                    Next
                End If
            End With
        Catch ex As Exception
            ' Errors here are reported with False as the handler's second argument, where the
            ' setup restore passes True.
            gf_InvTELNODORBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one batch. The second argument is the new batch code from
    ''' gf_InvTELNODORBatchMain, passed as a String and set on an Int parameter. A batch with no
    ''' matching detail rows gives True.
    ''' </summary>
    Private Function gf_InvTELNODORBatchDetail(ByRef sFin_InvTELNODOR_Batch_Code As String, ByRef sFin_InvTELNODOR_Batch_ReturnCode As String) As Boolean
        Dim lDataRows() As DataRow
        Dim sSQL As String
        Dim pFin_InvTELNODOR_Batch_Code As SqlParameter
        Dim pFin_InvTELNODORSetupCode As SqlParameter
        Dim pSellingEntityCode As SqlParameter
        Dim pRemark As SqlParameter
        Dim pGroupBy As SqlParameter
        Dim pNCI As SqlParameter
        Dim pDefaultNCI As SqlParameter
        Dim nCount As Integer

        Try

            gf_InvTELNODORBatchDetail = True

            sSQL = "Finproc_Trx_InvTELNODOR_Batch_DetailInsert"

            pFin_InvTELNODOR_Batch_Code = New SqlParameter("@Fin_InvTELNODOR_Batch_Code", SqlDbType.Int)
            pFin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            pSellingEntityCode = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            pRemark = New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            pGroupBy = New SqlParameter("@GroupBy", SqlDbType.Bit)
            pNCI = New SqlParameter("@NCI", SqlDbType.Decimal)
            pDefaultNCI = New SqlParameter("@DefaultNCI", SqlDbType.Bit)

            ' Detail rows are matched by comparing the imported batch code as quoted text, so this
            ' depends on gf_InvTELNODORBatchMain having set dtTrxInvTELNODORBatchDetail first.
            lDataRows = dtTrxInvTELNODORBatchDetail.Select("Fin_InvTELNODOR_Batch_Code = '" & sFin_InvTELNODOR_Batch_Code & "'")
            If lDataRows.Length > 0 Then
                For nCount = 0 To lDataRows.Length - 1
                    pFin_InvTELNODOR_Batch_Code.Value = sFin_InvTELNODOR_Batch_ReturnCode
                    ' Setup codes are remapped to the re-created setups. A code not found in
                    ' dtMInvTELNODORSetupMain is sent as 0.
                    pFin_InvTELNODORSetupCode.Value = pf_FinInvTELNODORSetupCode(clsExtended.IsDBNumberNull(lDataRows(nCount).Item("Fin_InvTELNODORSetupCode")))
                    ' The selling entity code is sent as translated by pf_EntityCodeTrans, after
                    ' the same null handling as the setup code.
                    pSellingEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(lDataRows(nCount).Item("SellingEntityCode")))
                    pRemark.Value = clsExtended.IsDBStrNull(lDataRows(nCount).Item("Remark"))
                    ' GroupBy and DefaultNCI are sent exactly as stored in the row, without the
                    ' null handling applied to the other columns.
                    pGroupBy.Value = lDataRows(nCount).Item("GroupBy")
                    pNCI.Value = clsExtended.IsDBNumberNull(lDataRows(nCount).Item("NCI"))
                    pDefaultNCI.Value = lDataRows(nCount).Item("DefaultNCI")

                    ' The first insert returning 0 stops the loop and returns False; detail rows
                    ' already inserted for this batch are not removed in this method.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, pFin_InvTELNODOR_Batch_Code, pFin_InvTELNODORSetupCode, _
                        pSellingEntityCode, pRemark, pGroupBy, pNCI, pDefaultNCI) = 0 Then
                        gf_InvTELNODORBatchDetail = False
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            gf_InvTELNODORBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
End Class
