' Copies comparison setup data from an imported DataSet into the database through stored
' procedures, using two patterns. The batch methods insert each main row through a procedure that
' returns a new key in an output parameter, then re-insert the matching detail rows under that new
' key. The import and map methods create *_Restore staging tables, bulk-copy the DataSet rows and
' several class-level master tables into them, and run one procedure with the company's group
' code. Both patterns load their source tables into shared class fields first. Failures return
' False and send exceptions to gclsError.gf_ErrorHandler.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData
#Region "Declarations"

#End Region

#Region "General Function"
    ''' <summary>
    ''' Inserts every COA batch header from the DataSet and, after each header, its detail rows. It
    ''' returns False at the first failed insert, so headers and details written before that point
    ''' are not undone by this method.
    ''' </summary>
    Private Function gf_CompareCOABatchMain(ByRef lDataset As DataSet) As Boolean
        Try
            ' The string is a stored procedure name, not SQL text; gf_ExecuteStoredProcedure is
            ' called with CommandType.StoredProcedure.
            Dim sSQL As String = "Finproc_Trx_Compare_COA_Batch_MainInsert"

#Region "Temp Datatable"
            ' Tables are found by name. If the DataSet has no tables, the two fields keep whatever
            ' they held before this call.
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxCompareCOABatchMain = .Tables(.Tables.IndexOf("Trx_Compare_COA_Batch_Main"))
                    dtTrxCompareCOABatchDetail = .Tables(.Tables.IndexOf("Trx_Compare_COA_Batch_Detail"))
                End If
            End With
#End Region

#Region "Variable"
            ' These parameters are created once and reused for every header row. Only their Value
            ' changes on each pass, so a value from one row never carries into the next.
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)


            ' Receives the key the procedure assigns to the new header. It is read after the call
            ' and links the detail rows to the header.
            Dim PrmFin_Compare_COA_Batch_ReturnCode As New SqlParameter("@Fin_Compare_COA_Batch_ReturnCode", SqlDbType.Int)

#End Region

            With dtTrxCompareCOABatchMain
                If .Rows.Count > 0 Then
                    For intCounter As Integer = 0 To .Rows.Count - 1
                        With .Rows(intCounter)
                            ' The group code always comes from gCompanyCode, never from the
                            ' imported row, so headers land under the current company.
                            prmGroupCode.Value = gCompanyCode
                            prmBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            ' The version code read from the file is translated by
                            ' pf_CompareVersionCode before it is sent, rather than passed through
                            ' unchanged.
                            prmFin_CompareVer_Code.Value = pf_CompareVersionCode(IsDBStrNull(.Item("Fin_CompareVer_Code")))
                            prmDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))
                            PrmFin_Compare_COA_Batch_ReturnCode.Direction = ParameterDirection.Output

                            ' A result of 0 from gf_ExecuteStoredProcedure is treated as failure
                            ' and ends the whole loop. Any other result counts as success, and the
                            ' output parameter is then read.
                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmGroupCode, prmBatchName, prmFin_CompareVer_Code, prmDefaultDirectory, _
                                                      PrmFin_Compare_COA_Batch_ReturnCode) = 0 Then
                                gf_CompareCOABatchMain = False
                                Exit Function
                            Else
                                ' Links the old key to the new one. For example, if the file's
                                ' header has Fin_Compare_COA_Batch_Code 5 and the procedure
                                ' returns 12, the detail rows tagged 5 are inserted with batch
                                ' code 12.
                                If gf_CompareCOABatchDetail(IsDBStrNull(.Item("Fin_Compare_COA_Batch_Code")), PrmFin_Compare_COA_Batch_ReturnCode.Value) = False Then
                                    gf_CompareCOABatchMain = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            ' This is also reached when the header table has no rows, so an empty import counts as
            ' success.
            Return True
        Catch ex As Exception
            ' The exception is reported without rethrowing, so callers only see the False result.
            gf_CompareCOABatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows whose batch code in the file equals the first argument, under the
    ''' database key given as the second argument.
    ''' </summary>
    Private Function gf_CompareCOABatchDetail(ByRef sFin_Compare_COA_Batch_Code As String, ByRef sFin_Compare_COA_Batch_ReturnCode As String) As Boolean
        Try
            Dim sSQL As String = "Finproc_Trx_Compare_COA_Batch_DetailInsert"
            Dim dr() As DataRow

#Region "Variable"

            Dim prmFin_Compare_COA_Batch_Code As New SqlParameter("@Fin_Compare_COA_Batch_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)


#End Region

            ' The file key is quoted in the filter, so the column is matched as a string. Passing
            ' '5' selects only the rows whose Fin_Compare_COA_Batch_Code is 5.
            dr = dtTrxCompareCOABatchDetail.Select("Fin_Compare_COA_Batch_Code = '" & sFin_Compare_COA_Batch_Code & "'")
            If dr.Length > 0 Then
                For intCounter As Integer = 0 To dr.Length - 1
                    With dr(intCounter)
                        ' Every selected row gets the same new header key, not its own key from
                        ' the file.
                        prmFin_Compare_COA_Batch_Code.Value = sFin_Compare_COA_Batch_ReturnCode
                        ' A null EntityCode is first normalised by IsDBNumberNothing, then turned
                        ' into a string and translated by pf_EntityCodeTrans into the target
                        ' entity code.
                        prmEntityCode.Value = pf_EntityCodeTrans(CStr(IsDBNumberNothing(.Item("EntityCode"))))
                        prmFileName.Value = IsDBStrNull(.Item("FileName"))

                        ' The first failed insert stops the method. Rows already inserted for this
                        ' header remain.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFin_Compare_COA_Batch_Code, prmEntityCode, _
                                                     prmFileName) = 0 Then
                            gf_CompareCOABatchDetail = False
                            Exit Function
                        End If
                    End With
                Next
            End If
            ' When no detail rows match, nothing is inserted and the result is still True.
            Return True
        Catch ex As Exception
            gf_CompareCOABatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Stages the imported COA rows plus the entity and compare-version master tables in *_Restore
    ''' tables, then calls one procedure for the current group. The staging tables are cleared at
    ''' the start, at the normal end, after a procedure failure and in Catch.
    ''' </summary>
    Private Function gf_CompareCOAImport(ByRef ldataset As DataSet) As Boolean
        ' Lists which of the three staging tables exist. The same query feeds gf_DropData at every
        ' clean-up point below, so this list must match the tables created here.
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                "('Trx_Compare_COAImport_Restore', 'M_Entity_Main_Restore', " & _
                                "'M_Compare_Version_Restore')"
        Dim cSQL As String
        Dim ds As DataSet

        Try
            ' The result starts as True, so it stays True unless a later step sets it to False.
            gf_CompareCOAImport = True
            Dim sSPName As String = "Finproc_Trx_Compare_COAImportRestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' Only the import table comes from the DataSet. The master tables used below
                    ' are class fields that this method does not assign.
                    dtTrxCompareCOAImport = .Tables(.Tables.IndexOf("Trx_Compare_COAImport"))
                End If
            End With


            cSQL = sSQL
            ' Clearing first means a run that stopped earlier cannot make the CREATE TABLE
            ' statements fail because the table already exists.
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

            'Create Trx_Compare_COAImport Table Restore
            cSQL = "CREATE TABLE Trx_Compare_COAImport_Restore(" & _
                    "Fin_Compare_COAImport_Code Fin_Code_Int NULL, " & _
                    "GroupCode Fin_Code_Int NULL, " & _
                    "EntityCode Fin_Code_Int NULL, " & _
                    "AccSource Fin_Description NULL, " & _
                    "Description Fin_Description NULL, " & _
                    "Fin_CompareVer_Code Fin_Code_Int NULL)"

            ' The DDL is run through gf_ExecuteDataset, and its result is ignored.
            gf_ExecuteDataset(cSQL)
            ' Fills the new staging table from the imported rows. If the copy fails, the method
            ' returns False without running the procedure.
            If gf_BulkCopy("Trx_Compare_COAImport_Restore", dtTrxCompareCOAImport) = False Then
                gf_CompareCOAImport = False
                Exit Function
            End If

            'Create table M_Entity_Main Table Restore
            gf_CreateCommonTblStr("M_Entity_Main", cSQL)
            gf_ExecuteDataset(cSQL)
            ' dtEntity is used as it stands on the class, so it must already be loaded when this
            ' runs.
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_CompareCOAImport = False
                Exit Function
            End If

            'Create table M_Compare_Version Table Restore
            gf_CreateCommonTblStr("M_Compare_Version", cSQL)
            gf_ExecuteDataset(cSQL)
            ' dtMCompareVersion is copied the same way, for the version translations the procedure
            ' may need.
            If gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) = False Then
                gf_CompareCOAImport = False
                Exit Function
            End If

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = gCompanyCode

            ' The procedure runs only when import rows exist. With zero rows, the staging tables
            ' are still built and then removed, and the result is True.
            If dtTrxCompareCOAImport.Rows.Count > 0 Then
                ' Only @GroupCode is passed. No row data goes in as a parameter.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, _
                                            prmGroupCode) = 0 Then
                    ' Clears the staging tables before reporting failure, so a failed procedure
                    ' does not leave them for the next run.
                    cSQL = sSQL
                    ds = gf_ExecuteDataset(cSQL)
                    gf_DropData(ds)
                    gf_CompareCOAImport = False
                    Exit Function
                End If
            End If

            ' Normal end: the staging tables are removed and the True set at the start is
            ' returned.
            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

        Catch ex As Exception
            ' The error is reported first, and then the staging tables are cleared. If that
            ' clean-up throws, the exception leaves this method.
            gclsError.gf_ErrorHandler(ex, False)
            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)
            gf_CompareCOAImport = False
        End Try
    End Function

    ''' <summary>
    ''' Same staging flow as the COA import, for COA mappings. It also stages the level-four chart
    ''' of accounts from dtCOALevelFour, and its lookup query lists four tables.
    ''' </summary>
    Private Function gf_CompareCOAMap(ByRef ldataset As DataSet) As Boolean
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                "('Trx_Compare_COAMap_Restore', 'M_Entity_Main_Restore', " & _
                                "'M_Compare_Version_Restore', 'M_COA_LevelFour_Restore')"
        Dim cSQL As String
        Dim ds As DataSet

        Try
            gf_CompareCOAMap = True
            Dim sSPName As String = "Finproc_Trx_Compare_COAMapRestoreInsert"


            With ldataset
                If .Tables.Count > 0 Then
                    ' The mapping rows are the only data taken from the DataSet. The other three
                    ' staged tables come from class fields.
                    dtTrxCompareCOAMap = .Tables(.Tables.IndexOf("Trx_Compare_COAMap"))
                End If
            End With


            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

            'Create Trx_Compare_COAMap Table Restore
            cSQL = "CREATE TABLE Trx_Compare_COAMap_Restore(" & _
                    "Fin_Compare_COAMap_Code Fin_Code_Int NULL, " & _
                    "GroupCode Fin_Code_Int NULL, " & _
                    "EntityCode Fin_Code_Int NULL, " & _
                    "AccSource Fin_Description NULL, " & _
                    "Fin_COA_Code Fin_Code_Int NULL, " & _
                    "Fin_CompareVer_Code Fin_Code_Int NULL)"

            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("Trx_Compare_COAMap_Restore", dtTrxCompareCOAMap) = False Then
                gf_CompareCOAMap = False
                Exit Function
            End If

            'Create table M_Entity_Main Table Restore
            gf_CreateCommonTblStr("M_Entity_Main", cSQL)
            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_CompareCOAMap = False
                Exit Function
            End If

            'Create table M_Compare_Version Table Restore
            gf_CreateCommonTblStr("M_Compare_Version", cSQL)
            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) = False Then
                gf_CompareCOAMap = False
                Exit Function
            End If

            'Create table M_COA_LevelFour Table Restore
            gf_CreateCommonTblStr("M_COA_LevelFour", cSQL)
            gf_ExecuteDataset(cSQL)
            ' This extra staging table is also in the clean-up query, so it is cleared together
            ' with the other three.
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                gf_CompareCOAMap = False
                Exit Function
            End If

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = gCompanyCode

            ' With no mapping rows, the procedure is skipped and the method still returns True.
            If dtTrxCompareCOAMap.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, _
                                            prmGroupCode) = 0 Then
                    cSQL = sSQL
                    ds = gf_ExecuteDataset(cSQL)
                    gf_DropData(ds)
                    gf_CompareCOAMap = False
                    Exit Function
                End If
            End If

            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)
            gf_CompareCOAMap = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the trial-balance import batch headers and their details, following the same steps
    ''' as the COA batch insert: one procedure call per header, an output key, then a detail insert
    ''' keyed on it.
    ''' </summary>
    Private Function gf_CompareTBBatchMain(ByRef lDataset As DataSet) As Boolean
        Try
            Dim sSQL As String = "Finproc_Trx_Compare_TBImport_Batch_MainInsert"

#Region "Temp Datatable"
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxCompareTBImportBatchMain = .Tables(.Tables.IndexOf("Trx_Compare_TBImport_Batch_Main"))
                    ' Both tables are looked up by name, and both fields are shared with
                    ' gf_CompareTBBatchDetail, which reads the detail table.
                    dtTrxCompareTBImportBatchDetail = .Tables(.Tables.IndexOf("Trx_Compare_TBImport_Batch_Detail"))
                End If
            End With
#End Region

#Region "Variable"
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)

            ' Holds the header key created by the procedure for the current row. It is overwritten
            ' on each pass.
            Dim PrmFin_Compare_TBImport_Batch_ReturnCode As New SqlParameter("@Fin_Compare_TBImport_Batch_ReturnCode", SqlDbType.Int)

#End Region

            With dtTrxCompareTBImportBatchMain
                If .Rows.Count > 0 Then
                    For intCounter As Integer = 0 To .Rows.Count - 1
                        With .Rows(intCounter)
                            prmGroupCode.Value = gCompanyCode
                            prmBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            ' The version code is translated by pf_CompareVersionCode, the same
                            ' way as for COA batches.
                            prmFin_CompareVer_Code.Value = pf_CompareVersionCode(IsDBStrNull(.Item("Fin_CompareVer_Code")))

                            prmDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))

                            PrmFin_Compare_TBImport_Batch_ReturnCode.Direction = ParameterDirection.Output

                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmGroupCode, prmBatchName, prmFin_CompareVer_Code, prmDefaultDirectory, _
                                                      PrmFin_Compare_TBImport_Batch_ReturnCode) = 0 Then
                                gf_CompareTBBatchMain = False
                                Exit Function
                            Else
                                ' The file's Fin_Compare_TBImport_Batch_Code picks the detail
                                ' rows, and the returned key replaces it on insert.
                                If gf_CompareTBBatchDetail(IsDBStrNull(.Item("Fin_Compare_TBImport_Batch_Code")), PrmFin_Compare_TBImport_Batch_ReturnCode.Value) = False Then
                                    gf_CompareTBBatchMain = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            Return True
        Catch ex As Exception
            gf_CompareTBBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Re-inserts the trial-balance detail rows for one header under the header's new database key.
    ''' </summary>
    Private Function gf_CompareTBBatchDetail(ByRef sFin_Compare_TBImport_Batch_Code As String, ByRef sFin_Compare_TBImport_Batch_ReturnCode As String) As Boolean
        Try
            Dim sSQL As String = "Finproc_Trx_Compare_TBImport_Batch_DetailInsert"
            Dim dr() As DataRow

