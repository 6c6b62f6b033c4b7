' Writes imported cash flow extra and advance intercompany data into the database through stored
' procedures, returning False at the first failure. In the default batch path,
' gf_CashFlowExtraBatchMain loads two tables from the dataset into shared class fields and inserts
' each main row. It then passes the key returned by the procedure to gf_CashFlowExtraBatchDetail,
' which inserts that row's detail lines under the new key. gf_AdvIntercoRptDetailBatchDetail
' follows the same old-key-to-new-key detail pattern on its own shared table. The import path
' stages twelve tables as *_Restore tables by bulk copy, runs one posting procedure, and drops
' whatever staging tables exist on every exit route.
Imports DRATETIX

Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData

#Region "Table"

#End Region

#Region "'-- Default Adv. Interco Batch"

    '-- Fin_AdvInterco_Default_Detail
    Private Function gf_AdvIntercoRptDetailBatchDetail(ByRef sDtblFinCode As String, _
                                                  ByRef sFinCode As String) As Boolean
        ' Inserts the detail rows whose batch code equals the imported key sDtblFinCode, writing
        ' each under the new key sFinCode; dtTrxAdvInterCoDetailDefaultDetail must already hold
        ' the imported rows when this is called.
        Dim iIndex As Integer
        Dim drcDetail() As DataRow
        Dim prmFinCashFlowDEDCode As SqlClient.SqlParameter
        Dim prmFinEntityCode As SqlClient.SqlParameter
        Dim prmFinEntityReferenceCode As SqlClient.SqlParameter
        Dim sSql As String


        Try
            ' Starts as True so that a batch with no matching detail rows counts as success; only
            ' a failed insert or an exception turns it False.
            gf_AdvIntercoRptDetailBatchDetail = True
            sSql = "Finproc_Trx_AdvInterCo_Detail_Default_DetailInsert"

            ' The three parameters are built once and reused for every row, with only their Value
            ' changing between calls.
            prmFinCashFlowDEDCode = New SqlClient.SqlParameter("@Fin_AdvInterco_Batch_Code", SqlDbType.Int)
            prmFinEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmFinEntityReferenceCode = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)


            ' The key is compared as quoted text, e.g. sDtblFinCode "15" gives the filter
            ' Fin_AdvInterco_Batch_Code = '15', so only that batch's rows come back.
            drcDetail = dtTrxAdvInterCoDetailDefaultDetail.Select("Fin_AdvInterco_Batch_Code = '" & sDtblFinCode & "'")

            If drcDetail.Length > 0 Then

                For iIndex = 0 To drcDetail.Length - 1
                    prmFinCashFlowDEDCode.Value = sFinCode
                    ' The imported entity code goes through pf_EntityCodeTrans as a string, and
                    ' its result, not the raw imported value, is what gets inserted.
                    prmFinEntityCode.Value = pf_EntityCodeTrans(CStr(IsDBNumberNothing(drcDetail(iIndex).Item("EntityCode")))) 'New Code
                    ' Only a reference code that IsDBNumberNull reports as nonzero is translated;
                    ' otherwise 0 is sent as is, without calling pf_EntityReferenceCode.
                    If IsDBNumberNull(drcDetail(iIndex).Item("EntityReferenceCode")) <> 0 Then
                        prmFinEntityReferenceCode.Value = pf_EntityReferenceCode(CStr(IsDBNumberNothing(drcDetail(iIndex).Item("EntityReferenceCode")))) 'New Code
                    Else
                        prmFinEntityReferenceCode.Value = 0
                    End If
                    ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure and stops
                    ' the loop; rows already inserted stay, as no transaction is opened in this
                    ' method.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, prmFinCashFlowDEDCode, prmFinEntityCode, prmFinEntityReferenceCode) = 0 Then
                        gf_AdvIntercoRptDetailBatchDetail = False : Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            gf_AdvIntercoRptDetailBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

