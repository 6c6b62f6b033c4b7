' Copies imported associate intercompany elimination setup, UPETT batches and compare versions
' from an imported DataSet into the database for the current group (gCompanyCode).
' pf_AdvIntercoEliminationAssoSetup creates a set of *_Restore tables, fills them from DataSet
' tables and shared class fields, runs one stored procedure over them and then clears them again
' on every exit that reaches the end or the Catch. gf_AdvInterCoAssoUPETBatchMain inserts each
' batch and hands the new batch code to gf_AdvInterCoAssoUPETBatchDetail. That detail step maps
' old association codes through pf_AdvInterCoAssoEliminationCode, which reads
' dtMAdvIntercoEliminationAssoMain, so the setup import must run first on the same instance.
' pf_CompareVersion likewise stores new version codes in dtMCompareVersion, and
' pf_CompareVersionCode reads them back, so it is only useful after pf_CompareVersion.
Imports System.Data.DataRow
Imports System.Data.SqlClient
Imports System.math
Partial Public Class clsImport
    Inherits clsData


#Region "Data to be copied to Production"
    'Entity table
    'Consolidation Table

#End Region

#Region "Import Advance Intercompany Elimination (Associates) Setup"

    Private Function pf_AdvIntercoEliminationAssoSetup(ByRef lDataset As DataSet) As Boolean

        Dim lDataset2 As New DataSet
        ' This lists all thirteen restore tables. The same query is run at the start, after a
        ' procedure failure, after success and in the Catch, and each result is passed to
        ' gf_DropData. A CREATE TABLE below fails if a table of that name already exists.
        Dim strRestoreTablesSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                    "WHERE Name IN ('M_AdvInterco_EliminationAsso_Main_Restore', 'M_AdvInterco_EliminationAsso_Detail_Restore', " & _
                    "               'M_AdvInterco_EliminationAsso_Stock_Default_Restore', 'M_AdvInterco_EliminationAsso_Stock_Exclude_Restore', " & _
                    "               'M_AdvInterco_EliminationAsso_Shareholding_Restore', 'M_AdvInterco_EliminationAsso_EffectivePercentage_Restore', " & _
                    "               'M_AdvInterco_EliminationAsso_Stock_Restore', 'M_Entity_Main_Restore', 'M_AdvInterCo_Stock_Main_Restore', " & _
                    "               'M_TaxRate_Main_Restore', 'Trx_AdvIntercoAsso_Monthly_NCI_Restore', 'M_Period_Restore', 'M_EntityReference_Restore')"
        Dim strSQL As String
        Dim CompanyCodeParam As SqlParameter
        Dim sprocName As String

        Try
            pf_AdvIntercoEliminationAssoSetup = True


            sprocName = "Finproc_M_AdvInterco_EliminationAsso_RestoreInsert"

            With lDataset

                ' When the DataSet has no tables, the fields keep whatever they held before. When
                ' a named table is missing, IndexOf gives -1 and the indexer throws, which lands
                ' in the Catch.
                If .Tables.Count > 0 Then

                    dtMAdvIntercoEliminationAssoMain = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Main"))
                    dtMAdvIntercoEliminationAssoDetail = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Detail"))
                    dtMAdvIntercoEliminationAssoStockDefault = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Stock_Default"))
                    dtMAdvIntercoEliminationAssoStockExclude = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Stock_Exclude"))
                    dtMAdvIntercoEliminationAssoShareholding = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Shareholding"))
                    dtMAdvIntercoEliminationAssoEffectivePercentage = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_EffectivePercentage"))
                    dtMAdvIntercoEliminationAssoStock = .Tables(.Tables.IndexOf("M_AdvInterco_EliminationAsso_Stock"))
                    dtTrxAdvIntercoAssoMonthlyNCI = .Tables(.Tables.IndexOf("Trx_AdvIntercoAsso_Monthly_NCI"))

                End If

            End With

            strSQL = strRestoreTablesSQL
            ' Any restore tables left over from an earlier run are found here before new ones are
            ' created.
            lDataset2 = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(lDataset2)

            ' Every column is nullable and uses the database's own Fin_* types. The target table
            ' is created right before it is bulk copied, one table at a time.
            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Main_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "Fin_Interco_Description Fin_Description NULL, " & _
                     "GroupCode Fin_Code_Int NULL, " & _
                     "Fin_SubGroupCode Fin_Code_Int NULL, " & _
                     "AggregateEntityCode Fin_Code_Int NULL, " & _
                     "AggregateGroupCode Fin_Code_Int NULL, " & _
                     "UnrealProfAggregateCode Fin_Description NULL, " & _
                     "UnrealProfCheckReminder bit NULL, " & _
                     "UnrealProfCheckAutoReversal bit NULL, " & _
                     "UnrealProfreclassType bit NULL, " & _
                     "AllocateOfSegment Fin_Code_Int NULL, " & _
                     "Fin_TaxRateCode Fin_Code_Int NULL, " & _
                     "UnrealProfRemarks nvarchar(500) NULL, " & _
                     "IncludeAssoOnEntOrEntRef bit NULL, " & _
                     "RevenueEntitySegment BIT NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            ' A failed copy returns False at once. The restore tables already created are not
            ' looked up here; only the sys.tables pass of a later call finds them.
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Main_Restore", dtMAdvIntercoEliminationAssoMain) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Detail_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "EntityCode Fin_Code_Int NULL, " & _
                     "EntityReferenceCode Fin_Code_Int NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Detail_Restore", dtMAdvIntercoEliminationAssoDetail) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Stock_Default_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "Fin_Adv_StockCode Fin_Code_Int NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Stock_Default_Restore", dtMAdvIntercoEliminationAssoStockDefault) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Stock_Exclude_Restore" &
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " &
                     "EntityCodeI Fin_Code_Int NULL, " &
                     "EntityCodeII Fin_Code_Int NULL, " &
                     "ExcludeAllCode bit NULL, " &
                     "Fin_Adv_StockCode Fin_Code_Int NULL, " &
                     "Entity1IsReference bit NULL, " &
                     "Entity2IsReference bit NULL" &
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Stock_Exclude_Restore", dtMAdvIntercoEliminationAssoStockExclude) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Shareholding_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "EntityCode Fin_Code_Int NULL, " & _
                     "Fin_TaxRateCode Fin_Code_Int NULL, " & _
                     "Percentage Fin_Currency NULL, " & _
                     "NCIPercentage Fin_Currency NULL, " & _
                     "EntityReferenceCode Fin_Code_Int NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Shareholding_Restore", dtMAdvIntercoEliminationAssoShareholding) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_EffectivePercentage_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "SellingEntityCode Fin_Code_Int NULL, " & _
                     "Percentage Fin_Currency NULL, " & _
                     "NCIPercentage Fin_Currency NULL, " & _
                     "SellingEntityReference bit NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_EffectivePercentage_Restore", dtMAdvIntercoEliminationAssoEffectivePercentage) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_AdvInterco_EliminationAsso_Stock_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "Fin_Interco_EntityCode Fin_Code_Int NULL, " & _
                     "Fin_Interco_EntityDealCode Fin_Code_Int NULL, " & _
                     "Fin_Adv_StockCode Fin_Code_Int NULL, " & _
                     "BookEntityIsReference bit NULL, " & _
                     "DealEntityIsReference bit NULL" & _
                     ")"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterco_EliminationAsso_Stock_Restore", dtMAdvIntercoEliminationAssoStock) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            ' The entity, stock, tax rate, period and entity reference tables come from class
            ' fields filled elsewhere (dtEntity, dtMAdvInterCoStockMain, dtTaxRateMain, dtPeriod,
            ' dtMEntityReference), not from lDataset.
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_AdvInterCo_Stock_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_AdvInterCo_Stock_Main_Restore", dtMAdvInterCoStockMain) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_TaxRate_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_TaxRate_Main_Restore", dtTaxRateMain) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            strSQL = "CREATE TABLE Trx_AdvIntercoAsso_Monthly_NCI_Restore" & _
                     "(Fin_AdvIntercoAsso_Code Fin_Code_Int NULL, " & _
                     "Fin_Period_Code Fin_Code_Int NULL, " & _
                     "SellingEntityCode Fin_Code_Int NULL, " & _
                     "NCIPercentage Fin_Currency NULL, " & _
                     "SellingEntityRefence bit NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_AdvIntercoAsso_Monthly_NCI_Restore", dtTrxAdvIntercoAssoMonthlyNCI) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Period", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_EntityReference", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) Then
                pf_AdvIntercoEliminationAssoSetup = False
                Exit Function
            End If

            ' The procedure is told only the group code. It works from the restore tables filled
            ' above.
            CompanyCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            CompanyCodeParam.Value = gCompanyCode

            ' With no main rows the procedure is skipped. The function falls through to the
            ' cleanup and still returns True.
            If dtMAdvIntercoEliminationAssoMain.Rows.Count > 0 Then
                ' A result of 0 from gf_ExecuteStoredProcedure is treated as failure.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sprocName, CompanyCodeParam) = 0 Then

                    strSQL = strRestoreTablesSQL
                    lDataset2 = clsConnection.gf_ExecuteDataset(strSQL)

                    gf_DropData(lDataset2)
                    pf_AdvIntercoEliminationAssoSetup = False
                    ' Exit Try jumps past the success-path cleanup below, because the restore
                    ' tables were already handed to gf_DropData just above.
                    Exit Try
                End If
            End If

            ' On success the restore tables are passed to gf_DropData as well, so they only exist
            ' during this call.
            strSQL = strRestoreTablesSQL
            lDataset2 = clsConnection.gf_ExecuteDataset(strSQL)

            gf_DropData(lDataset2)

        Catch ex As Exception
            ' The Catch runs the same cleanup before reporting, so a thrown bulk copy or CREATE is
            ' handled like a returned failure, except that the error is also logged.
            strSQL = strRestoreTablesSQL
            lDataset2 = clsConnection.gf_ExecuteDataset(strSQL)

            gf_DropData(lDataset2)
            pf_AdvIntercoEliminationAssoSetup = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

