' Restores intercompany elimination setup, trial-balance import defaults and minority-interest
' exchange reserve / share-of-profit defaults from a DataSet into the current company through
' stored procedures. Each method picks its source table out of the passed DataSet by name, stores
' it in a class-level DataTable field, and reports success as a Boolean, with any exception sent
' to gclsError. The intercompany path stages its rows in *_Restore tables via bulk copy and lets
' one procedure read them all at once. The other paths call an insert procedure once per row.
' Entity and account codes from the source are mapped through pf_EntityCodeTrans and pf_COA4
' before they are sent.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

#Region "Interco Elimination Exchange"
    ''' <summary>
    ''' Stages the intercompany setup and its lookup masters in temporary *_Restore tables, then
    ''' runs Finproc_Trx_Interco_RestoreInsert for the current group code. Returns True only if
    ''' every bulk copy succeeds and the procedure does not return zero. The staging tables are
    ''' dropped again both on success and when an exception is caught.
    ''' </summary>
    Private Function pf_IntercoEliminationSetup(ByRef lDataset As DataSet) As Boolean
        Dim ldt As New DataSet
        Dim lsTableSQL As String
        Dim lsSQL As String

        ' Lists every staging table this method creates. Running it returns only the ones that
        ' currently exist, and that result is what gf_DropData receives at each cleanup point. A
        ' table added below must also be named here, or it will never be dropped.
        lsTableSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Interco_Main_Restore', 'Trx_Interco_Detail_Restore', 'Trx_Interco_Detail_COA_Default_Restore', " & _
                "               'Trx_Iterco_Detail_ControlLedger_Restore', 'Trx_Interco_Detail_COA_Exclude_Restore', " & _
                "               'Trx_Interco_Detail_COA_Restore', 'Trx_Interco_Detail_LedgerCOA_Restore', 'Trx_Interco_Detail_Extra_Restore', " & _
                "               'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_EntityReference_Restore')"
        Try
            ' Starts optimistic; each failure branch below sets False before leaving.
            pf_IntercoEliminationSetup = True

            Dim mstrCommandText As String = "Finproc_Trx_Interco_RestoreInsert"
            With lDataset
                ' The named tables are looked up only when the DataSet has tables at all. If the
                ' DataSet is empty, the fields keep whatever they held before.
                If .Tables.Count > 0 Then
                    ' IndexOf gives -1 for a missing name and Tables.Item(-1) throws, so a missing
                    ' source table ends in the Catch block with a False result.
                    dtInterCo = .Tables.Item(.Tables.IndexOf("Trx_Interco_Main"))
                    dtInterCoDetail = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail"))
                    dtInterCoDetailDefault = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_COA_Default"))
                    dtIntercoDetailControlLedger = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_ControlLedger"))
                    dtInterCoDetailExclude = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_COA_Exclude"))
                    dtInterCoDetailCOA = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_COA"))
                    dtIntercoDetailLedgerCOA = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_LedgerCOA"))
                    dtInterCoDetailExtra = .Tables.Item(.Tables.IndexOf("Trx_Interco_Detail_Extra"))
                End If
            End With

            ' Drops leftovers from an earlier run first, so the CREATE TABLE statements below do
            ' not fail on tables that already exist.
            lsSQL = lsTableSQL
            ldt = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldt)

            ' The next line executes whatever gf_CreateCommonTblStr leaves in lsSQL, so that call
            ' has to supply the CREATE statement for the named base table.
            gf_CreateCommonTblStr("Trx_Interco_Main", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Main_Restore", dtInterCo) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            ' The detail tables are created with explicit column lists. Fin_Code_Int and Fin_Value
            ' are column types defined in the target database, so these statements only run where
            ' those types exist.
            lsSQL = "CREATE TABLE Trx_Interco_Detail_Restore(Fin_Interco_Code Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, EntityReferenceCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_Restore", dtInterCoDetail) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Interco_Detail_COA_Default_Restore(Fin_Interco_Code Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, EntityReferenceCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_COA_Default_Restore", dtInterCoDetailDefault) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            ' The table name here matches the spelling in the lookup list above. Both places must
            ' change together, or cleanup will miss this table.
            lsSQL = "CREATE TABLE Trx_Iterco_Detail_ControlLedger_Restore(Fin_Interco_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Iterco_Detail_ControlLedger_Restore", dtIntercoDetailControlLedger) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Interco_Detail_COA_Exclude_Restore(Fin_Interco_Code Fin_Code_Int NULL, EntityCodeI Fin_Code_Int NULL, EntityCodeII Fin_Code_Int NULL, ExcludeAllCode bit NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, Entity1IsReference bit NULL, Entity2IsReference bit NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_COA_Exclude_Restore", dtInterCoDetailExclude) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Interco_Detail_COA_Restore(Fin_Interco_Code Fin_Code_Int NULL, Fin_Interco_EntityCode Fin_Code_Int NULL, Fin_Interco_EntityDealCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, BookEntityIsReference bit NULL, DealEntityIsReference bit NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_COA_Restore", dtInterCoDetailCOA) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Interco_Detail_LedgerCOA_Restore(Fin_Interco_Code Fin_Code_Int NULL, Fin_Interco_EntityCode Fin_Code_Int NULL, Fin_Interco_EntityDealCode Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, BookEntityIsReference bit NULL, DealEntityIsReference bit NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_LedgerCOA_Restore", dtIntercoDetailLedgerCOA) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Interco_Detail_Extra_Restore(Fin_Interco_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, Debit Fin_Value NULL, Credit Fin_Value NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("Trx_Interco_Detail_Extra_Restore", dtInterCoDetailExtra) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            ' dtEntity, dtCOALevelFour and dtMEntityReference are not assigned in this method, so
            ' they must already hold data from earlier import steps when this runs.
            gf_CreateCommonTblStr("M_Entity_Main", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_EntityReference", lsSQL)
            clsConnection.gf_ExecuteDataset(lsSQL)
            If gf_BulkCopy("M_EntityReference_Restore", dtMEntityReference) = False Then
                pf_IntercoEliminationSetup = False
                Exit Function
            End If

            ' The procedure receives only the group code. It is expected to read the staged
            ' *_Restore tables itself, which is why every table must be filled before this call.
            Dim lParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamGroupCode.Value = gCompanyCode

            ' With no main intercompany rows the procedure is skipped, but the staging tables are
            ' still created, filled and dropped.
            If dtInterCo.Rows.Count > 0 Then
                ' A zero return is treated as failure: the staging tables are dropped and the
                ' method returns False.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, mstrCommandText, lParamGroupCode) = 0 Then
                    lsSQL = lsTableSQL
                    ldt = clsConnection.gf_ExecuteDataset(lsSQL)
                    gf_DropData(ldt)
                    pf_IntercoEliminationSetup = False
                    Exit Function
                End If
            End If

            ' Normal-path cleanup, so the *_Restore tables exist only while this method is
            ' running.
            lsSQL = lsTableSQL
            ldt = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldt)

        Catch ex As Exception
            ' Cleans up after any exception before reporting it, so a later run starts without
            ' staged tables from this attempt.
            lsSQL = lsTableSQL
            ldt = clsConnection.gf_ExecuteDataset(lsSQL)
            gf_DropData(ldt)
            pf_IntercoEliminationSetup = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Looks up the source intercompany row with the given code in dtInterCo and sends its fields
    ''' to Finproc_Trx_Interco_Main_ImportSelect. It returns the Fin_Interco_Code from the first row
    ''' the procedure returns. It returns an empty string when the input is empty, dtInterCo has no
    ''' rows, no row matches, the result set is empty, or an error occurs.
    ''' </summary>
    Private Function pf_InterCoCode(ByRef sFinInterCo As String) As String
        Try
            pf_InterCoCode = ""
            Dim mstrCommandText As String = "Finproc_Trx_Interco_Main_ImportSelect"
            Dim oDataSet As New DataSet
            Dim oDatatable As DataTable
            Dim oRecord() As DataRow
            ' The empty-string return value is already set, so this exit gives "".
            If sFinInterCo = "" Then Exit Function

            If dtInterCo.Rows.Count > 0 Then
                ' Only the first matching row is used, even if the filter matches several.
                oRecord = dtInterCo.Select("Fin_Interco_Code = '" & sFinInterCo & "'")
                If oRecord.Length > 0 Then
                    Dim lParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                    Dim lParamFin_IntercoDescription As New SqlParameter("@Fin_IntercoDescription", SqlDbType.NVarChar, 300)
                    Dim lParamPercentage As New SqlParameter("@Percentage", SqlDbType.Float)
                    Dim lParamCheckSegment As New SqlParameter("@CheckSegment", SqlDbType.Bit)
                    Dim lParamFin_SubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
                    Dim lParamFin_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                    Dim lParamAggregateEntityCode As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
                    Dim lParamAggregateGroupCode As New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
                    Dim lParamAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)

                    lParamGroupCode.Value = gCompanyCode
                    ' Text and numeric columns go through the clsExtended null helpers before they
                    ' become parameter values.
                    lParamFin_IntercoDescription.Value = clsExtended.IsDBStrNull(oRecord(0).Item("Fin_Interco_Description"))
                    lParamPercentage.Value = clsExtended.IsDBNumberNull(oRecord(0).Item("Percentage"))
                    ' CheckSegment is passed as read, so a DBNull value reaches the procedure as
                    ' SQL NULL.
                    lParamCheckSegment.Value = oRecord(0).Item("CheckSegment")
                    ' Subgroup and entity codes from the source are mapped with pf_EntityCodeTrans
                    ' before being sent.
                    lParamFin_SubGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(oRecord(0).Item("Fin_SubGroupCode")))
                    lParamFin_EntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(oRecord(0).Item("Fin_EntityCode")))
                    ' Only one aggregate target is sent and the other is zeroed. For example,
                    ' AggregateEntityCode 12 sends the mapped 12 with group 0. A value of 0 or
                    ' below sends entity 0 and the mapped AggregateGroupCode instead.
                    If clsExtended.IsDBNumberNull(oRecord(0).Item("AggregateEntityCode")) > 0 Then
                        lParamAggregateEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(oRecord(0).Item("AggregateEntityCode")))
                        lParamAggregateGroupCode.Value = 0
                    Else
                        lParamAggregateEntityCode.Value = 0
                        lParamAggregateGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(oRecord(0).Item("AggregateGroupCode")))
                    End If
                    lParamAggregateCode.Value = oRecord(0).Item("AggregateCode")

                    oDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, mstrCommandText, lParamGroupCode, lParamFin_IntercoDescription, lParamPercentage, _
                                                                                    lParamCheckSegment, lParamFin_SubGroupCode, lParamFin_EntityCode, lParamAggregateEntityCode, _
                                                                                    lParamAggregateGroupCode, lParamAggregateCode)
                End If
                ' When no row matched, oDataSet is still the empty DataSet created above, so
                ' Tables.Count is 0 and the result stays "".
                With oDataSet
                    If .Tables.Count > 0 Then
                        oDatatable = .Tables.Item(0)
                        ' Only the first result row is read; any further rows are ignored.
                        If oDatatable.Rows.Count > 0 Then pf_InterCoCode = oDatatable.Rows.Item(0).Item("Fin_Interco_Code") Else pf_InterCoCode = ""
                        oDatatable = Nothing
                    Else
                        pf_InterCoCode = ""
                    End If
                End With
                oDataSet = Nothing
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_InterCoCode = ""
        End Try
    End Function

