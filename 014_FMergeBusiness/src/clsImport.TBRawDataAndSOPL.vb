' Copies imported trial-balance converter settings, trial-balance raw data and SOPL inventory
' adjustment setups from a passed DataSet into the database. Each loader first points class-level
' DataTable fields at named tables in the DataSet, then walks the rows and calls a stored
' procedure per row. The old code on each parent row is carried forward, and the new code the
' procedure returns in an output parameter is used to write that row's child rows. Raw TB data
' goes through scratch _Restore tables instead: they are created, bulk-filled, restored by one
' procedure and then dropped. The SOPL group detail step looks up new member codes that
' pf_SOPLInvtSetup stored on dtMSOPLInvtAdj, so that method has to run first.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Partial Public Class clsImport
    Inherits clsData

#Region "TB Convert Raw Data Batch"
    ''' <summary>
    ''' Inserts one converter main row per row of Trx_TBRawData_Converter_Main and, straight after
    ''' each insert, that row's detail rows. It returns True only if every insert succeeds. The
    ''' first failed insert stops the loop, and rows already written before it are left as they are.
    ''' </summary>
    Private Function gf_TBRawDataConvertBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim cmGroupCode As SqlParameter
        Dim cmBatchName As SqlParameter
        Dim cmImportDir As SqlParameter
        Dim cmExportDir As SqlParameter
        Dim cmSameImportDir As SqlParameter
        Dim cmStartRow As SqlParameter
        Dim cmAccountCode As SqlParameter
        Dim cmAccDefaultDescription As SqlParameter
        Dim cmDebit As SqlParameter
        Dim cmCredit As SqlParameter
        Dim cmPrefix As SqlParameter
        Dim cmFormName As SqlParameter
        Dim cmDoNotExport As SqlParameter
        Dim cmRemoveZeroAmount As SqlParameter
        Dim cmMinThreshold As SqlParameter
        Dim cmMaxThreshold As SqlParameter
        Dim cmUserFormatProfile As SqlParameter
        Dim cmFinTBRawDataConvertReturnCode As SqlParameter

        Dim sSQL As String
        ' Count is the row index into dtTrxTBRawDataConverterMain, shared by every parameter
        ' assignment in the loop.
        Dim Count As Integer

        Try
            gf_TBRawDataConvertBatchMain = True

            sSQL = "Finproc_Trx_TBRawData_Converter_MainInsert"

            With lDataset
                ' If the DataSet has no tables, both fields keep whatever they held before. If a
                ' named table is missing, IndexOf gives -1, the indexer throws, and the Catch
                ' makes the method return False.
                If .Tables.Count > 0 Then
                    dtTrxTBRawDataConverterMain = .Tables(.Tables.IndexOf("Trx_TBRawData_Converter_Main"))
                    dtTrxTBRawDataConverterDetail = .Tables(.Tables.IndexOf("Trx_TBRawData_Converter_Detail"))
                End If
            End With

            '#Step 1 : Update Trx_TBRawData_Converter_Code in Trx_TBRawData_Converter_Main by Collection
            cmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The parameters are built once and reused for every row, and only their Value changes
            ' per iteration. A parameter that is not assigned for a row would therefore carry the
            ' previous row's value.
            cmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            cmImportDir = New SqlParameter("@ImportDirectory", SqlDbType.NVarChar, 350)
            cmExportDir = New SqlParameter("@ExportDirectory", SqlDbType.NVarChar, 350)
            cmSameImportDir = New SqlParameter("@SameImportDir", SqlDbType.Bit)
            cmStartRow = New SqlParameter("@StartRow", SqlDbType.Int)

            cmAccountCode = New SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            cmAccDefaultDescription = New SqlParameter("@AccDefaultDescription", SqlDbType.NVarChar, 50)
            cmDebit = New SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            cmCredit = New SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            cmPrefix = New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            cmFormName = New SqlParameter("@formName", SqlDbType.NVarChar, 100)
            cmDoNotExport = New SqlParameter("@blnDoNotExport", SqlDbType.Bit)
            cmRemoveZeroAmount = New SqlParameter("@RemoveAccZeroAmt", SqlDbType.Bit)
            cmMinThreshold = New SqlParameter("@MinThres", SqlDbType.Decimal)
            cmMaxThreshold = New SqlParameter("@MaxThres", SqlDbType.Decimal)
            cmUserFormatProfile = New SqlParameter("@UserTBFormatProfile", SqlDbType.Bit)

            cmFinTBRawDataConvertReturnCode = New SqlParameter("@Fin_TBRawData_Converter_ReturnCode", SqlDbType.Int)

            With dtTrxTBRawDataConverterMain
                If .Rows.Count > 0 Then
                    For Count = 0 To .Rows.Count - 1
                        ' GroupCode comes from the current company (gCompanyCode), not from the
                        ' imported row, so every converter row is written under the company doing
                        ' the import.
                        cmGroupCode.Value = gCompanyCode
                        cmBatchName.Value = IsDBStrNull(.Rows(Count)("BatchName"))
                        cmImportDir.Value = IsDBStrNull(.Rows(Count)("ImportDirectory"))
                        cmExportDir.Value = IsDBStrNull(.Rows(Count)("ExportDirectory"))
                        ' SameImportDir, blnDoNotExport, RemoveAccZeroAmt and UserTBFormatProfile
                        ' are passed through without the IsDB*Null wrappers used for the other
                        ' columns, so the raw cell value is sent as is.
                        cmSameImportDir.Value = .Rows(Count)("SameImportDir")
                        cmStartRow.Value = IsDBNumberNull(.Rows(Count)("StartRow"))

                        cmAccountCode.Value = IsDBStrNull(.Rows(Count)("AccountCode"))

                        cmAccDefaultDescription.Value = IsDBStrNull(.Rows(Count)("AccDefaultDescription"))
                        cmDebit.Value = IsDBStrNull(.Rows(Count)("Debit"))
                        cmCredit.Value = IsDBStrNull(.Rows(Count)("Credit"))
                        cmPrefix.Value = IsDBStrNull(.Rows(Count)("Prefix"))
                        cmFormName.Value = IsDBStrNull(.Rows(Count)("formName"))
                        cmDoNotExport.Value = .Rows(Count)("blnDoNotExport")
                        cmRemoveZeroAmount.Value = .Rows(Count)("RemoveAccZeroAmt")
                        cmMinThreshold.Value = IsDBNumberNull(.Rows(Count)("MinThres"))
                        cmMaxThreshold.Value = IsDBNumberNull(.Rows(Count)("MaxThres"))
                        cmUserFormatProfile.Value = .Rows(Count)("UserTBFormatProfile")

                        ' The output direction is needed so that
                        ' cmFinTBRawDataConvertReturnCode.Value holds the new converter code after
                        ' the call. The detail step depends on that code.
                        cmFinTBRawDataConvertReturnCode.Direction = ParameterDirection.Output
                        ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure, and
                        ' any other value as success.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, cmGroupCode, cmBatchName, cmImportDir, cmExportDir, cmSameImportDir, cmStartRow, cmAccountCode, cmAccDefaultDescription, cmDebit, cmCredit, cmPrefix, cmFormName, cmDoNotExport, cmRemoveZeroAmount, cmMinThreshold, cmMaxThreshold, cmUserFormatProfile, cmFinTBRawDataConvertReturnCode) = 0 Then
                            gf_TBRawDataConvertBatchMain = False
                            Exit Function
                        Else
                            ' The detail rows are found with the row's old
                            ' Fin_TBRawData_Convert_Code but written under the new one. For
                            ' example, if old code 5 is inserted and the procedure returns 42,
                            ' every detail row tagged '5' is inserted with
                            ' @Fin_TBRawData_Convert_Code = 42.
                            If gf_TBRawDataConvertBatchDetail(IsDBStrNull(.Rows(Count)("Fin_TBRawData_Convert_Code")), cmFinTBRawDataConvertReturnCode.Value) = False Then
                                gf_TBRawDataConvertBatchMain = False
                                Exit Function
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_TBRawDataConvertBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' sFinTBRawDataConvertCode is the old code used to pick detail rows.
    ''' sFinTBRawDataConvertReturnCode is the new code the main insert produced. When no detail rows
    ''' match, nothing is inserted and the result is True.
    ''' </summary>
    Private Function gf_TBRawDataConvertBatchDetail(ByRef sFinTBRawDataConvertCode As String, ByRef sFinTBRawDataConvertReturnCode As String) As Boolean
        Dim cmFinTBRawDataConvertCode As SqlParameter
        Dim cmEntityCode As SqlParameter
        Dim cmFileName As SqlParameter
        Dim cmRoundingDiffCode As SqlParameter

        Dim aryCOASelection() As DataRow

        ' sSQL holds the detail insert procedure name, and Count indexes aryCOASelection.
        Dim sSQL As String
        Dim Count As Integer

        Try
            gf_TBRawDataConvertBatchDetail = True

            sSQL = "Finproc_Trx_TBRawData_Converter_DetailInsert"

            ' The four parameters are reused across the selected rows, with only their values
            ' reset each time.
            cmFinTBRawDataConvertCode = New SqlParameter("@Fin_TBRawData_Convert_Code", SqlDbType.Int)
            cmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            cmFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 350)
            cmRoundingDiffCode = New SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)

            ' The filter compares the code as quoted text, so it matches only detail rows whose
            ' Fin_TBRawData_Convert_Code equals the old main code.
            aryCOASelection = dtTrxTBRawDataConverterDetail.Select("Fin_TBRawData_Convert_Code = '" & sFinTBRawDataConvertCode & "'")
            If aryCOASelection.Length > 0 Then
                For Count = 0 To aryCOASelection.Length - 1
                    ' The same new main code is assigned on every pass, which ties all matched
                    ' detail rows to the one newly inserted converter.
                    cmFinTBRawDataConvertCode.Value = sFinTBRawDataConvertReturnCode
                    ' The row's entity code goes through pf_EntityCodeTrans before it is sent,
                    ' rather than being used raw.
                    cmEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(aryCOASelection(Count)("EntityCode")))
                    cmFileName.Value = IsDBStrNull(aryCOASelection(Count)("FileName"))
                    cmRoundingDiffCode.Value = IsDBStrNull(aryCOASelection(Count)("RoundingDiffCode"))
                    ' As in the main insert, a return of 0 means failure. It stops at the first
                    ' failed detail row and reports False to gf_TBRawDataConvertBatchMain, which
                    ' then stops as well.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, cmFinTBRawDataConvertCode, cmEntityCode, cmFileName, cmRoundingDiffCode) = 0 Then
                        gf_TBRawDataConvertBatchDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            gf_TBRawDataConvertBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region


    'Parameter:
    '1. ByRef lDataset - Dataset (Trx_TBRawData_Import)
    'Return Value:
    '1. True if success else False
    'Algorithm:
    '1. Once successfully call the restore, must have courresponding COA Control file
    Private Function gf_TBRawDataEntry(ByRef ldataset As DataSet) As Boolean

        ' dsDropTable receives the list of restore tables that currently exist. It is reloaded
        ' before each drop.
        Dim dsDropTable As DataSet
        ' Lists every restore table this method creates. The same query is run before the build,
        ' after the restore, and on error, so that whichever of these tables exist can be passed
        ' to gf_DropData.
        Dim sImportSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK)" & _
        " WHERE Name IN ('Trx_TBRawData_Import_Main_Restore', 'Trx_TBRawData_Import_TB_Restore', " & _
        "               'Trx_TBRawData_Import_MissCOA_Restore', 'Trx_TBRawData_Import_EquityTB_Restore', " & _
        "               'Trx_TBRawData_Import_Equity_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore', " & _
        "               'M_COA_LevelFour_Restore', 'M_Industries_Restore')"
        ' sSQL is reused for each CREATE TABLE statement and for the drop query.
        Dim sSQL As String
        Dim cmGroupCode As SqlParameter
        Dim sProcSQL As String
        Dim tableName As String

        Try
            ' Defaults to True. Every failure path below overwrites it with False before leaving.
            gf_TBRawDataEntry = True
            sProcSQL = "Finproc_Trx_TBRawData_Import_RestoreInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    ' These five import tables come from ldataset. The four master tables
                    ' bulk-copied later (dtEntity, dtPeriod, dtCOALevelFour, dtIndustries) are not
                    ' loaded here; they carry whatever the class holds when this runs.
                    dtTrxTBRawDataImportMain = .Tables(.Tables.IndexOf("Trx_TBRawData_Import_Main"))
                    dtTrxTBRawDataImportTB = .Tables(.Tables.IndexOf("Trx_TBRawData_Import_TB"))
                    dtTrxTBRawDataImportMissCOA = .Tables(.Tables.IndexOf("Trx_TBRawData_Import_MissCOA"))
                    dtTrxTBRawDataImportEquityTB = .Tables(.Tables.IndexOf("Trx_TBRawData_Import_EquityTB"))
                    dtTrxTBRawDataImportEquity = .Tables(.Tables.IndexOf("Trx_TBRawData_Import_Equity"))
                End If
            End With

            '#Step 1 : Insert Trx_TBRawData_Import_Main_Restore
            'must make sure all data types are same to original data types
            tableName = "Trx_TBRawData_Import_Main_Restore"

            'Drop the table if exists. It is happened when import is successful
            'but migration is fail
            sSQL = sImportSQL
            ' Clearing existing restore tables first matters because the CREATE TABLE statements
            ' below have no existence check. A table left behind by an earlier run would otherwise
            ' collide with them.
            dsDropTable = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsDropTable)

            'create table if not exists
            sSQL = "CREATE TABLE Trx_TBRawData_Import_Main_Restore(Fin_TBRawData_Import_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, ImportVersion Fin_Code_Int NULL, blnMissingCOAMap bit NULL, blnAddCOAMap bit NULL, blnEquityMov bit NULL, TBType Fin_Code_NvarChar NULL, Remarks NVARCHAR(500) NULL)"
            ' The column list uses the database's own Fin_* types so the restore table matches the
            ' shape of the data being copied in.
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtTrxTBRawDataImportMain) = False Then
                ' Early exits between here and step 7 return without dropping the restore tables
                ' already created. The drop at the start of the next call is what removes them.
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 2 : Insert Trx_TBRawData_Import_TB_Restore
            tableName = "Trx_TBRawData_Import_TB_Restore"
            'create table if not exists
            sSQL = "CREATE TABLE Trx_TBRawData_Import_TB_Restore(Fin_TBRawData_Import_Code Fin_Code_Int NULL, AccSource Fin_Description NULL, AccSourceSaveDesc Fin_Description NULL, Debit Fin_Value NULL, Credit Fin_Value NULL, Fin_Save_COA_Code Fin_Code_Int NULL)"
            ' Each restore table is created and then filled straight away, so a bulk-copy failure
            ' leaves the later tables uncreated.
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtTrxTBRawDataImportTB) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 3 : Insert Trx_TBRawData_Import_MissCOA_Restore
            tableName = "Trx_TBRawData_Import_MissCOA_Restore"
            'create table if not exists
            sSQL = "CREATE TABLE Trx_TBRawData_Import_MissCOA_Restore(Fin_TBRawData_Import_Code Fin_Code_Int NULL, AccSource Fin_Description NULL, AccSourceSaveDesc Fin_Description NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, Fin_Customer_Location Fin_Code_Int NULL, Fin_Customer_Assets Fin_Code_Int NULL)"
            ' MissCOA rows carry the COA, industry, location and asset codes used for account
            ' mappings not found in the source.
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtTrxTBRawDataImportMissCOA) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 4 : Insert Trx_TBRawData_Import_EquityTB_Restore
            tableName = "Trx_TBRawData_Import_EquityTB_Restore"
            'create table if not exists
            sSQL = "CREATE TABLE Trx_TBRawData_Import_EquityTB_Restore(Fin_TBRawData_Import_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL)"
            ' The EquityTB restore table holds only forex debit and credit per COA code. The
            ' Equity table in step 5 adds the rate and the local debit and credit.
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtTrxTBRawDataImportEquityTB) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 5 : Insert Trx_TBRawData_Import_Equity_Restore
            tableName = "Trx_TBRawData_Import_Equity_Restore"
            'create table if not exists
            sSQL = "CREATE TABLE Trx_TBRawData_Import_Equity_Restore(Fin_TBRawData_Import_Code Fin_Code_Int NULL, Fin_COA_Code Fin_Code_Int NULL, Forex_Debit Fin_Value NULL, Forex_Credit Fin_Value NULL, Forex_Rate Fin_Currency NULL, Debit Fin_Value NULL, Credit Fin_Value NULL)"
            ' Same pattern as the earlier steps: create the table, then bulk copy from the
            ' matching DataTable.
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtTrxTBRawDataImportEquity) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 6a : Insert M_Entity_Main_Restore
            tableName = "M_Entity_Main"
            ' For the master tables, gf_CreateCommonTblStr is given the master table name together
            ' with sSQL, and sSQL is then executed. The bulk copy below targets the same name with
            ' _Restore appended.
            gf_CreateCommonTblStr(tableName, sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)

            'Create Table and Import data
            tableName = "M_Entity_Main_Restore"
            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtEntity) = False Then
                ' dtEntity is copied from the class field, not from ldataset.
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 6b : Insert M_Period_Restore
            tableName = "M_Period"
            ' Same create-then-copy sequence for the period master, using dtPeriod.
            gf_CreateCommonTblStr(tableName, sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)

            'Create Table and Import data
            tableName = "M_Period_Restore"
            'insert raw data to restore table
            If gf_BulkCopy(tableName, dtPeriod) = False Then
                ' Any failure in steps 6a to 6d leaves the earlier restore tables in place until
                ' the next call clears them.
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 6c : Insert M_COA_LevelFour_Restore
            tableName = "M_COA_LevelFour"
            ' Same create-then-copy sequence for the level-four COA master, using dtCOALevelFour.
            gf_CreateCommonTblStr(tableName, sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)

            'Create Table and Import data
            tableName = "M_COA_LevelFour_Restore"
            ' No separate comment line precedes this bulk copy, but it follows the same rule:
            ' False aborts the whole entry.
            If gf_BulkCopy(tableName, dtCOALevelFour) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            '#Step 6d : Insert M_Industries_Restore
            tableName = "M_Industries"
            ' Same create-then-copy sequence for the industries master, using dtIndustries.
            gf_CreateCommonTblStr(tableName, sSQL)
            clsConnection.gf_ExecuteDataset(sSQL)

            'Create Table and Import data
            tableName = "M_Industries_Restore"
            ' Last bulk copy. After it, every restore table listed in sImportSQL exists.
            If gf_BulkCopy(tableName, dtIndustries) = False Then
                gf_TBRawDataEntry = False
                Exit Function
            End If

            'Step 7 : Restore the data, then drop the restore tables
            cmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The restore procedure takes only the company code. It reads everything else from the
            ' restore tables just filled.
            cmGroupCode.Value = gCompanyCode
            ' With no main rows, the restore procedure is skipped entirely. The tables are still
            ' dropped below and the result stays True.
            If dtTrxTBRawDataImportMain.Rows.Count > 0 Then
                ' A return of 0 from the restore procedure counts as failure. The restore tables
                ' are dropped before returning False, so no scratch tables survive this path.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcSQL, cmGroupCode) = 0 Then
                    'Drop all the table
                    sSQL = sImportSQL
                    dsDropTable = clsConnection.gf_ExecuteDataset(sSQL)
                    gf_DropData(dsDropTable)
                    gf_TBRawDataEntry = False
                    Exit Function
                End If
            End If

            'Drop all the table
            sSQL = sImportSQL
            ' The restore tables are scratch space for a single call, so they are dropped on
            ' success too.
            dsDropTable = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsDropTable)

        Catch ex As Exception
            ' The error is reported first, then the same drop sequence runs so a failed import
            ' does not leave restore tables behind.
            gclsError.gf_ErrorHandler(ex, False)

            'Drop all the table
            sSQL = sImportSQL
            dsDropTable = clsConnection.gf_ExecuteDataset(sSQL)
            gf_DropData(dsDropTable)

            ' Set last, after the cleanup, so False is returned even though the Catch did extra
            ' work.
            gf_TBRawDataEntry = False
        End Try
    End Function

