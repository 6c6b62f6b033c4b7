' Loads two groups of imported records into the database: OCI associate/JV batches with their
' detail rows, and inter-company dividend masters with their child tables. For batches, each main
' row is inserted through a stored procedure, and the code it returns is passed on to the insert
' of that batch's detail rows. For dividends, each main row is inserted and its returned code is
' written back into a new column of the imported table. Then all seven dividend tables and four
' shared lookup tables are bulk-copied into _Restore tables, one stored procedure runs, and the
' restore tables are dropped again. Each step returns False on the first failed insert or copy,
' and exceptions go to gclsError.
Imports System.Data.SqlClient
Imports FMergeControl.clsValidation
Imports Microsoft.Office.Interop
Imports FMergeControl

Partial Public Class clsImport
    Inherits clsData

#Region "Table"



#End Region

#Region "Import Data:"
#Region "Trx OCI AssoJV Batch (10/05/2021)"

    ''' <summary>
    ''' Inserts each imported batch main row, then its detail rows, and passes the code the database
    ''' generated down to the detail insert. The first failure stops the loop, so later main rows
    ''' are never processed.
    ''' </summary>
    Private Function gf_OCIAssoJVBatchMain(ByRef lDataset As DataSet) As Boolean
        Try
            Dim sSQLcmd As String = ""
            ' Starts as True, so an empty main table, or a run with no failures, ends as success.
            gf_OCIAssoJVBatchMain = True

            sSQLcmd = "Finproc_Trx_OCI_AssoJV_Batch_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' IndexOf gives -1 for a missing table name, and indexing the collection with
                    ' -1 throws, so a dataset lacking either table ends in the Catch with False.
                    ' With no tables at all, both fields keep whatever they last held. The detail
                    ' table is kept in a field so gf_OCIAssoJVBatchDetail can read it without a
                    ' parameter.
                    dtTrxOCIAssoJVBatchMain = .Tables(.Tables.IndexOf("Trx_OCI_AssoJV_Batch_Main"))
                    dtTrxOCIAssoJVBatchDetail = .Tables(.Tables.IndexOf("Trx_OCI_AssoJV_Batch_Detail"))
                End If
            End With

            ' These parameter objects are built once and refilled for every row; only their values
            ' change between calls.
            Dim prmCompanyCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmW_Type As New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            Dim prmAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter: after each insert it holds the code assigned to the new batch,
            ' which the detail rows are stored under.
            Dim prmReturnCode As New SqlParameter("@Fin_OCIAssoJV_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxOCIAssoJVBatchMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)

                            prmCompanyCode.Value = gCompanyCode
                            prmBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            prmW_Type.Value = IsDBStrNull(.Item("W_Type"))
                            prmAggregateCode.Value = IsDBStrNull(.Item("AggregateCode"))
                            prmLoginId.Value = gLoginId

                            prmReturnCode.Direction = ParameterDirection.Output

                            ' A result of 0 from gf_ExecuteStoredProcedure counts as a failed
                            ' insert; the function returns False before this row's details are
                            ' touched.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLcmd, _
                                New SqlParameter() {prmCompanyCode, prmBatchName, prmW_Type, prmAggregateCode, prmLoginId, prmReturnCode}) = 0 Then
                                gf_OCIAssoJVBatchMain = False
                                Exit Function
                            End If


                            ' OCI Associate/JV Batch Detail
                            If gf_OCIAssoJVBatchDetail(IsDBStrNull(.Item("Fin_OCIAssoJV_Batch_Code")), prmReturnCode.Value) = False Then
                                ' A failed detail insert also ends the whole import with False.
                                gf_OCIAssoJVBatchMain = False
                                Exit Function
                            End If

                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception, such as a missing table, is reported through gclsError and returned
            ' as False.
            gf_OCIAssoJVBatchMain = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every detail row whose Fin_OCIAssoJV_Batch_Code equals the imported batch code,
    ''' storing each under the new code instead. For example, with imported code 5 and a returned
    ''' code of 120, every detail row marked 5 is sent with 120. The new code goes into an Int
    ''' parameter, so it must read as a whole number when the command runs.
    ''' </summary>
    Private Function gf_OCIAssoJVBatchDetail(ByRef sFinOCIAssoJVBatchCode As String, _
                                            ByRef sFinOCIAssoJVBatchReturnCode As String) As Boolean
        Try

            ' Stays True when no detail rows match, so a batch without details counts as success.
            gf_OCIAssoJVBatchDetail = True

            Dim sSQLcmd As String
            sSQLcmd = "Finproc_Trx_OCI_AssoJV_Batch_DetailInsert"


            Dim prmFinOCIAssoJVBatchCode As New SqlParameter("@Fin_OCIAssoJV_Batch_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
            Dim prmPercentage As New SqlParameter("@Percentage", SqlDbType.Decimal)
            Dim prmRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

            ' The filter compares the detail column against the imported code written as a quoted
            ' literal.
            Dim drFiltered() = dtTrxOCIAssoJVBatchDetail.Select("Fin_OCIAssoJV_Batch_Code = '" & sFinOCIAssoJVBatchCode & "'")
            Dim i As Integer

            If drFiltered.Length > 0 Then

                For i = 0 To drFiltered.Length - 1
                    ' Every detail row of a batch gets the same parent code, the one returned by
                    ' the main insert, not the imported one.
                    prmFinOCIAssoJVBatchCode.Value = sFinOCIAssoJVBatchReturnCode
                    ' Entity and investing company codes pass through pf_EntityCodeTrans before
                    ' being sent, as in the dividend import.
                    prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(drFiltered(i).Item("EntityCode")))
                    prmInvestingCo.Value = pf_EntityCodeTrans(IsDBNumberNull(drFiltered(i).Item("InvestingCo")))
                    prmPercentage.Value = IsDBNumberNull(drFiltered(i).Item("Percentage"))
                    prmRemarks.Value = IsDBStrNull(drFiltered(i).Item("Remarks"))

                    ' The first failed insert returns False; detail rows already sent for this
                    ' batch are not undone here.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLcmd, _
                            New SqlParameter() {prmFinOCIAssoJVBatchCode, prmEntityCode, prmInvestingCo, prmPercentage, prmRemarks}) = 0 Then
                        gf_OCIAssoJVBatchDetail = False
                        Exit Function
                    End If

                Next

            End If

        Catch ex As Exception
            gf_OCIAssoJVBatchDetail = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "M Inter Co Dividend (11 May 21)"

    ''' <summary>
    ''' Inserts every imported dividend main row and records each new code beside its source row.
    ''' Only after all main rows are in does it stage the child and lookup tables through
    ''' pf_M_InterCoDiv_Detail. With an empty main table the detail step is skipped and the result
    ''' is True.
    ''' </summary>
    Private Function pf_M_InterCoDivMain(ByVal ldataset As DataSet) As Boolean
        Try
            Dim sSQLcmd As String

            pf_M_InterCoDivMain = True

            sSQLcmd = "Finproc_M_InterCoDiv_MainInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    ' All seven tables must be present: a missing name gives IndexOf -1, and the
                    ' indexer throws into the Catch. They are held in fields because
                    ' pf_M_InterCoDiv_Detail reads them with no parameters.
                    dtMInterCoDivMain = .Tables(.Tables.IndexOf("M_InterCoDiv_Main"))

                    dtMInterCoDivExtra = .Tables(.Tables.IndexOf("M_InterCoDiv_Extra"))
                    dtMInterCoDivJr = .Tables(.Tables.IndexOf("M_InterCoDiv_Jr"))
                    dtMInterCoDivCFTrfEnt = .Tables(.Tables.IndexOf("M_InterCoDiv_CFTrfEnt"))
                    dtMInterCoDivCFTrfGrp = .Tables(.Tables.IndexOf("M_InterCoDiv_CFTrfGrp"))
                    dtMInterCoDivCFMovDivPay = .Tables(.Tables.IndexOf("M_InterCoDiv_CFMovDivPay"))
                    dtMInterCoDivCFMovDivRec = .Tables(.Tables.IndexOf("M_InterCoDiv_CFMovDivRec"))
                End If
            End With
            ' Built once and reused for every row. ShareholdingPercentage is sent as text, unlike
            ' the decimal Percentage of the batch detail.
            Dim prmCompanyCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmCode As New SqlParameter("@Code", SqlDbType.NVarChar)
            Dim prmDesc As New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
            Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmPeriod As New SqlParameter("@Fin_DeclarePeriod_Code", SqlDbType.Int)
            Dim prmAggregateEntityCode As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim prmAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim prmShareHoldingPercentage As New SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            Dim prmIsDivPay As New SqlParameter("@IsDivPay", SqlDbType.Bit)
            Dim prmDivPayPeriod As New SqlParameter("@Fin_DivPayPeriod_Code", SqlDbType.Int)

            Dim prmLoginId As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim prmInterCoDivCodeReturn As New SqlParameter("@Fin_InterCoDiv_CodeReturn", SqlDbType.Int)

            With dtMInterCoDivMain
                ' Adding a column whose name the table already has throws. So the same table can
                ' pass through here only once. The column is added even when there are no rows.
                ' The restore table created later ends with a column of this name.
                .Columns.Add("Fin_New_InterCoDiv_Code", GetType(String))
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        prmCompanyCode.Value = gCompanyCode
                        prmCode.Value = IsDBStrNull(.Rows(i).Item("Code"))
                        prmDesc.Value = IsDBStrNull(.Rows(i).Item("Description"))
                        ' Entity, investing company, subgroup and aggregate entity codes all pass
                        ' through pf_EntityCodeTrans.
                        prmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        prmInvestingCo.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("InvestingCo")))
                        prmSubGroupCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("SubGroupCode")))
                        ' Period codes go through IsDBNumberNothing and then pf_Period, not
                        ' IsDBNumberNull as the entity codes do.
                        prmPeriod.Value = pf_Period(IsDBNumberNothing(.Rows(i).Item("Fin_DeclarePeriod_Code")))
                        prmAggregateEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(.Rows(i).Item("AggregateEntityCode")))
                        prmAggregateCode.Value = IsDBStrNull(.Rows(i).Item("AggregateCode"))
                        prmShareHoldingPercentage.Value = IsDBStrNull(.Rows(i).Item("ShareholdingPercentage"))
                        ' IsDivPay is copied as stored, without the null helpers used on the other
                        ' columns; a DBNull value sends SQL NULL.
                        prmIsDivPay.Value = .Rows(i).Item("IsDivPay")
                        prmDivPayPeriod.Value = pf_Period(IsDBNumberNothing(.Rows(i).Item("Fin_DivPayPeriod_Code")))
                        prmLoginId.Value = gLoginId

                        ' Output parameter that receives the new dividend code after each insert.
                        prmInterCoDivCodeReturn.Direction = ParameterDirection.Output

                        ' A failure here returns False before the detail step, and the added
                        ' column then holds codes only for rows already inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLcmd, _
                            New SqlParameter() {prmCompanyCode, prmCode, prmDesc, prmEntityCode, prmInvestingCo, prmSubGroupCode, prmPeriod,
                                                prmAggregateEntityCode, prmAggregateCode, prmShareHoldingPercentage, prmIsDivPay,
                                                prmDivPayPeriod, prmLoginId, prmInterCoDivCodeReturn}) = 0 Then
                            pf_M_InterCoDivMain = False
                            Exit Function
                        End If

                        ' Each row keeps the code the database gave it, ready for the bulk copy
                        ' into M_InterCoDiv_Main_Restore.
                        .Rows(i).Item("Fin_New_InterCoDiv_Code") = prmInterCoDivCodeReturn.Value
                    Next

                    ' Runs once, after every main row has its new code, and only when the main
                    ' table has rows.
                    If pf_M_InterCoDiv_Detail() = False Then
                        pf_M_InterCoDivMain = False
                        Exit Function
                    End If

                End If
            End With

        Catch ex As Exception
            ' Unlike the batch import, gf_ErrorHandler is given True as a second argument here.
            pf_M_InterCoDivMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Copies the dividend child tables and four lookup tables into _Restore tables, then runs
    ''' Finproc_M_InterCoDiv_RestoreInsert for the current group. Order matters: leftover restore
    ''' tables are dropped first, each table is created before its bulk copy, and the procedure runs
    ''' only after all eleven copies succeed. The restore tables are dropped again before returning,
    ''' on success, on failure and on exception.
    ''' </summary>
    Private Function pf_M_InterCoDiv_Detail() As Boolean
        Dim objDs As New DataSet
        ' This same lookup of restore table names is reused before the work starts, after any
        ' failed step, after success and in the Catch. Each time, the tables it finds are
        ' passed to gf_DropData.
        Dim sSQLcmd As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_InterCoDiv_Main_Restore', 'M_InterCoDiv_Extra_Restore', 'M_InterCoDiv_Jr_Restore', " & _
                 "               'M_InterCoDiv_CFTrfEnt_Restore', 'M_InterCoDiv_CFTrfGrp_Restore', " & _
                 "               'M_InterCoDiv_CFMovDivPay_Restore', 'M_InterCoDiv_CFMovDivRec_Restore', " & _
                 "               'M_Entity_Main_Restore', 'M_CashFlow_SubCategory_Restore', " & _
                 "               'M_COA_LevelFour_Restore', 'M_CashFlow_TransactionHeader_Restore')"
        ' sSQLcmd1 holds whichever statement runs next, while sSQLcmd keeps the lookup for the
        ' cleanup passes.
        Dim sSQLcmd1 As String
        Dim prmCompanyCode As SqlParameter
        Dim strFinproc As String

        Try
            pf_M_InterCoDiv_Detail = True
            strFinproc = "Finproc_M_InterCoDiv_RestoreInsert"

            sSQLcmd1 = sSQLcmd
            objDs = gf_ExecuteDataset(sSQLcmd1)
            ' Clears restore tables left from an earlier run, so the CREATE TABLE statements below
            ' do not meet names that already exist.
            gf_DropData(objDs)

            ' Types such as Fin_Code_Int, Fin_Value and Fin_Currency are not built-in SQL Server
            ' types, so they must already exist in the database. The last column matches the one
            ' pf_M_InterCoDivMain added.
            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_Main_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, EntityCode Fin_Code_Int NULL, InvestingCo Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, Fin_DeclarePeriod_Code Fin_Code_Int NULL, AggregateEntityCode Fin_Code_Int NULL, AggregateCode nvarchar(255) NULL, ShareholdingPercentage nvarchar(255) NULL, IsDivPay bit NULL, Fin_DivPayPeriod_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL, Fin_New_InterCoDiv_Code Fin_Code_Int NULL)"
            ' The result of gf_ExecuteDataset is ignored; only a failed bulk copy or an exception
            ' stops the sequence.
            gf_ExecuteDataset(sSQLcmd1)
            ' On a failed copy the remaining tables are skipped, and control jumps straight to the
            ' cleanup label.
            If gf_BulkCopy("M_InterCoDiv_Main_Restore", dtMInterCoDivMain) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_Extra_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, Fin_Interim_COA_Code Fin_Code_Int NULL, Fin_DivInc_COA_Code Fin_Code_Int NULL, Fin_NCI_COA_Code Fin_Code_Int NULL, PropDivAmt Fin_Value NULL, PropDivExRate Fin_Currency NULL, Fin_AmtOwn_COA_Code Fin_Code_Int NULL, AmtOwn Fin_Value NULL, AmtOwnEdit bit NULL, LocalAmtOwn Fin_Value NULL, Fin_OtherPay_COA_Code Fin_Code_Int NULL, OtherPayAmt Fin_Value NULL, OtherPayEdit bit NULL, LocalOtherPay Fin_Value NULL, Fin_AmtOwnBy_COA_Code Fin_Code_Int NULL, AmtOwnBy Fin_Value NULL, AmtOwnByRate Fin_Currency NULL, AmtOwnByEdit bit NULL, LocalAmtOwnBy Fin_Value NULL, Remarks nvarchar(500) NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_Extra_Restore", dtMInterCoDivExtra) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_Jr_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_Jr_Restore", dtMInterCoDivJr) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If


            ' Carries rates and manual-rate flags; the group transfer table below keeps only
            ' accounts and amount.
            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_CFTrfEnt_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, DrFin_COA_Code Fin_Code_Int NULL, CrFin_COA_Code Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL, ManualRate bit NULL, EquityRate Fin_Currency NULL, ManualEquityRate bit NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_CFTrfEnt_Restore", dtMInterCoDivCFTrfEnt) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_CFTrfGrp_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, DrFin_COA_Code Fin_Code_Int NULL, CrFin_COA_Code Fin_Code_Int NULL, Amount Fin_Value NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_CFTrfGrp_Restore", dtMInterCoDivCFTrfGrp) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            ' The pay and receive tables share one layout, apart from DivPayType versus
            ' DivRecType.
            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_CFMovDivPay_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, DivPayType Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_TransactionHeaderCode Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL, ManualRate bit NULL, EquityRate Fin_Currency NULL, ManualEquityRate bit NULL, FormManualRate bit NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_CFMovDivPay_Restore", dtMInterCoDivCFMovDivPay) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            sSQLcmd1 = "CREATE TABLE M_InterCoDiv_CFMovDivRec_Restore(Fin_InterCoDiv_Code Fin_Code_Int NULL, DivRecType Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_TransactionHeaderCode Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL, ManualRate bit NULL, EquityRate Fin_Currency NULL, ManualEquityRate bit NULL, FormManualRate bit NULL)"
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_InterCoDiv_CFMovDivRec_Restore", dtMInterCoDivCFMovDivRec) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            ' For the four lookup tables, gf_CreateCommonTblStr builds the CREATE statement into
            ' sSQLcmd1 from the base table name. The data comes from the fields dtEntity,
            ' dtSubCat, dtCOALevelFour and dtTransHeader, which must be filled before this runs.
            gf_CreateCommonTblStr("M_Entity_Main", sSQLcmd1)
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_CashFlow_SubCategory", sSQLcmd1)
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", sSQLcmd1)
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            gf_CreateCommonTblStr("M_CashFlow_TransactionHeader", sSQLcmd1)
            gf_ExecuteDataset(sSQLcmd1)
            If gf_BulkCopy("M_CashFlow_TransactionHeader_Restore", dtTransHeader) = False Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCompanyCode.Value = gCompanyCode
            ' The group code is the only parameter; a result of 0 counts as failure and goes to
            ' the same cleanup.
            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strFinproc, New SqlParameter() {prmCompanyCode}) = 0 Then
                pf_M_InterCoDiv_Detail = False
                GoTo DropRestoreTables
            End If

' Reached both by falling through after success and by every GoTo on failure. So the restore
' tables are dropped on every path without an exception, and the result set earlier is kept.
DropRestoreTables:
            sSQLcmd1 = sSQLcmd
            objDs = gf_ExecuteDataset(sSQLcmd1)
            gf_DropData(objDs)

        Catch ex As Exception
            ' An exception at any earlier step lands here, so the restore tables are still dropped
            ' before the error is reported.
            sSQLcmd1 = sSQLcmd
            objDs = gf_ExecuteDataset(sSQLcmd1)
            gf_DropData(objDs)

            pf_M_InterCoDiv_Detail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#End Region

End Class