#Region "Cash Flow Extra Default Batch"

    ''' <summary>
    ''' Inserts each default main row and then its details, in order, so each main row's details are
    ''' written before the next main row is handled.
    ''' </summary>
    Private Function gf_CashFlowExtraBatchMain( _
                ByRef lDataset As DataSet) As Boolean

        Dim iIndex As Integer
        Dim drcMain As DataRow
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmFinDefaultDir As SqlClient.SqlParameter
        Dim prmFinBatchName As SqlClient.SqlParameter
        Dim prmUserID As SqlClient.SqlParameter
        Dim prmFExportOption As SqlClient.SqlParameter
        Dim prmFImportOption As SqlClient.SqlParameter
        Dim prmReturnCode As SqlClient.SqlParameter
        Dim sSql As String


        Try
            gf_CashFlowExtraBatchMain = True
            sSql = "Finproc_Trx_CashFlow_Extra_Default_MainInsert"

            If lDataset.Tables.Count > 0 Then
                ' IndexOf returns -1 for a missing table name, and Tables(-1) throws, so a dataset
                ' without either table ends in the Catch block with False; with zero tables the
                ' shared fields keep whatever they held before.
                dtTrxCashFlowExtraDefaultMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Default_Main"))
                dtTrxCashFlowExtraDeafultDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Deafult_Detail"))
            End If

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinDefaultDir = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            prmFinBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmUserID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmFExportOption = New SqlClient.SqlParameter("@ExportOption", SqlDbType.Int)
            prmFImportOption = New SqlClient.SqlParameter("@ImportOption", SqlDbType.Int)
            prmReturnCode = New SqlClient.SqlParameter("@Fin_CashFlowDefault_ReturnCode", SqlDbType.Int)

            With dtTrxCashFlowExtraDefaultMain
                If .Rows.Count > 0 Then

                    For iIndex = 0 To .Rows.Count - 1
                        drcMain = .Rows(iIndex)

                        '-- Main
                        prmGroupCode.Value = gCompanyCode
                        prmFinDefaultDir.Value = IsDBStrNull(drcMain.Item("DefaultDirectory"))
                        prmFinBatchName.Value = IsDBStrNull(drcMain.Item("BatchName"))
                        prmUserID.Value = gLoginId
                        prmFExportOption.Value = IsDBNumberNothing(drcMain.Item("ExportOption"))
                        prmFImportOption.Value = IsDBNumberNothing(drcMain.Item("ImportOption"))

                        ' Marked as Output so that, after the call, prmReturnCode.Value holds the
                        ' key the procedure produced for the inserted main row.
                        prmReturnCode.Direction = ParameterDirection.Output
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, _
                            prmGroupCode, prmFinDefaultDir, prmFinBatchName, prmUserID, _
                            prmFExportOption, prmFImportOption, prmReturnCode) = 0 Then

                            gf_CashFlowExtraBatchMain = False : Exit Function
                        End If


                        ' Links the old and new keys: e.g. an imported row with code 7 for which
                        ' the procedure returns 120 makes the detail method select rows with code
                        ' '7' and insert them under 120.
                        If gf_CashFlowExtraBatchDetail( _
                            IsDBStrNull(drcMain.Item("Fin_CashFlow_Extra_default_Code")), prmReturnCode.Value) = False Then

                            gf_CashFlowExtraBatchMain = False : Exit Function
                        End If
                        drcMain = Nothing
                    Next
                End If
            End With
        Catch ex As Exception
            gf_CashFlowExtraBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the extra default detail rows for one main row; it reads
    ''' dtTrxCashFlowExtraDeafultDetail, which gf_CashFlowExtraBatchMain assigns before calling it.
    ''' </summary>
    Private Function gf_CashFlowExtraBatchDetail(ByRef sDtblFinCode As String, _
                                          ByRef sFinCode As String) As Boolean
        Dim iIndex As Integer
        Dim drcDetail() As DataRow
        Dim prmFinCashFlowDEDCode As SqlClient.SqlParameter
        Dim prmFinEntityCode As SqlClient.SqlParameter
        Dim prmFinFileName As SqlClient.SqlParameter
        Dim sSql As String


        Try
            ' True by default, so a main row with no detail rows still succeeds.
            gf_CashFlowExtraBatchDetail = True
            sSql = "Finproc_Trx_CashFlow_Extra_Deafult_DetailInsert"

            prmFinCashFlowDEDCode = New SqlClient.SqlParameter("@Fin_CashFlow_Extra_default_Code", SqlDbType.Int)
            prmFinEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmFinFileName = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' Selects only the details of the current imported main code, compared as quoted text
            ' in the same way as the advance intercompany filter.
            drcDetail = dtTrxCashFlowExtraDeafultDetail.Select("Fin_CashFlow_Extra_default_Code = '" & sDtblFinCode & "'")

            If drcDetail.Length > 0 Then

                For iIndex = 0 To drcDetail.Length - 1
                    prmFinCashFlowDEDCode.Value = sFinCode
                    ' As in the advance intercompany detail, the entity code is translated by
                    ' pf_EntityCodeTrans before the insert.
                    prmFinEntityCode.Value = pf_EntityCodeTrans(CStr(IsDBNumberNothing(drcDetail(iIndex).Item("EntityCode")))) 'New Code
                    prmFinFileName.Value = IsDBStrNull(drcDetail(iIndex).Item("FileName"))
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, prmFinCashFlowDEDCode, prmFinEntityCode, prmFinFileName) = 0 Then
                        ' Any insert returning 0 aborts the remaining detail rows and makes the
                        ' caller abort its remaining main rows too.
                        gf_CashFlowExtraBatchDetail = False : Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            gf_CashFlowExtraBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region