#Region "SOPL Inventory Module"
    ''' <summary>
    ''' Inserts each M_SOPLInvtAdj row under the current company and login, then stores the returned
    ''' new code on the row in Fin_New_SOPLInvtAdj_Code. ldataset is passed ByVal, but DataSet is a
    ''' reference type, so the added column is visible through both ldataset and dtMSOPLInvtAdj.
    ''' </summary>
    Private Function pf_SOPLInvtSetup(ByVal ldataset As DataSet) As Boolean
        Dim cmFinSOPLInvtSetupCode As SqlParameter
        Dim cmGroupCode As SqlParameter
        Dim cmCode As SqlParameter
        Dim cmDescription As SqlParameter
        Dim cmOpeningCOA As SqlParameter
        Dim cmClosingCOA As SqlParameter
        Dim cmLoginID As SqlParameter
        Dim cmReturnCode As SqlParameter
        Dim sSQL As String
        ' Count indexes the rows of dtMSOPLInvtAdj.
        Dim Count As Integer

        Try
            pf_SOPLInvtSetup = True
            ' sSQL is the insert procedure for the setup table, and its output parameter is
            ' @Fin_SOPLInvtAdj_ReturnCode.
            sSQL = "Finproc_M_SOPLInvtAdjInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtMSOPLInvtAdj = .Tables(.Tables.IndexOf("M_SOPLInvtAdj"))
                End If
            End With

            ' The parameters are created once and reused for every row.
            cmFinSOPLInvtSetupCode = New SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            cmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            cmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            cmOpeningCOA = New SqlParameter("@Fin_OpenInv_COA_Code", SqlDbType.Int)
            cmClosingCOA = New SqlParameter("@Fin_CloseInv_COA_Code", SqlDbType.Int)
            cmLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            cmReturnCode = New SqlParameter("@Fin_SOPLInvtAdj_ReturnCode", SqlDbType.Int)

            With dtMSOPLInvtAdj
                ' Adding the column fails if it already exists, for example when the same table is
                ' processed twice. The exception then lands in the Catch and the method returns
                ' False.
                .Columns.Add("Fin_New_SOPLInvtAdj_Code", GetType(System.String))
                If .Rows.Count > 0 Then
                    For Count = 0 To .Rows.Count - 1
                        ' @Fin_SOPLInvtAdj_Code is sent as 0 for every row. The imported row's own
                        ' code is never passed to the procedure.
                        cmFinSOPLInvtSetupCode.Value = 0
                        cmGroupCode.Value = gCompanyCode

                        cmCode.Value = IsDBStrNull(.Rows(Count)("Code"))
                        cmDescription.Value = IsDBStrNull(.Rows(Count)("Description"))

                        ' Opening and closing COA codes from the import are passed through pf_COA4
                        ' instead of being sent as they are.
                        cmOpeningCOA.Value = pf_COA4(IsDBNumberNothing(.Rows(Count)("Fin_OpenInv_COA_Code")))
                        cmClosingCOA.Value = pf_COA4(IsDBNumberNothing(.Rows(Count)("Fin_CloseInv_COA_Code")))

                        ' LoginID is the current user (gLoginId), the same for every row.
                        cmLoginID.Value = gLoginId

                        cmReturnCode.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, cmFinSOPLInvtSetupCode, cmGroupCode, cmCode, cmDescription, cmOpeningCOA, cmClosingCOA, cmLoginID, cmReturnCode) = 0 Then
                            pf_SOPLInvtSetup = False
                            Exit Function
                        Else
                            ' Records old-to-new: a row whose Fin_SOPLInvtAdj_Code is 7 and whose
                            ' insert returns 31 gets Fin_New_SOPLInvtAdj_Code "31".
                            ' pf_SOPLInvtSetupCode later reads this value.
                            .Rows(Count)("Fin_New_SOPLInvtAdj_Code") = cmReturnCode.Value
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SOPLInvtSetup = False
            ' These SOPL methods pass True as the second argument to gf_ErrorHandler, whereas the
            ' TB methods above pass False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each SOPL adjustment group under the current company and records its new code in
    ''' Fin_New_SOPLInvtAdjGrp_Code. Right after each group insert, it inserts that group's member
    ''' rows. Group members are remapped through dtMSOPLInvtAdj, so pf_SOPLInvtSetup has to have run
    ''' on the same import first.
    ''' </summary>
    Private Function gf_SOPLInvtSetupGroupMain(ByRef lDataSet As DataSet) As Boolean
        Dim cmGroupCode As SqlParameter
        Dim cmCode As SqlParameter
        Dim cmDescription As SqlParameter
        Dim cmReturnCode As SqlParameter
        Dim sSQL As String
        ' Count indexes dtMSOPLInvtAdjGrpMain.
        Dim Count As Integer

        Try
            gf_SOPLInvtSetupGroupMain = True

            ' The group main insert sends only the company, code and description, and takes back
            ' the new group code.
            sSQL = "Finproc_M_SOPLInvtAdj_Grp_MainInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    dtMSOPLInvtAdjGrpMain = .Tables(.Tables.IndexOf("M_SOPLInvtAdj_Grp_Main"))
                    dtMSOPLInvtAdjGrpDetail = .Tables(.Tables.IndexOf("M_SOPLInvtAdj_Grp_Detail"))
                End If
            End With

            ' The parameters are reused across group rows.
            cmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            cmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            cmReturnCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_ReturnCode", SqlDbType.Int)

            'Main table
            With dtMSOPLInvtAdjGrpMain
                ' As with the setup table, a second run against the same DataTable fails here
                ' because the column already exists.
                .Columns.Add("Fin_New_SOPLInvtAdjGrp_Code", GetType(System.String))
                If .Rows.Count > 0 Then
                    For Count = 0 To .Rows.Count - 1
                        cmGroupCode.Value = gCompanyCode
                        cmCode.Value = IsDBStrNull(.Rows(Count)("Code"))
                        cmDescription.Value = IsDBStrNull(.Rows(Count)("Description"))

                        ' Needed so cmReturnCode.Value holds the new group code read just below.
                        cmReturnCode.Direction = ParameterDirection.Output
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, cmGroupCode, cmCode, cmDescription, cmReturnCode) = 0 Then
                            gf_SOPLInvtSetupGroupMain = False
                            Exit Function
                        Else
                            ' The new group code is stored on the row before the detail call. A
                            ' detail failure therefore still leaves this value recorded.
                            .Rows(Count)("Fin_New_SOPLInvtAdjGrp_Code") = cmReturnCode.Value
                            ' The old group code selects the detail rows, and the new one is
                            ' written with them.
                            If gf_SOPLInvtSetupGroupDeail(IsDBStrNull(.Rows(Count)("Fin_SOPLInvtAdjGrp_Code")), cmReturnCode.Value) = False Then
                                gf_SOPLInvtSetupGroupMain = False
                                Exit Function
                            End If
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            gf_SOPLInvtSetupGroupMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Selects the detail rows of one group by its old code and inserts each under the new group
    ''' code. The member setup code is remapped from old to new through pf_SOPLInvtSetupCode.
    ''' </summary>
    Private Function gf_SOPLInvtSetupGroupDeail(ByRef sFin_SOPLInvtAdjGrp_Code As String, ByRef sFin_New_SOPLInvtAdjGrp_Code As String) As Boolean
        Dim cmFinSOPLInvtSetupGroupCode As SqlParameter
        Dim cmFinSOPLInvtSetupCode As SqlParameter

        Dim sSQL As String
        Dim DataRows() As DataRow
        Dim Count As Integer

        Try
            gf_SOPLInvtSetupGroupDeail = True

            sSQL = "Finproc_M_SOPLInvtAdj_Grp_DetailInsert"

            'COA Selection Detail
            cmFinSOPLInvtSetupGroupCode = New SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
            cmFinSOPLInvtSetupCode = New SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            ' The text comparison matches only rows tagged with the old group code. When none
            ' match, the result is True with no inserts.
            DataRows = dtMSOPLInvtAdjGrpDetail.Select("Fin_SOPLInvtAdjGrp_Code = '" & sFin_SOPLInvtAdjGrp_Code & "'")
            If DataRows.Length > 0 Then
                For Count = 0 To DataRows.Length - 1
                    ' The same new group code is assigned on every pass.
                    cmFinSOPLInvtSetupGroupCode.Value = sFin_New_SOPLInvtAdjGrp_Code
                    ' If a member's setup code has no recorded new code, the lookup returns 0, and
                    ' 0 is sent as @Fin_SOPLInvtAdj_Code.
                    cmFinSOPLInvtSetupCode.Value = pf_SOPLInvtSetupCode(IsDBNumberNull(DataRows(Count)("Fin_SOPLInvtAdj_Code")))
                    ' A return of 0 counts as failure and stops at the first failed member row.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, cmFinSOPLInvtSetupGroupCode, cmFinSOPLInvtSetupCode) = 0 Then
                        gf_SOPLInvtSetupGroupDeail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            gf_SOPLInvtSetupGroupDeail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Maps an old SOPL setup code to the new code recorded by pf_SOPLInvtSetup. It returns 0 when
    ''' the table has no rows, when no row matches, when the recorded value is 0 or empty per
    ''' IsDBNumberNothing, or when an exception occurs.
    ''' </summary>
    Private Function pf_SOPLInvtSetupCode(ByRef sFin_SOPLInvtAdj_Code As String) As Integer
        Dim DataRows() As DataRow

        Try
            ' Starts at 0 so the empty-table branch, which assigns nothing, still yields 0.
            pf_SOPLInvtSetupCode = 0
            With dtMSOPLInvtAdj
                If .Rows.Count > 0 Then
                    ' Only the first matching row is used, so a duplicated old code resolves to
                    ' the first occurrence.
                    DataRows = .Select("Fin_SOPLInvtAdj_Code = '" & sFin_SOPLInvtAdj_Code & "'")
                    If DataRows.Length > 0 Then
                        ' The recorded new code is stored as text. For example, "31" passes this
                        ' check and is returned as 31 on the next branch.
                        If IsDBNumberNothing(DataRows(0)("Fin_New_SOPLInvtAdj_Code")) = 0 Then
                            pf_SOPLInvtSetupCode = 0
                        Else
                            pf_SOPLInvtSetupCode = DataRows(0)("Fin_New_SOPLInvtAdj_Code")
                        End If
                    Else
                        pf_SOPLInvtSetupCode = 0
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Set after the error is reported, so callers receive 0 instead of an exception.
            pf_SOPLInvtSetupCode = 0
        End Try
    End Function

#End Region

End Class