#End Region

#Region "Import Intercompany Updated Percentage Ownership Setup (UPETT)"
    ''' <summary>
    ''' Inserts every imported UPETT batch row for the current group and login, then inserts that
    ''' batch's detail rows under the code the database returned. It stops at the first failing
    ''' batch or detail. Batches inserted before the failure are not undone here.
    ''' </summary>
    Private Function gf_AdvInterCoAssoUPETBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim sprocName As String
        Dim GroupCodeParam As SqlParameter
        Dim BatchNameParam As SqlParameter
        Dim DefaultDirectoryParam As SqlParameter
        Dim LoginIDParam As SqlParameter
        Dim FinReturnCodeParam As SqlParameter
        Dim rowUPETBatchMain As DataRow
        Dim dtblUPETBatchMain As DataTable

        Dim iCount As Integer

        Try
            gf_AdvInterCoAssoUPETBatchMain = True
            sprocName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' These two fields are shared with gf_AdvInterCoAssoUPETBatchDetail, which
                    ' filters the details table by batch code.
                    dtTrxAdvInterCoAssoUPETBatchMain = .Tables(.Tables.IndexOf("Trx_AdvInterCoAsso_UP_ET_Batch_Main"))
                    dtTrxAdvInterCoAssoUPETBatchDetails = .Tables(.Tables.IndexOf("Trx_AdvInterCoAsso_UP_ET_Batch_Details"))


                End If
            End With


            ' The parameters are created once and reused for every row. Only their values change
            ' per iteration.
            GroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            DefaultDirectoryParam = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            BatchNameParam = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            LoginIDParam = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' As an output parameter, this receives the new batch code, which becomes the parent
            ' code for the detail rows.
            FinReturnCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_UP_ErrT_ReturnCode", SqlDbType.Int)


            dtblUPETBatchMain = dtTrxAdvInterCoAssoUPETBatchMain
            If dtblUPETBatchMain.Rows.Count > 0 Then

                For iCount = 0 To dtblUPETBatchMain.Rows.Count - 1
                    rowUPETBatchMain = dtblUPETBatchMain.Rows(iCount)

                    GroupCodeParam.Value = gCompanyCode
                    DefaultDirectoryParam.Value = IsDBStrNull(rowUPETBatchMain("DefaultDirectory"))
                    BatchNameParam.Value = IsDBStrNull(rowUPETBatchMain("BatchName"))

                    LoginIDParam.Value = gLoginId

                    FinReturnCodeParam.Direction = ParameterDirection.Output
                    ' The detail call gets the batch code from the imported row, to find its
                    ' details, and the new code from FinReturnCodeParam, to store with them. For
                    ' example, imported batch "4" saved as new code 31 inserts all details whose
                    ' batch code is 4 under 31.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sprocName, GroupCodeParam, DefaultDirectoryParam, BatchNameParam, LoginIDParam, FinReturnCodeParam) = 0 Then
                        gf_AdvInterCoAssoUPETBatchMain = False
                        Exit Try
                    End If

                    'Insert the UPETT Batch Detail
                    If gf_AdvInterCoAssoUPETBatchDetail(IsDBStrNull(rowUPETBatchMain("Fin_AdvIntercoAsso_UP_ErrT_Batch_Code")), FinReturnCodeParam.Value) = False Then
                        gf_AdvInterCoAssoUPETBatchMain = False
                        Exit Try
                    End If
                    rowUPETBatchMain = Nothing
                Next

            End If
            ' The loop leaves the function early on failure, so this line only runs after every
            ' batch succeeded or when the table had no rows.
            dtblUPETBatchMain = Nothing

        Catch ex As Exception
            gf_AdvInterCoAssoUPETBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the imported detail rows whose batch code matches sDtblFinCode, linking each to the
    ''' new batch code sFinCode. Association and entity codes are translated to their current
    ''' database values first. It returns False on the first failed insert or on an exception.
    ''' </summary>
    Private Function gf_AdvInterCoAssoUPETBatchDetail(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean
        Dim sprocName As String
        Dim RowsSelected() As DataRow
        Dim Fin_AdvIntercoAsso_UP_ETT_Batch_CodeParam As SqlParameter
        Dim Fin_AdvIntercoAsso_CodeParam As SqlParameter
        Dim AllEntityParam As SqlParameter
        Dim EntityCode1Param As SqlParameter
        Dim EntityCode2Param As SqlParameter
        Dim Entity1IsReferenceParam As SqlParameter
        Dim Entity2IsReferenceParam As SqlParameter

        Dim iCount As Integer

        Try
            gf_AdvInterCoAssoUPETBatchDetail = True
            sprocName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_DetailsInsert"

            Fin_AdvIntercoAsso_UP_ETT_Batch_CodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_UP_ErrT_Batch_Code", SqlDbType.Int)
            Fin_AdvIntercoAsso_CodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            AllEntityParam = New SqlClient.SqlParameter("@AllEntity", SqlDbType.Bit)
            EntityCode1Param = New SqlClient.SqlParameter("@EntityCode1", SqlDbType.Int)
            EntityCode2Param = New SqlClient.SqlParameter("@EntityCode2", SqlDbType.Int)
            Entity1IsReferenceParam = New SqlClient.SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            Entity2IsReferenceParam = New SqlClient.SqlParameter("@Entity2IsReference", SqlDbType.Bit)


            ' The filter compares the batch code as a quoted string literal. With no matching rows
            ' nothing is inserted and the result stays True.
            RowsSelected = dtTrxAdvInterCoAssoUPETBatchDetails.Select("Fin_AdvIntercoAsso_UP_ErrT_Batch_Code = '" & sDtblFinCode & "'")
            If RowsSelected.Length > 0 Then
                For iCount = 0 To RowsSelected.Length - 1

                    Fin_AdvIntercoAsso_UP_ETT_Batch_CodeParam.Value = sFinCode
                    ' The imported association code is replaced by the code of the association
                    ' with the same description in this group. If none is found, the result is
                    ' "0".
                    Fin_AdvIntercoAsso_CodeParam.Value = pf_AdvInterCoAssoEliminationCode(RowsSelected(iCount).Item("Fin_AdvIntercoAsso_Code"))

                    AllEntityParam.Value = RowsSelected(iCount).Item("AllEntity")
                    ' An all-entity row carries no specific entities, so both codes are sent as 0
                    ' and both reference flags as False.
                    If RowsSelected(iCount).Item("AllEntity") = True Then
                        EntityCode1Param.Value = 0
                        EntityCode2Param.Value = 0
                        Entity1IsReferenceParam.Value = False
                        Entity2IsReferenceParam.Value = False
                    Else
                        ' Null flags are written back as False into the imported row itself, so
                        ' the comparisons below never see DBNull.
                        If RowsSelected(iCount).Item("Entity1IsReference") Is DBNull.Value Then RowsSelected(iCount).Item("Entity1IsReference") = False
                        If RowsSelected(iCount).Item("Entity2IsReference") Is DBNull.Value Then RowsSelected(iCount).Item("Entity2IsReference") = False

                        ' The flag decides the lookup. When it is False, the code is an entity and
                        ' goes through pf_EntityCodeTrans. When it is True, the code is an entity
                        ' reference and goes through pf_EntityReferenceCode.
                        If RowsSelected(iCount).Item("Entity1IsReference") = False Then
                            EntityCode1Param.Value = pf_EntityCodeTrans(IsDBNumberNothing(RowsSelected(iCount).Item("EntityCode1")))
                        Else
                            EntityCode1Param.Value = pf_EntityReferenceCode(IsDBNumberNothing(RowsSelected(iCount).Item("EntityCode1")))
                        End If
                        Entity1IsReferenceParam.Value = RowsSelected(iCount).Item("Entity1IsReference")

                        ' When IsDBNumberNothing gives "0" for the second entity, the row has only
                        ' one entity, so no lookup is made and 0/False are sent.
                        If IsDBNumberNothing(RowsSelected(iCount).Item("EntityCode2")) = "0" Then
                            EntityCode2Param.Value = 0
                            Entity2IsReferenceParam.Value = False
                        Else
                            If RowsSelected(iCount).Item("Entity2IsReference") = False Then
                                EntityCode2Param.Value = pf_EntityCodeTrans(IsDBNumberNothing(RowsSelected(iCount).Item("EntityCode2")))
                            Else
                                EntityCode2Param.Value = pf_EntityReferenceCode(IsDBNumberNothing(RowsSelected(iCount).Item("EntityCode2")))
                            End If
                            Entity2IsReferenceParam.Value = RowsSelected(iCount).Item("Entity2IsReference")
                        End If
                    End If

                    ' One failed detail insert stops the remaining details and makes the batch
                    ' loop stop too.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sprocName, Fin_AdvIntercoAsso_UP_ETT_Batch_CodeParam, Fin_AdvIntercoAsso_CodeParam, AllEntityParam, EntityCode1Param, EntityCode2Param, Entity1IsReferenceParam, Entity2IsReferenceParam) = 0 Then
                        gf_AdvInterCoAssoUPETBatchDetail = False
                        Exit Try
                    End If


                Next
            End If
        Catch ex As Exception
            gf_AdvInterCoAssoUPETBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Maps an imported association code to the matching code in this group by going through its
    ''' description. It finds the imported main row with code sCode, takes its
    ''' Fin_Interco_Description, and selects that description from M_AdvInterco_EliminationAsso_Main
    ''' for gCompanyCode. The first code found is returned. For example, imported code "12" with
    ''' description "Assoc A" returns whatever code "Assoc A" holds in the group. It returns "0" for
    ''' an empty code, a code not in the imported table, a description not found, or an exception,
    ''' including a dtMAdvIntercoEliminationAssoMain that was never assigned.
    ''' </summary>
    Private Function pf_AdvInterCoAssoEliminationCode(ByRef sCode As String) As String
        Dim DS As DataSet
        Dim DT As DataTable
        Dim DR() As DataRow

        Dim sSearchCode As String
        Dim sSQLString As String

        Try
            pf_AdvInterCoAssoEliminationCode = "0"
            DS = New DataSet
            ' An empty code skips both the table lookup and the query.
            If sCode = "" Then
                pf_AdvInterCoAssoEliminationCode = "0"
                Exit Function
            End If

            ' When the imported main table has no rows, the result stays "0".
            If dtMAdvIntercoEliminationAssoMain.Rows.Count > 0 Then
                DR = dtMAdvIntercoEliminationAssoMain.Select("Fin_AdvIntercoAsso_Code = '" & sCode & "'")

                If DR.Length > 0 Then
                    sSearchCode = DR(0).Item("Fin_Interco_Description")
                    ' Single quotes are doubled so the description stays one SQL string literal,
                    ' turning A'B into A''B.
                    sSearchCode = sSearchCode.Replace("'", "''")

                    sSQLString = "SELECT Fin_AdvIntercoAsso_Code FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK)" & _
                                 " WHERE Groupcode = '" & gCompanyCode & "'" & _
                                 " AND Fin_Interco_Description = '" & sSearchCode & "'"

                    DS = clsConnection.gf_ExecuteDataset(sSQLString)
                End If

                ' When the imported code did not match, DS is still the empty DataSet created
                ' above, with no tables, so the result is "0".
                With DS
                    If .Tables.Count > 0 Then

                        DT = .Tables(0)

                        If DT.Rows.Count > 0 Then
                            ' Only the first match is used, so duplicate descriptions in the group
                            ' resolve to whichever row the query returns first.
                            pf_AdvInterCoAssoEliminationCode = DT.Rows(0).Item("Fin_AdvIntercoAsso_Code")
                        Else : pf_AdvInterCoAssoEliminationCode = "0"
                        End If
                        DT = Nothing

                    Else : pf_AdvInterCoAssoEliminationCode = "0"
                    End If

                End With

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            pf_AdvInterCoAssoEliminationCode = "0"
        End Try

    End Function

    ''' <summary>
    ''' Inserts each imported compare version for the current group. It records the code the
    ''' database returns in a new column, Fin_New_CompareVer_Code, on dtMCompareVersion, which
    ''' pf_CompareVersionCode later uses to map old codes to new ones. It returns False on the first
    ''' failed insert or an exception.
    ''' </summary>
    Private Function pf_CompareVersion(ByRef ldataset As DataSet) As Boolean
        Dim cmdCompareVersionMainInsert As SqlParameter
        Dim cmdCompareVersionCodeParam As SqlParameter
        Dim cmdCompareVersionDescriptionParam As SqlParameter
        Dim cmdCompareVersionGroupCodeParam As SqlParameter
        Dim cmdCompareVersionReturnCodeParam As SqlParameter

        Dim sprocName As String
        Dim count As Integer

        Try
            pf_CompareVersion = True
            sprocName = "Finproc_M_Compare_VersionInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    dtMCompareVersion = .Tables(.Tables.IndexOf("M_Compare_Version"))
                End If
            End With

            cmdCompareVersionCodeParam = New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            cmdCompareVersionGroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            cmdCompareVersionMainInsert = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            cmdCompareVersionDescriptionParam = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            cmdCompareVersionReturnCodeParam = New SqlClient.SqlParameter("@Fin_CompareVer_ReturnCode", SqlDbType.Int)

            With dtMCompareVersion
                ' The column is added to the imported table before any insert. Adding a column
                ' that already exists throws, so running this twice on the same table ends in the
                ' Catch.
                .Columns.Add("Fin_New_CompareVer_Code", GetType(String))
                If .Rows.Count > 0 Then

                    For count = 0 To .Rows.Count - 1
                        ' A code of 0 is passed for every row. The code actually assigned comes
                        ' back through the output parameter.
                        cmdCompareVersionCodeParam.Value = 0
                        cmdCompareVersionGroupCodeParam.Value = gCompanyCode
                        cmdCompareVersionMainInsert.Value = IsDBStrNull(.Rows(count).Item("Code"))
                        cmdCompareVersionDescriptionParam.Value = IsDBStrNull(.Rows(count).Item("Description"))
                        cmdCompareVersionReturnCodeParam.Direction = ParameterDirection.Output
                        ' On failure, rows already processed keep their new codes. The remaining
                        ' rows are left without a value in the new column.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sprocName, cmdCompareVersionCodeParam, cmdCompareVersionGroupCodeParam, cmdCompareVersionMainInsert, cmdCompareVersionDescriptionParam, cmdCompareVersionReturnCodeParam) = 0 Then
                            pf_CompareVersion = False
                            pf_CompareVersion = False
                            Exit Function

                        End If
                        .Rows(count).Item("Fin_New_CompareVer_Code") = cmdCompareVersionReturnCodeParam.Value
                    Next
                End If
            End With

        Catch ex As Exception
            pf_CompareVersion = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Translates an imported compare version code into the code assigned by pf_CompareVersion. For
    ''' example, an imported row with Fin_CompareVer_Code "3" whose Fin_New_CompareVer_Code is 15
    ''' returns 15. It returns 0 when the table is empty, no row matches, the new code reads as 0,
    ''' or an exception occurs, such as dtMCompareVersion never having been assigned.
    ''' </summary>
    Private Function pf_CompareVersionCode(ByRef sFin_CompareVer_Code As String) As Integer
        Dim RowsSelected() As DataRow
        Try
            pf_CompareVersionCode = 0
            With dtMCompareVersion

                If .Rows.Count > 0 Then
                    ' The code is matched as a quoted string literal. Only the first matching row
                    ' is used.
                    RowsSelected = .Select("Fin_CompareVer_Code = '" & sFin_CompareVer_Code & "'")
                    If RowsSelected.Length > 0 Then
                        ' A row that never received a new code returns 0 here, as long as
                        ' IsDBNumberNothing reads its value as 0.
                        If IsDBNumberNothing(RowsSelected(0).Item("Fin_New_CompareVer_Code")) = 0 Then
                            pf_CompareVersionCode = 0
                            Exit Function
                        Else
                            pf_CompareVersionCode = RowsSelected(0).Item("Fin_New_CompareVer_Code")
                        End If
                    Else : pf_CompareVersionCode = 0
                    End If
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            pf_CompareVersionCode = 0
        End Try
    End Function

#End Region


End Class