#Region "Cash Flow Extra Import"
    '10control
    ''' <summary>
    ''' Copies the imported cash flow extra tables and the reference tables into staging tables,
    ''' runs the posting procedure, then drops the staging tables.
    ''' </summary>
    Private Function gf_CashFlowExtraImport( _
            ByRef lDataset As DataSet) As Boolean

        Dim sSql As String
        Dim drcTemp As DataSet = New DataSet
        ' Lists all twelve staging table names; the same query runs at the start and at every exit
        ' so that only the tables that currently exist are dropped.
        Dim sSqlTbl As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_CashFlow_Extra_Import_Main_Restore', 'Trx_CashFlow_Extra_Import_Mv_Group_Restore', " & _
                                                                   "               'Trx_CashFlow_Extra_Import_Mv_Entity_Restore', 'Trx_CashFlow_Extra_Import_Trf_Group_Restore', " & _
                                                                   "               'Trx_CashFlow_Extra_Import_Trf_Entity_Restore', 'M_Entity_Main_Restore', " & _
                                                                   "               'M_Period_Restore', 'M_CashFlow_SubCategory_Restore', 'M_COA_LevelFour_Restore', " & _
                                                                   "               'M_CashFlow_TransactionHeader_Restore', 'Trx_CashFlow_Extra_Import_ManualForex_Group_Restore', " & _
                                                                   "               'Trx_CashFlow_Extra_Import_ManualForex_Entity_Restore')"
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmLoginID As SqlClient.SqlParameter
        Dim sSqlProc As String

        Try
            gf_CashFlowExtraImport = True
            sSqlProc = "Finproc_Trx_CashFlow_Extra_Import_RestoreInsert"

            If lDataset.Tables.Count > 0 Then
                ' The same IndexOf lookup as above; the two ManualForex tables are also required,
                ' so a dataset without them throws and the Catch block cleans up the staging
                ' tables.
                dtTrxCashFlowExtraImportMain = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_Main"))
                dtTrxCashFlowExtraImportMvGroup = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_Mv_Group"))
                dtTrxCashFlowExtraImportMvEntity = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_Mv_Entity"))
                dtTrxCashFlowExtraImportTrfGroup = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_Trf_Group"))
                dtTrxCashFlowExtraImportTrfEntity = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_Trf_Entity"))
                '10control
                dtTrxCashFlowExtraImportManualForexGroup = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_ManualForex_Group"))
                dtTrxCashFlowExtraImportManualForexEntity = lDataset.Tables(lDataset.Tables.IndexOf("Trx_CashFlow_Extra_Import_ManualForex_Entity"))
            End If

            sSql = sSqlTbl
            ' Clears staging tables left over from an earlier run before any CREATE TABLE below
            ' tries to reuse those names.
            drcTemp = gf_ExecuteDataset(sSql)
            gf_DropData(drcTemp)

            '-- Create Temp Table
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_Main_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, LoginID Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            ' Each table is created immediately before it is filled. A failed copy drops the
            ' tables created so far before it exits.
            gf_ExecuteDataset(sSql)
                ' Bulk copy fills each staging table from its imported DataTable; the column lists
                ' in the CREATE statements define what the copy has to match.
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_Main_Restore", dtTrxCashFlowExtraImportMain) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_Mv_Group_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_TransactionHeaderCode Fin_Code_Int NULL, Amount Fin_Value NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_Mv_Group_Restore", dtTrxCashFlowExtraImportMvGroup) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_Mv_Entity_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_TransactionHeaderCode Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL, ManualRate BIT NULL, EquityRate Fin_Currency NULL, ManualEquityRate BIT NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_Mv_Entity_Restore", dtTrxCashFlowExtraImportMvEntity) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_Trf_Group_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, DrFin_COA_Code Fin_Code_Int NULL, CrFin_COA_Code Fin_Code_Int NULL, Amount Fin_Value NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_Trf_Group_Restore", dtTrxCashFlowExtraImportTrfGroup) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_Trf_Entity_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, DrFin_COA_Code Fin_Code_Int NULL, CrFin_COA_Code Fin_Code_Int NULL, Amount Fin_Value NULL, ExchangeRate Fin_Currency NULL, LocalAmount Fin_Value NULL, ManualRate bit NULL, EquityRate Fin_Currency NULL, ManualEquityRate BIT NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_Trf_Entity_Restore", dtTrxCashFlowExtraImportTrfEntity) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            '10control
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_ManualForex_Group_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Amount Fin_Value NULL, EffectPostingOne bit NULL, LocalAmount Fin_Value NULL, EffectPostingTwo bit NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_ManualForex_Group_Restore", dtTrxCashFlowExtraImportManualForexGroup) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If
            sSql = "CREATE TABLE Trx_CashFlow_Extra_Import_ManualForex_Entity_Restore(Fin_CashFlow_Extra_Import_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Amount Fin_Value NULL, EffectPostingOne bit NULL, LocalAmount Fin_Value NULL, EffectPostingTwo bit NULL)"
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("Trx_CashFlow_Extra_Import_ManualForex_Entity_Restore", dtTrxCashFlowExtraImportManualForexEntity) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            ' sSql is passed to gf_CreateCommonTblStr and then executed, so the CREATE statement
            ' for the matching _Restore table comes back through that argument.
            gf_CreateCommonTblStr("M_Period", sSql)
            gf_ExecuteDataset(sSql)
                ' The reference tables dtPeriod, dtEntity, dtSubCat, dtCOALevelFour and
                ' dtTransHeader are shared fields this method reads but never assigns, so they
                ' must be loaded beforehand.
                If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            gf_CreateCommonTblStr("M_Entity_Main", sSql)
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            gf_CreateCommonTblStr("M_CashFlow_SubCategory", sSql)
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            gf_CreateCommonTblStr("M_COA_LevelFour", sSql)
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            gf_CreateCommonTblStr("M_CashFlow_TransactionHeader", sSql)
            gf_ExecuteDataset(sSql)
                If gf_BulkCopy("M_CashFlow_TransactionHeader_Restore", dtTransHeader) = False Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode
            prmLoginID.Value = gLoginId

            ' The posting procedure runs only when there is at least one imported main row; with
            ' none, the method still returns True after staging and dropping the tables.
            If dtTrxCashFlowExtraImportMain.Rows.Count > 0 Then
                ' The staging tables are dropped only after this call returns, so they exist for
                ' the procedure's whole run.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSqlProc, prmGroupCode, prmLoginID) = 0 Then
                    gf_CashFlowExtraImport = False : GoTo DropRestoreTables
                End If

            End If

' Reached both when all steps succeed and from every failed copy or procedure call, so cleanup
' runs the same way on each path.
DropRestoreTables:
            sSql = sSqlTbl
            drcTemp = gf_ExecuteDataset(sSql)
            gf_DropData(drcTemp)

        Catch ex As Exception
            ' The Catch block repeats the cleanup; if this query or a drop throws here, the new
            ' exception leaves the method instead of the False result being returned.
            sSql = sSqlTbl
            drcTemp = gf_ExecuteDataset(sSql)
            gf_DropData(drcTemp)

            gf_CashFlowExtraImport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
End Class