#End Region

#Region "Trial Balance - TBImportDefault"
    ''' <summary>
    ''' Loads Trx_TBImport_Default into dtTBImportDefault and inserts each row through
    ''' Finproc_Trx_TBImport_DefaultInsert. Processing stops at the first row whose call returns
    ''' zero. Rows inserted before that point stay inserted, and the method returns False.
    ''' </summary>
    Private Function gf_TBImportDefault(ByRef lDataset As DataSet) As Boolean
        Dim mstrCommandText As String
        Try
            gf_TBImportDefault = True
            mstrCommandText = "Finproc_Trx_TBImport_DefaultInsert"
            With lDataset
                ' IndexOf gives -1 for a missing table name, so the lookup throws and the method
                ' returns False through the Catch block.
                If .Tables.Count > 0 Then dtTBImportDefault = .Tables.Item(.Tables.IndexOf("Trx_TBImport_Default"))
            End With
            ' One set of parameter objects is reused for every row. Each value is overwritten on
            ' every pass, so nothing carries over from the previous row.
            Dim lParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lParamDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lParamFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim lParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lParamShareHoldingPercentage As New SqlParameter("@ShareHoldingPercentage", SqlDbType.NVarChar, 255)
            Dim lParamFromExcelFile As New SqlParameter("@FromExcelFile", SqlDbType.Bit)
            Dim lParamFromTBRawData As New SqlParameter("@FromTBRawData", SqlDbType.Bit)
            Dim lParamFromSubGroup As New SqlParameter("@FromSubGroup", SqlDbType.Bit)
            Dim lParamFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 255)

            With dtTBImportDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        lParamGroupCode.Value = gCompanyCode
                        ' DefaultDirectory, FileName, BatchName and ShareHoldingPercentage are
                        ' sent as text through IsDBStrNull. ShareHoldingPercentage is an NVarChar
                        ' parameter, not a number.
                        lParamDefaultDirectory.Value = clsExtended.IsDBStrNull(.Rows(i).Item("DefaultDirectory"))
                        ' Only EntityCode is code-mapped. The three Boolean flags and formName are
                        ' passed as read, so DBNull values arrive as SQL NULL.
                        lParamEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        lParamFileName.Value = clsExtended.IsDBStrNull(.Rows(i).Item("FileName"))
                        lParamBatchName.Value = clsExtended.IsDBStrNull(.Rows(i).Item("BatchName"))
                        lParamShareHoldingPercentage.Value = clsExtended.IsDBStrNull(.Rows(i).Item("ShareHoldingPercentage"))
                        lParamFromExcelFile.Value = .Rows(i).Item("FromExcelFile")
                        lParamFromTBRawData.Value = .Rows(i).Item("FromTBRawData")
                        lParamFromSubGroup.Value = .Rows(i).Item("FromSubGroup")
                        lParamFormName.Value = .Rows(i).Item("formName")
                        ' A zero return stops the loop. For example, if row 3 of 5 fails, rows 1
                        ' and 2 remain inserted, and rows 4 and 5 are not attempted.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, mstrCommandText, lParamGroupCode, lParamDefaultDirectory, lParamEntityCode, _
                                                                   lParamFileName, lParamBatchName, lParamShareHoldingPercentage, lParamFromExcelFile, lParamFromTBRawData, _
                                                                   lParamFromSubGroup, lParamFormName) = 0 Then
                            gf_TBImportDefault = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_TBImportDefault = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Does the same for associate companies: it reads Trx_TBImport_Associate_Default into
    ''' dtTBImportAssociateDefault and sends directory, mapped entity code, file name and batch name
    ''' per row to Finproc_Trx_TBImport_Associate_DefaultInsert. A zero return or an exception ends
    ''' it with False.
    ''' </summary>
    Private Function gf_TBImportAssociateDefault(ByRef lDataset As DataSet) As Boolean
        Dim mstrCommandText As String
        Try
            gf_TBImportAssociateDefault = True
            mstrCommandText = "Finproc_Trx_TBImport_Associate_DefaultInsert"
            With lDataset
                If .Tables.Count > 0 Then dtTBImportAssociateDefault = .Tables.Item(.Tables.IndexOf("Trx_TBImport_Associate_Default"))
            End With
            Dim lParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lParamDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lParamFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim lParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            ' An empty table skips the loop and leaves the result True.
            With dtTBImportAssociateDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        lParamGroupCode.Value = gCompanyCode
                        lParamDefaultDirectory.Value = clsExtended.IsDBStrNull(.Rows(i).Item("DefaultDirectory"))
                        lParamEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        lParamFileName.Value = clsExtended.IsDBStrNull(.Rows(i).Item("FileName"))
                        lParamBatchName.Value = clsExtended.IsDBStrNull(.Rows(i).Item("BatchName"))

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, mstrCommandText, lParamGroupCode, lParamDefaultDirectory, lParamEntityCode, _
                                                                   lParamFileName, lParamBatchName) = 0 Then
                            gf_TBImportAssociateDefault = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_TBImportAssociateDefault = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
#End Region

#Region "M/I - Exchange Reserve/Share of Profit Setup"
    ''' <summary>
    ''' Loads Trx_MIExchangeReserve_ShareofProfit_Default and inserts each row through
    ''' Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert. It stops with False at the first
    ''' row whose call returns zero, or on any exception.
    ''' </summary>
    Private Function gf_MIExchangeReserveShareProfit(ByRef lDataset As DataSet) As Boolean
        Dim mstrCommandText As String
        Try
            gf_MIExchangeReserveShareProfit = True
            mstrCommandText = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert"
            With lDataset
                If .Tables.Count > 0 Then dtMIExchangeReserve_ShareProfit = .Tables.Item(.Tables.IndexOf("Trx_MIExchangeReserve_ShareofProfit_Default"))
            End With
            Dim lParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim lParamInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
            Dim lParamPercentage As New SqlParameter("@Percentage", SqlDbType.Decimal)
            Dim lParamFin_COA_Code_BS As New SqlParameter("@Fin_COA_Code_BS", SqlDbType.Int)
            Dim lParamFin_COA_Code_PL As New SqlParameter("@Fin_COA_Code_PL", SqlDbType.Int)
            Dim lParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lParamIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim lParamIsRestrict As New SqlParameter("@IsRestrict", SqlDbType.Bit)
            Dim lParamWType As New SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            Dim lParamTempCol1 As New SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            Dim lParamTempCol2 As New SqlParameter("@TempCol2", SqlDbType.NVarChar, 255)
            Dim lParamTempCol3 As New SqlParameter("@TempCol3", SqlDbType.NVarChar, 255)
            Dim lParamTempCol4 As New SqlParameter("@TempCol4", SqlDbType.NVarChar, 255)
            Dim lParamTempCol5 As New SqlParameter("@TempCol5", SqlDbType.NVarChar, 255)
            Dim lParamTempCol6 As New SqlParameter("@TempCol6", SqlDbType.NVarChar, 255)

            With dtMIExchangeReserve_ShareProfit
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        lParamGroupCode.Value = gCompanyCode
                        ' Both the entity and the investing company are entity codes, so each goes
                        ' through pf_EntityCodeTrans.
                        lParamEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i).Item("EntityCode")))
                        lParamInvestingCo.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i).Item("InvestingCo")))
                        ' Percentage is the only numeric value sent unmapped, as a Decimal
                        ' parameter.
                        lParamPercentage.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Percentage"))
                        ' The balance-sheet and profit-and-loss account columns are read as text
                        ' and turned into the Int account codes the procedure expects by pf_COA4.
                        lParamFin_COA_Code_BS.Value = pf_COA4(clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_Code_BS")))
                        lParamFin_COA_Code_PL.Value = pf_COA4(clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_Code_PL")))
                        lParamBatchName.Value = clsExtended.IsDBStrNull(.Rows(i).Item("BatchName"))
                        ' IsGroup and IsRestrict are passed as read, so DBNull values reach the
                        ' procedure as SQL NULL.
                        lParamIsGroup.Value = .Rows(i).Item("IsGroup")
                        lParamIsRestrict.Value = .Rows(i).Item("IsRestrict")
                        lParamWType.Value = clsExtended.IsDBStrNull(.Rows(i).Item("W_Type"))
                        ' The six TempCol columns are copied as text through IsDBStrNull with no
                        ' further conversion.
                        lParamTempCol1.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol1"))
                        lParamTempCol2.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol2"))
                        lParamTempCol3.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol3"))
                        lParamTempCol4.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol4"))
                        lParamTempCol5.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol5"))
                        lParamTempCol6.Value = clsExtended.IsDBStrNull(.Rows(i).Item("TempCol6"))
                        ' All sixteen parameters are sent on every call, in the order listed here.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, mstrCommandText, lParamGroupCode, lParamEntityCode, lParamInvestingCo, lParamPercentage, _
                                                                   lParamFin_COA_Code_BS, lParamFin_COA_Code_PL, lParamBatchName, lParamIsGroup, lParamIsRestrict, lParamWType, _
                                                                   lParamTempCol1, lParamTempCol2, lParamTempCol3, lParamTempCol4, lParamTempCol5, lParamTempCol6) = 0 Then
                            gf_MIExchangeReserveShareProfit = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_MIExchangeReserveShareProfit = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
#End Region

End Class
