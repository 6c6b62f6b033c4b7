' Copies segment trial-balance, effective chart-of-accounts and SOCIE batch data from an imported
' DataSet into the current database, for the company in gCompanyCode. The three table-level
' imports follow one sequence. They first clear leftover _Restore tables. They then create fresh
' restore tables and bulk-copy in the imported rows plus the shared entity, period and industry
' lookups. Next they call a RestoreInsert stored procedure with @GroupCode, and finally clear the
' restore tables again after success, procedure failure or exception. The batch imports insert row
' by row instead: each main row's insert returns a new code through an output parameter, and its
' detail rows, found by the old code, are inserted under that new code. Source codes are mapped to
' current ones through pf_EntityCodeTrans and pf_SOCIETempCode before they are sent.
Imports System.Data.SqlClient
Imports FinControl

Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


Partial Public Class clsImport
    Inherits clsData


    ''' <summary>
    ''' Inserts the associate TB batch detail rows of a source batch under the batch code just
    ''' created in the current database. sFinAssoTBDataCode is the source code used to find rows in
    ''' dtTrxAssociateTBDataBatchDetail, and sFinAssoTBDataReturnCode is the new code written to
    ''' every inserted row. Returns True when nothing matches, and False at the first insert the
    ''' helper reports as 0 or on any exception.
    ''' </summary>
    Private Function gf_AssoTBDataBatchDetail(ByRef sFinAssoTBDataCode As String, ByRef sFinAssoTBDataReturnCode As String) As Boolean

        Dim Rows() As DataRow
        Dim spFinAssoTBDataCode As SqlParameter
        Dim spEntityCode As SqlParameter
        Dim spFileName As SqlParameter
        Dim sSPName As String

        Try
            gf_AssoTBDataBatchDetail = True

            sSPName = "Finproc_Trx_Associate_TBData_Batch_DetailInsert"

            ' The three parameter objects are created once and their values are overwritten on
            ' each loop pass, so every call sends the current row's values.
            spFinAssoTBDataCode = New SqlParameter("@Fin_Associate_TBData_Code", SqlDbType.Int)
            spEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The filter compares the code column with the source code as text, e.g. a source code
            ' of 7 selects the rows whose Fin_Associate_TBData_Code is '7'.
            Rows = dtTrxAssociateTBDataBatchDetail.Select("Fin_Associate_TBData_Code = '" & sFinAssoTBDataCode & "'")
            If Rows.Length > 0 Then
                For intCount As Integer = 0 To Rows.Length - 1
                    spFinAssoTBDataCode.Value = sFinAssoTBDataReturnCode
                    ' The entity code stored in the source data is passed through
                    ' pf_EntityCodeTrans so the current database's entity code is inserted.
                    spEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(Rows(intCount).Item("EntityCode")))
                    spFileName.Value = clsExtended.IsDBStrNull(Rows(intCount).Item("FileName"))


                    ' A return of 0 from the helper is treated as failure; rows inserted on
                    ' earlier passes remain and the remaining rows are skipped.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, New SqlParameter() {spFinAssoTBDataCode, spEntityCode, spFileName}) = 0 Then
                        gf_AssoTBDataBatchDetail = False
                        Exit Function
                    End If
                Next intCount
            End If

        Catch ex As Exception
            gf_AssoTBDataBatchDetail = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Restores pre-acquisition group segment TB rows by staging them, together with the entity,
    ''' period, industry and investing-company lookups, in _Restore tables and then calling
    ''' Finproc_Trx_PreAcq_TBImport_GroupSegment_RestoreInsert for gCompanyCode. Returns False if a
    ''' bulk copy fails, the procedure returns 0, or anything throws.
    ''' </summary>
    Private Function gf_ImportPreAcqTBGroupSegment(ByRef lDataset As DataSet) As Boolean

        Dim newDs As New DataSet
        ' DrpTable names every restore table this method creates. Running it returns the ones
        ' currently present, and that result is handed to gf_DropData before creation and again at
        ' every exit after the procedure step, so tables left by an earlier run do not block the
        ' CREATE statements.
        Dim DrpTable As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_PreAcq_TBImport_GroupSegment_Restore', 'M_Entity_Main_Restore'," & _
                                "                'M_Period_Restore', 'M_Industries_Restore', 'Trx_Investing_Company_Restore')"
        Dim strSQL As String
        Dim spGroupCode As SqlParameter
        Dim sSPName As String

        Try
            gf_ImportPreAcqTBGroupSegment = True

            sSPName = "Finproc_Trx_PreAcq_TBImport_GroupSegment_RestoreInsert"

            '---------------------- Associate TB Data-------------------------------------------
            If lDataset.Tables.Count > 0 Then
                ' IndexOf gives -1 for a missing table, and the DataTableCollection indexer then
                ' throws, which sends control to the Catch. If the DataSet has no tables at all,
                ' the field keeps whatever it held before.
                dtTrxPreAcqTBImportGroupSegment = lDataset.Tables(lDataset.Tables.IndexOf("Trx_PreAcq_TBImport_GroupSegment"))
            End If

            newDs = clsConnection.gf_ExecuteDataset(DrpTable)
            gf_DropData(newDs)

            '-------------------------Create Temp Table---------------------------------------------
            strSQL = "CREATE TABLE Trx_PreAcq_TBImport_GroupSegment_Restore(" & _
                        "Fin_PreAcq_TBImport_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "PreAcqType Fin_Code_NvarChar NULL, " & _
                        "AccSource Fin_Description NULL, " & _
                        "Debit Fin_Value NULL, " & _
                        "Credit Fin_Value NULL, " & _
                        "EntityHistoryCode Fin_Code_Int NULL, " & _
                        "Forex_ImportRate Fin_Currency NULL, " & _
                        "Forex_ImportDebit Fin_Value NULL, " & _
                        "Forex_ImportCredit Fin_Value NULL, " & _
                        "SegmentType Fin_Code_NvarChar NULL, " & _
                        "Fin_SegmentCode Fin_Code_Int NULL)"
            ' Runs the CREATE TABLE built above. Its columns use the database's own user-defined
            ' types such as Fin_Code_Int and Fin_Value, so those types have to exist in the target
            ' database, and every column accepts NULL.
            clsConnection.gf_ExecuteDataset(strSQL)

            '-------------------------Copy Datatable Data to the Temp Table---------------------------------------------
            If gf_BulkCopy("Trx_PreAcq_TBImport_GroupSegment_Restore", dtTrxPreAcqTBImportGroupSegment) = False Then
                ' On a failed bulk copy the method returns at once without dropping anything; the
                ' restore tables stay until the next call's opening drop.
                gf_ImportPreAcqTBGroupSegment = False
                Exit Function
            End If

            '---------------------- Entity -------------------------------------------
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            ' strSQL, as set by gf_CreateCommonTblStr for M_Entity_Main, is executed before
            ' dtEntity is bulk-copied into M_Entity_Main_Restore, so that table has to exist by
            ' the time of the copy; the period, industry and investing-company blocks repeat this
            ' pattern.
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_ImportPreAcqTBGroupSegment = False
                Exit Function
            End If

            '---------------------- Period -------------------------------------------
            gf_CreateCommonTblStr("M_Period", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_ImportPreAcqTBGroupSegment = False
                Exit Function
            End If

            '---------------------- Industries -------------------------------------------
            gf_CreateCommonTblStr("M_Industries", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then
                gf_ImportPreAcqTBGroupSegment = False
                Exit Function
            End If

            '---------------------- Entity Invest -------------------------------------------
            gf_CreateCommonTblStr("Trx_Investing_Company", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            ' Among the three table imports, only this one stages the investing-company table, and
            ' its name is in this method's DrpTable list so it is cleared as well.
            If gf_BulkCopy("Trx_Investing_Company_Restore", dtEntityInvest) = False Then
                gf_ImportPreAcqTBGroupSegment = False
                Exit Function
            End If

            ' The procedure receives only @GroupCode, set to gCompanyCode, and is called only
            ' after every restore table has been created and filled.
            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spGroupCode.Value = gCompanyCode

            ' With no imported rows the procedure is skipped, although the lookup tables were
            ' still created and filled; the method then drops them and returns True.
            If dtTrxPreAcqTBImportGroupSegment.Rows.Count > 0 Then
                ' A 0 result counts as failure, so the restore tables are dropped before returning
                ' False.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, New SqlParameter() {spGroupCode}) = 0 Then
                    strSQL = DrpTable
                    newDs = clsConnection.gf_ExecuteDataset(strSQL)
                    gf_DropData(newDs)
                    gf_ImportPreAcqTBGroupSegment = False
                    Exit Function
                End If
            End If

            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)

        Catch ex As Exception
            ' The Catch repeats the drop before reporting; it passes True as the second argument
            ' to gf_ErrorHandler, whereas the batch methods pass only the exception.
            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)
            gf_ImportPreAcqTBGroupSegment = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same drop, create, bulk copy, procedure and drop sequence as gf_ImportPreAcqTBGroupSegment,
    ''' applied to the YTD segment TB table. It does not stage the investing-company table, so its
    ''' DrpTable names four tables.
    ''' </summary>
    Private Function gf_ImportTBImportGroupSegmentYTD(ByRef lDataset As DataSet) As Boolean

        Dim newDs As New DataSet
        Dim DrpTable As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_TBImport_GroupSegmentYTD_Restore', 'M_Entity_Main_Restore'," & _
                                    "                'M_Period_Restore', 'M_Industries_Restore')", strSQL As String
        Dim spGroupCode As SqlParameter
        Dim sSPName As String

        Try
            gf_ImportTBImportGroupSegmentYTD = True

            sSPName = "Finproc_Trx_TBImport_GroupSegmentYTD_RestoreInsert"

            '---------------------- Associate TB Data-------------------------------------------
            If lDataset.Tables.Count > 0 Then
                ' A missing Trx_TBImport_GroupSegmentYTD table makes the indexer throw at index
                ' -1, which ends in the Catch with the restore tables dropped.
                dtTrxTBImportGroupSegmentYTD = lDataset.Tables(lDataset.Tables.IndexOf("Trx_TBImport_GroupSegmentYTD"))
            End If

            newDs = clsConnection.gf_ExecuteDataset(DrpTable)
            gf_DropData(newDs)

            '-------------------------Create Temp Table---------------------------------------------
            strSQL = "CREATE TABLE Trx_TBImport_GroupSegmentYTD_Restore(" & _
                        "Fin_TBImport_Trx_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "AccSource Fin_Description NULL, " & _
                        "Debit Fin_Value NULL, " & _
                        "Credit Fin_Value NULL, " & _
                        "SegmentType Fin_Code_NvarChar NULL, " & _
                        "Fin_SegmentCode Fin_Code_Int NULL)"
            ' The YTD restore table has no pre-acquisition type, entity history or forex columns,
            ' only codes, account source, debit, credit and segment fields.
            clsConnection.gf_ExecuteDataset(strSQL)

            '-------------------------Copy Datatable Data to the Temp Table---------------------------------------------
            If gf_BulkCopy("Trx_TBImport_GroupSegmentYTD_Restore", dtTrxTBImportGroupSegmentYTD) = False Then
                ' Returning here skips the drop; the next run's opening query clears what was
                ' left.
                gf_ImportTBImportGroupSegmentYTD = False
                Exit Function
            End If

            '---------------------- Entity -------------------------------------------
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_ImportTBImportGroupSegmentYTD = False
                Exit Function
            End If

            '---------------------- Period -------------------------------------------
            gf_CreateCommonTblStr("M_Period", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_ImportTBImportGroupSegmentYTD = False
                Exit Function
            End If

            '---------------------- Industries -------------------------------------------
            gf_CreateCommonTblStr("M_Industries", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then
                gf_ImportTBImportGroupSegmentYTD = False
                Exit Function
            End If

            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spGroupCode.Value = gCompanyCode

            ' An empty YTD table skips the procedure, but the staged lookups are still dropped
            ' below and the result stays True.
            If dtTrxTBImportGroupSegmentYTD.Rows.Count > 0 Then
                ' A 0 from the procedure drops the restore tables and reports failure.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, New SqlParameter() {spGroupCode}) = 0 Then
                    strSQL = DrpTable
                    newDs = clsConnection.gf_ExecuteDataset(strSQL)
                    gf_DropData(newDs)
                    gf_ImportTBImportGroupSegmentYTD = False
                    Exit Function
                End If
            End If

            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)

        Catch ex As Exception
            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)
            gf_ImportTBImportGroupSegmentYTD = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function pf_EffectiveCOA(ByRef lDataset As DataSet) As Boolean

        Dim newDs As New DataSet
        ' The nine names here match the nine restore tables created below, so the closing drop
        ' covers all of them.
        Dim DrpTable As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_EffectiveCOA_Main_Restore', 'Trx_EffectiveCOA_Map_Restore'," & _
                                                                        "                'Trx_EffectiveCOA_Map_Industries_Restore', 'Trx_EffectiveCOA_Map_Country_Location_Restore'," & _
                                                                        "                'Trx_EffectiveCOA_Map_Country_Assets_Restore', 'M_COA_LevelFour_Restore'," & _
                                                                        "                'M_Industries_Restore', 'M_Entity_Main_Restore', 'M_Period_Restore')"
        Dim strSQL As String
        Dim spGroupCode As SqlParameter
        Dim sSPName As String

        Try
            pf_EffectiveCOA = True

            sSPName = "Finproc_Trx_EffectiveCOA_RestoreInsert"

            '---------------------- Effective COA -------------------------------------------
            With lDataset
                ' All five tables are read together; if any one is missing, its indexer throws and
                ' the whole import fails through the Catch.
                If .Tables.Count > 0 Then
                    dtTrxEffectiveCOAMain = .Tables(.Tables.IndexOf("Trx_EffectiveCOA_Main"))
                    dtTrxEffectiveCOAMap = .Tables(.Tables.IndexOf("Trx_EffectiveCOA_Map"))
                    dtTrxEffectiveCOAMapIndustries = .Tables(.Tables.IndexOf("Trx_EffectiveCOA_Map_Industries"))
                    dtTrxEffectiveCOAMapCountryLocation = .Tables(.Tables.IndexOf("Trx_EffectiveCOA_Map_Country_Location"))
                    dtTrxEffectiveCOAMapCountryAssets = .Tables(.Tables.IndexOf("Trx_EffectiveCOA_Map_Country_Assets"))
                End If
            End With

            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)

            '-------------------------Create Temp Table---------------------------------------------
            strSQL = "CREATE TABLE Trx_EffectiveCOA_Main_Restore(Fin_EffectiveCOA_Code Fin_Code_Int NULL, " & _
                     "GroupCode Fin_Code_Int NULL, " & _
                     "EntityCode Fin_Code_Int NULL, " & _
                     "Fin_Period_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)

            '-------------------------Copy Datatable Data to the Temp Table---------------------------------------------
            If gf_BulkCopy("Trx_EffectiveCOA_Main_Restore", dtTrxEffectiveCOAMain) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            ' The map table is created only after the main table's copy succeeded; each bulk copy
            ' that fails ends the method, so later tables are never built on that run.
            strSQL = "CREATE TABLE Trx_EffectiveCOA_Map_Restore(Fin_EffectiveCOA_Code Fin_Code_Int NULL, " & _
                                                       "Fin_EffectiveCOA_MapCode Fin_Code_Int NULL, " & _
                                                       "AccSource Fin_Description NULL, " & _
                                                       "Description Fin_Description NULL, " & _
                                                       "Fin_COA_Code Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)

            If gf_BulkCopy("Trx_EffectiveCOA_Map_Restore", dtTrxEffectiveCOAMap) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            ' The industries, country-location and country-assets child tables each have just two
            ' columns, Fin_EffectiveCOA_MapCode and one code.
            strSQL = "CREATE TABLE Trx_EffectiveCOA_Map_Industries_Restore(Fin_EffectiveCOA_MapCode Fin_Code_Int NULL, " & _
                                                                 "Fin_IndustriesCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)

            If gf_BulkCopy("Trx_EffectiveCOA_Map_Industries_Restore", dtTrxEffectiveCOAMapIndustries) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            strSQL = "CREATE TABLE Trx_EffectiveCOA_Map_Country_Location_Restore(Fin_EffectiveCOA_MapCode Fin_Code_Int NULL, " & _
                                                                                "Fin_CountryCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)

            If gf_BulkCopy("Trx_EffectiveCOA_Map_Country_Location_Restore", dtTrxEffectiveCOAMapCountryLocation) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            strSQL = "CREATE TABLE Trx_EffectiveCOA_Map_Country_Assets_Restore(Fin_EffectiveCOA_MapCode Fin_Code_Int NULL, " & _
                                                                  "Fin_CountryCode Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)

            If gf_BulkCopy("Trx_EffectiveCOA_Map_Country_Assets_Restore", dtTrxEffectiveCOAMapCountryAssets) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            '---------------------- Entity -------------------------------------------
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            '---------------------- Period -------------------------------------------
            gf_CreateCommonTblStr("M_Period", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            '---------------------- COA LevelFour -------------------------------------------
            gf_CreateCommonTblStr("M_COA_LevelFour", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If

            '---------------------- Industries -------------------------------------------
            gf_CreateCommonTblStr("M_Industries", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then
                pf_EffectiveCOA = False
                Exit Function
            End If


            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spGroupCode.Value = gCompanyCode

            ' The procedure runs only when the main table has rows; if it is empty, any staged
            ' map, child and lookup rows are dropped below without the procedure being called.
            If dtTrxEffectiveCOAMain.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, New SqlParameter() {spGroupCode}) = 0 Then
                    strSQL = DrpTable
                    newDs = clsConnection.gf_ExecuteDataset(strSQL)
                    gf_DropData(newDs)
                    pf_EffectiveCOA = False
                    Exit Function
                End If
            End If

            '-------------------------Drop Temp Table---------------------------------------------
            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)

        Catch ex As Exception
            strSQL = DrpTable
            newDs = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(newDs)

            pf_EffectiveCOA = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function gf_SOCIEEntryBatchMain(ByRef lDataset As DataSet) As Boolean

        Dim spGroupCode As SqlParameter
        Dim spSubGroupCode As SqlParameter
        Dim spEntityCode As SqlParameter
        Dim spBatchName As SqlParameter
        Dim spSOCIETemptSourceEntityCode As SqlParameter
        Dim spIsGroup As SqlParameter
        Dim spReturnCode As SqlParameter
        Dim sSPName As String

        Try
            gf_SOCIEEntryBatchMain = True

            sSPName = "Finproc_Trx_SOCIE_Batch_MainInsert"

            '---------------------- SOCIE Batch -------------------------------------------
            With lDataset
                If .Tables.Count > 0 Then
                    ' Both SOCIE tables are stored in fields here, and gf_SOCIEEntryBatchDetail
                    ' reads dtTrxSOCIEBatchDetail, so this assignment has to happen before the
                    ' loop.
                    dtTrxSOCIEBatchMain = .Tables(.Tables.IndexOf("Trx_SOCIE_Batch_Main"))
                    dtTrxSOCIEBatchDetail = .Tables(.Tables.IndexOf("Trx_SOCIE_Batch_Detail"))
                End If
            End With

            ' The parameters are built once and reused for every main row, with only their values
            ' changing per row.
            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            spEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            spSOCIETemptSourceEntityCode = New SqlParameter("@SOCIETemptSourceEntityCode", SqlDbType.Int)
            spIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            spReturnCode = New SqlParameter("@Fin_SOCIE_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxSOCIEBatchMain

                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(intCount)
                            spGroupCode.Value = gCompanyCode
                            ' SubGroupCode, EntityCode and SOCIETemptSourceEntityCode are all
                            ' mapped through pf_EntityCodeTrans, so source entity codes become
                            ' current ones.
                            spSubGroupCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Item("SubGroupCode")))
                            spEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Item("EntityCode")))
                            spBatchName.Value = clsExtended.IsDBStrNull(.Item("BatchName"))
                            spSOCIETemptSourceEntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Item("SOCIETemptSourceEntityCode")))
                            ' IsGroup is passed as stored in the row, without a null helper, so a
                            ' DBNull value reaches the procedure as NULL.
                            spIsGroup.Value = .Item("IsGroup")
                            ' Direction has to be Output before the call, so that
                            ' spReturnCode.Value holds the new batch code afterwards.
                            spReturnCode.Direction = ParameterDirection.Output

                            If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                                sSPName, New SqlParameter() {spGroupCode, _
                                                                                            spSubGroupCode, _
                                                                                            spEntityCode, _
                                                                                            spBatchName, _
                                                                                            spSOCIETemptSourceEntityCode, _
                                                                                            spIsGroup, _
                                                                                            spReturnCode}) = 0 Then
                                gf_SOCIEEntryBatchMain = False
                                Exit Function
                            End If

                            ' Details are matched by the row's source Fin_SOCIE_Batch_Code and
                            ' inserted under the returned code, e.g. source batch 3 returning 58
                            ' moves every detail row with code '3' to batch 58; a detail failure
                            ' stops the whole loop.
                            If gf_SOCIEEntryBatchDetail(clsExtended.IsDBStrNull(.Item("Fin_SOCIE_Batch_Code")), spReturnCode.Value) = False Then
                                gf_SOCIEEntryBatchMain = False
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_SOCIEEntryBatchMain = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every detail row whose Fin_SOCIE_Batch_Code equals the source batch code, writing
    ''' the new batch code and a translated template code for each. Returns True if there are no
    ''' matching rows, and False at the first insert returning 0 or on an exception.
    ''' </summary>
    Private Function gf_SOCIEEntryBatchDetail(ByRef sFin_SOCIE_Batch_Code As String, ByRef sFin_SOCIE_Batch_ReturnCode As String) As Boolean

        Dim Rows() As DataRow
        Dim spFin_SOCIE_Batch_Code As SqlParameter
        Dim spFin_SOCIE_Template_Code As SqlParameter
        Dim sSPName As String

        Try
            gf_SOCIEEntryBatchDetail = True

            sSPName = "Finproc_Trx_SOCIE_Batch_DetailInsert"

            spFin_SOCIE_Batch_Code = New SqlParameter("@Fin_SOCIE_Batch_Code", SqlDbType.Int)
            spFin_SOCIE_Template_Code = New SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)

            ' The filter compares codes as text, so the source code has to be given in the same
            ' form as stored in the detail table.
            Rows = dtTrxSOCIEBatchDetail.Select("Fin_SOCIE_Batch_Code = '" & sFin_SOCIE_Batch_Code & "'")
            If Rows.Length > 0 Then
                For intCount As Integer = 0 To Rows.Length - 1
                    spFin_SOCIE_Batch_Code.Value = sFin_SOCIE_Batch_ReturnCode
                    ' The template code is translated through pf_SOCIETempCode; a template that
                    ' cannot be matched comes back as "0", and the row is still inserted with that
                    ' value.
                    spFin_SOCIE_Template_Code.Value = pf_SOCIETempCode(clsExtended.IsDBNumberNothing(Rows(intCount).Item("Fin_SOCIE_Template_Code")))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, New SqlParameter() {spFin_SOCIE_Batch_Code, spFin_SOCIE_Template_Code}) = 0 Then
                        gf_SOCIEEntryBatchDetail = False
                        Exit Function
                    End If
                Next intCount
            End If

        Catch ex As Exception
            gf_SOCIEEntryBatchDetail = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a source Fin_SOCIE_Template_Code to the code of the same template in the current
    ''' database. It finds the source row in dtTrxSOCIETemplateMain, takes its SOCIE_Template_Code,
    ''' and queries Trx_SOCIE_Template_Main for that code under gCompanyCode. Returns "0" for an
    ''' empty input, a missing source row, no match, or an error.
    ''' </summary>
    Private Function pf_SOCIETempCode(ByRef sFinSOCIETempCode As String) As String

        Dim ds As DataSet
        Dim Rows() As DataRow
        Dim sSOCIE_Template_Code As String
        Dim strSQL As String

        Try
            ' ds starts as an empty DataSet with no tables, so when no source row is found the
            ' check further down falls through to "0".
            ds = New DataSet

            If sFinSOCIETempCode = "" Then
                Return "0"
            End If

            With dtTrxSOCIETemplateMain
                If .Rows.Count > 0 Then
                    ' Only the first matching source row is used if several share the code.
                    Rows = .Select("Fin_SOCIE_Template_Code='" & sFinSOCIETempCode & "'")
                    If Rows.Length > 0 Then
                        sSOCIE_Template_Code = clsExtended.IsDBStrNull(Rows(0).Item("SOCIE_Template_Code"))

                        ' Single quotes in both values are doubled so they stay inside the SQL
                        ' string literals.
                        strSQL = "SELECT Fin_SOCIE_Template_Code " & _
                                 "FROM Trx_SOCIE_Template_Main WITH (NOLOCK) " & _
                                 "WHERE GroupCode = '" & CStr(gCompanyCode).Replace("'", "''") & _
                                 "' AND       SOCIE_Template_Code = '" & sSOCIE_Template_Code.Replace("'", "''") & "'"
                        ds = clsConnection.gf_ExecuteDataset(strSQL)
                    End If
                End If
            End With

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first row's value is converted to String on return, e.g. source
                            ' code 15 whose template code matches Fin_SOCIE_Template_Code 42 in
                            ' the current group returns "42".
                            pf_SOCIETempCode = .Rows(0).Item("Fin_SOCIE_Template_Code")
                        Else
                            pf_SOCIETempCode = "0"
                        End If
                    End With
                Else
                    pf_SOCIETempCode = "0"
                End If
            End With

        Catch ex As Exception
            ' Errors are reported and "0" is returned, so callers continue with a zero template
            ' code rather than stopping.
            pf_SOCIETempCode = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