#Region "Variable"

            Dim prmFin_Compare_TBImport_Batch_Code As New SqlParameter("@Fin_Compare_TBImport_Batch_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)


#End Region

            ' String match on the file key. For example, '3' selects the detail rows tagged 3, and
            ' none of the others.
            dr = dtTrxCompareTBImportBatchDetail.Select("Fin_Compare_TBImport_Batch_Code = '" & sFin_Compare_TBImport_Batch_Code & "'")
            If dr.Length > 0 Then
                For intCounter As Integer = 0 To dr.Length - 1
                    With dr(intCounter)
                        prmFin_Compare_TBImport_Batch_Code.Value = sFin_Compare_TBImport_Batch_ReturnCode
                        ' A null entity code is normalised and then translated, as in the COA
                        ' detail insert.
                        prmEntityCode.Value = pf_EntityCodeTrans(CStr(IsDBNumberNothing(.Item("EntityCode"))))
                        prmFileName.Value = IsDBStrNull(.Item("FileName"))

                        ' A 0 result ends the loop and returns False. Rows inserted before it are
                        ' kept.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFin_Compare_TBImport_Batch_Code, prmEntityCode, _
                                                     prmFileName) = 0 Then
                            gf_CompareTBBatchDetail = False
                            Exit Function
                        End If
                    End With
                Next
            End If
            Return True
        Catch ex As Exception
            gf_CompareTBBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Stages the trial-balance rows together with the entity, compare-version and period tables,
    ''' then calls one procedure for the current group. It clears the staging tables with the same
    ''' lookup-and-drop pair as the other import methods.
    ''' </summary>
    Private Function gf_CompareTBImport(ByRef ldataset As DataSet) As Boolean
        Dim sSQL As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                "('Trx_Compare_TBImport_Restore', 'M_Entity_Main_Restore', " & _
                                "'M_Compare_Version_Restore', 'M_Period_Restore')"
        Dim cSQL As String
        Dim ds As DataSet

        Try
            gf_CompareTBImport = True
            Dim sSPName As String = "Finproc_Trx_Compare_TBImport_RestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtTrxCompareTBImport = .Tables(.Tables.IndexOf("Trx_Compare_TBImport"))
                End If
            End With

            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

            'Create Trx_Compare_TBImport Table Restore
            cSQL = "CREATE TABLE Trx_Compare_TBImport_Restore(" & _
                    "Fin_Compare_TBImport_Code Fin_Code_Int NULL, " & _
                    "GroupCode Fin_Code_Int NULL, " & _
                    "Fin_CompareVer_Code Fin_Code_Int NULL, " & _
                    "EntityCode Fin_Code_Int NULL, " & _
                    "Fin_Period_Code Fin_Code_Int NULL, " & _
                    "AccSource Fin_Description NULL, " & _
                    "Description Fin_Description NULL, " & _
                    "Debit Fin_Value NULL, " & _
                    "Credit Fin_Value NULL)"
            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("Trx_Compare_TBImport_Restore", dtTrxCompareTBImport) = False Then
                gf_CompareTBImport = False
                Exit Function
            End If

            'Create table M_Entity_Main Table Restore
            gf_CreateCommonTblStr("M_Entity_Main", cSQL)
            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_CompareTBImport = False
                Exit Function
            End If

            'Create table M_Compare_Version Table Restore
            gf_CreateCommonTblStr("M_Compare_Version", cSQL)
            gf_ExecuteDataset(cSQL)
            If gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) = False Then
                gf_CompareTBImport = False
                Exit Function
            End If

            'Create table M_Period Table Restore
            gf_CreateCommonTblStr("M_Period", cSQL)
            gf_ExecuteDataset(cSQL)
            ' dtPeriod is a class field that this method does not fill, so the periods must
            ' already be loaded.
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                gf_CompareTBImport = False
                Exit Function
            End If


            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = gCompanyCode

            ' The procedure is skipped when there are no balance rows, and the result is still
            ' True.
            If dtTrxCompareTBImport.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, _
                                            prmGroupCode) = 0 Then
                    cSQL = sSQL
                    ds = gf_ExecuteDataset(cSQL)
                    gf_DropData(ds)
                    gf_CompareTBImport = False
                    Exit Function
                End If
            End If

            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            cSQL = sSQL
            ds = gf_ExecuteDataset(cSQL)
            gf_DropData(ds)
            gf_CompareTBImport = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the expected-value batch headers in the same way as the other two batch kinds. Each
    ''' returned key is passed to gf_CompareExpectedBatchDetail with the row's key from the file.
    ''' </summary>
    Private Function gf_CompareExpectedBatchMain(ByRef lDataset As DataSet) As Boolean
        Try
            Dim sSQL As String = "Finproc_Trx_Compare_Expected_Batch_MainInsert"

#Region "Temp Datatable"
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxCompareExpectedBatchMain = .Tables(.Tables.IndexOf("Trx_Compare_Expected_Batch_Main"))
                    ' The detail table is stored in a class field, so the detail insert can select
                    ' its rows without taking the DataSet.
                    dtTrxCompareExpectedBatchDetail = .Tables(.Tables.IndexOf("Trx_Compare_Expected_Batch_Detail"))
                End If
            End With
#End Region

#Region "Variable"
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmFin_CompareVer_Code As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)

            Dim PrmFin_Compare_Expected_Batch_ReturnCode As New SqlParameter("@Fin_Compare_Expected_Batch_ReturnCode", SqlDbType.Int)

#End Region

            With dtTrxCompareExpectedBatchMain
                If .Rows.Count > 0 Then
                    For intCounter As Integer = 0 To .Rows.Count - 1
                        With .Rows(intCounter)
                            prmGroupCode.Value = gCompanyCode
                            prmBatchName.Value = IsDBStrNull(.Item("BatchName"))
                            prmFin_CompareVer_Code.Value = pf_CompareVersionCode(IsDBStrNull(.Item("Fin_CompareVer_Code")))
                            prmDefaultDirectory.Value = IsDBStrNull(.Item("DefaultDirectory"))

                            ' Output direction is set on each pass, which has the same effect as
                            ' setting it once.
                            PrmFin_Compare_Expected_Batch_ReturnCode.Direction = ParameterDirection.Output

                            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmGroupCode, prmBatchName, prmFin_CompareVer_Code, prmDefaultDirectory, _
                                                      PrmFin_Compare_Expected_Batch_ReturnCode) = 0 Then
                                gf_CompareExpectedBatchMain = False
                                Exit Function
                            Else
                                ' If the detail insert returns False, the loop stops, and headers
                                ' processed earlier stay in the database.
                                If gf_CompareExpectedBatchDetail(IsDBStrNull(.Item("Fin_Compare_Expected_Batch_Code")), PrmFin_Compare_Expected_Batch_ReturnCode.Value) = False Then
                                    gf_CompareExpectedBatchMain = False
                                    Exit Function
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            Return True
        Catch ex As Exception
            gf_CompareExpectedBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

End Class
