' Writes imported small-balance-elimination batches, system trial-balance batches and cash-flow
' forex simulation batches into the database through stored procedures, giving each record a new
' key as it goes. Each *BatchMain function points shared DataTable fields of the class at the main
' and detail tables of a DataSet. It inserts every main row and reads the new key that the
' procedure returns in an output parameter. It then passes that key, with the row's imported key,
' to its *BatchDetail partner, which inserts the matching detail rows under the new key. Codes
' that refer to other records pass through pf_COA4, pf_EntityCodeTrans or pf_SmallBalExclListCode
' before they are sent. Each insert routine stops at the first procedure call that reports 0, and
' exceptions go to gclsError.gf_ErrorHandler instead of reaching the caller.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    ''--Table Data Definition

#Region "Master"

#End Region

#Region "Tran"

    ''' <summary>
    ''' Copies the default account rows of one exclusion list from dtMSmallBalExclListDefault to a
    ''' newly created list. sFinSmallBalExclListCode selects the rows by their imported code, and
    ''' sNewFinSmallBalExclListCode is the key written to the database for each of them. It returns
    ''' True when there is nothing to copy, and False on the first failed insert or on an exception.
    ''' </summary>
    Private Function gf_SmallBalExclListDefault(ByRef sFinSmallBalExclListCode As String, ByRef sNewFinSmallBalExclListCode As String) As Boolean
        Dim spar_Fin_SmallBalExclList_Code As SqlParameter '@Fin_SmallBalExclList_Code 
        Dim spar_Fin_COA_Code As SqlParameter '@Fin_COA_Code 
        Dim stSPName As String
        Dim drFind() As DataRow

        Try
            Dim bReturnValue As Boolean = True
            stSPName = "Finproc_M_SmallBalExclList_DefaultInsert"

            spar_Fin_SmallBalExclList_Code = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            spar_Fin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            ' An empty defaults table skips the lookup entirely, and bReturnValue stays True.
            If dtMSmallBalExclListDefault.Rows.Count > 0 Then

                ' The code is matched as a quoted string literal in the DataTable filter, so only
                ' rows whose column compares equal to that text are copied.
                drFind = dtMSmallBalExclListDefault.Select("Fin_SmallBalExclList_Code = '" & sFinSmallBalExclListCode & "'")

                If drFind.Length > 0 Then
                    Dim i As Integer
                    ' Every matching row becomes one insert that shares the same new list code and
                    ' differs only in its account.
                    For i = 0 To drFind.Length - 1
                        ' record code
                        spar_Fin_SmallBalExclList_Code.Value = sNewFinSmallBalExclListCode

                        ' COA
                        spar_Fin_COA_Code.Value = pf_COA4(clsExtended.IsDBNumberNothing(drFind(i)("Fin_COA_Code")))
                        ' Exit Function returns the function's own unassigned result, which is
                        ' False, so the caller sees failure even though bReturnValue is never
                        ' returned on this path.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_Fin_SmallBalExclList_Code, spar_Fin_COA_Code) = 0 Then bReturnValue = False : Exit Function
                    Next
                End If
            End If

            Return bReturnValue
        Catch ex As Exception
            ' The False argument is passed here as in the other insert routines, while
            ' pf_SmallBalExclListCode passes True.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Imports the small-balance-elimination batches in lDataset. Each main row is inserted first,
    ''' because its detail rows need the key that the database generates for it. For example, an
    ''' imported batch with code "3" that comes back as 41 has all detail rows whose
    ''' Fin_SmallBalEli_Batch_Code is "3" inserted with 41 instead.
    ''' </summary>
    Private Function gf_SmallBalEliBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim spar_GroupCode As SqlParameter '@GroupCode
        Dim spar_BatchName As SqlParameter '@BatchName
        Dim spar_lFin_SmallBalExclList_Code As SqlParameter '@Fin_SmallBalExclList_Code
        Dim spar_AccType As SqlParameter '@AccType
        Dim spar_DefaultPostingAcc As SqlParameter '@DefaultPostingAcc
        Dim spar_AggregateCode As SqlParameter '@AggregateCode
        Dim spar_MinThreshold As SqlParameter '@MinThreshold
        Dim spar_MaxThreshold As SqlParameter '@MaxThreshold
        Dim spar_GrpJrAlllocateSegment As SqlParameter '@GrpJrAlllocateSegment
        Dim spar_EntityJrAlllocateSegment As SqlParameter '@EntityJrAlllocateSegment
        Dim spar_lFin_SmallBalEli_Batch_ReturnCode As SqlParameter '@Fin_SmallBalEli_Batch_ReturnCode

        Dim stSPName As String
        Dim lRow As DataRow
        Dim stFinCode As String
        Dim bReturnValue As Boolean

        Try
            bReturnValue = True
            stSPName = "Finproc_Trx_SmallBalEli_Batch_MainInsert"

            ' Master Set
            '------------------------------------------------------------------------------------------
            With lDataset
                ' The tables are looked up by name and stored in class-level fields, so
                ' gf_SmallBalEliBatchDetail reads the detail table set here. This call must
                ' therefore run before the detail routine.
                If .Tables.Count > 0 Then
                    dtTrxSmallBalEliBatchMain = .Tables(.Tables.IndexOf("Trx_SmallBalEli_Batch_Main"))
                    dtTrxSmallBalEliBatchDetail = .Tables(.Tables.IndexOf("Trx_SmallBalEli_Batch_Detail"))
                End If
            End With

            ' The parameter objects are created once and refilled for every main row, and the same
            ' instances are passed to every procedure call.
            spar_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spar_BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            spar_lFin_SmallBalExclList_Code = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            spar_AccType = New SqlParameter("@AccType", SqlDbType.Int)
            spar_DefaultPostingAcc = New SqlParameter("@DefaultPostingAcc", SqlDbType.Int)
            spar_AggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            spar_MinThreshold = New SqlParameter("@MinThreshold", SqlDbType.Decimal)
            spar_MaxThreshold = New SqlParameter("@MaxThreshold", SqlDbType.Decimal)
            spar_GrpJrAlllocateSegment = New SqlParameter("@GrpJrAlllocateSegment", SqlDbType.Int)
            spar_EntityJrAlllocateSegment = New SqlParameter("@EntityJrAlllocateSegment", SqlDbType.Int)
            spar_lFin_SmallBalEli_Batch_ReturnCode = New SqlParameter("@Fin_SmallBalEli_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxSmallBalEliBatchMain
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        lRow = .Rows(i)

                        ' Every batch is stored under the current company's group code, not under
                        ' any group value carried in the imported row.
                        spar_GroupCode.Value = gCompanyCode
                        spar_BatchName.Value = clsExtended.IsDBStrNull(lRow("BatchName"))
                        ' The imported exclusion-list code is replaced by its new code through
                        ' pf_SmallBalExclListCode. A blank or unmapped code is sent as 0.
                        spar_lFin_SmallBalExclList_Code.Value = pf_SmallBalExclListCode(clsExtended.IsDBNumberNull(lRow("Fin_SmallBalExclList_Code")))
                        spar_AccType.Value = clsExtended.IsDBNumberNull(lRow("AccType"))
                        ' The default posting account goes through pf_COA4 so that it refers to
                        ' the account code in the target database.
                        spar_DefaultPostingAcc.Value = pf_COA4(clsExtended.IsDBNumberNull(lRow("DefaultPostingAcc")))
                        spar_AggregateCode.Value = clsExtended.IsDBStrNull(lRow("AggregateCode"))
                        spar_MinThreshold.Value = clsExtended.IsDBNumberNull(lRow("MinThreshold"))
                        spar_MaxThreshold.Value = clsExtended.IsDBNumberNull(lRow("MaxThreshold"))
                        ' Unlike the fields above, the two segment values are sent as they stand
                        ' in the row, so a DBNull here reaches the procedure as a SQL NULL.
                        spar_GrpJrAlllocateSegment.Value = lRow("GrpJrAlllocateSegment")
                        spar_EntityJrAlllocateSegment.Value = lRow("EntityJrAlllocateSegment")
                        ' The return-code parameter is output-only. After the call it holds the
                        ' key the procedure assigned to this batch.
                        spar_lFin_SmallBalEli_Batch_ReturnCode.Direction = ParameterDirection.Output

                        ' A result of 0 from the helper is treated as a failed insert, and
                        ' processing ends with the remaining rows untouched.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_GroupCode, spar_BatchName, _
                                                                   spar_lFin_SmallBalExclList_Code, spar_AccType, spar_DefaultPostingAcc, spar_AggregateCode, spar_MinThreshold, _
                                                                   spar_MaxThreshold, spar_GrpJrAlllocateSegment, spar_EntityJrAlllocateSegment, spar_lFin_SmallBalEli_Batch_ReturnCode) = 0 Then
                            bReturnValue = False : Exit Function
                        End If

                        ' The imported key of the row is kept so that the detail rows can be found
                        ' by it. The new key is taken from the output parameter.
                        stFinCode = clsExtended.IsDBStrNull(lRow("Fin_SmallBalEli_Batch_Code"))

                        ' Detail insertion runs for this batch before the loop moves to the next
                        ' main row, so a detail failure stops the import with later batches not
                        ' yet inserted.
                        If Not gf_SmallBalEliBatchDetail(stFinCode, spar_lFin_SmallBalEli_Batch_ReturnCode.Value) Then bReturnValue = False : Exit Function

                        lRow = Nothing
                    Next i
                End If
            End With

            Return bReturnValue
        Catch ex As Exception
            ' The exception is logged and the function falls through to return False.
            bReturnValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

        Return bReturnValue
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one elimination batch. sFin_SmallBalEli_Batch_Code selects the
    ''' rows in dtTrxSmallBalEliBatchDetail by their imported batch key, and
    ''' sFin_SmallBalEli_Batch_ReturnCode is the new key they are stored under. A batch with no
    ''' detail rows returns True without any database call.
    ''' </summary>
    Private Function gf_SmallBalEliBatchDetail(ByRef sFin_SmallBalEli_Batch_Code As String, ByRef sFin_SmallBalEli_Batch_ReturnCode As String) As Boolean
        Dim spar_Fin_SmallBalEli_Batch_Code As SqlParameter '@Fin_SmallBalEli_Batch_Code
        Dim spar_EntityCode As SqlParameter '@EntityCode
        Dim spar_IsGroup As SqlParameter '@IsGroup
        Dim spar_Remarks As SqlParameter '@Remarks

        Dim stSPName As String
        Dim drFind() As DataRow

        Try
            Dim bReturnValue As Boolean = True
            Dim jj As Integer

            stSPName = "Finproc_Trx_SmallBalEli_Batch_DetailInsert"
            spar_Fin_SmallBalEli_Batch_Code = New SqlParameter("@Fin_SmallBalEli_Batch_Code", SqlDbType.Int)
            spar_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spar_IsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            spar_Remarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

            ' dtTrxSmallBalEliBatchDetail must already have been assigned by
            ' gf_SmallBalEliBatchMain.
            drFind = dtTrxSmallBalEliBatchDetail.Select("Fin_SmallBalEli_Batch_Code = '" & sFin_SmallBalEli_Batch_Code & "'")

            If drFind.Length > 0 Then
                For jj = 0 To drFind.Length - 1
                    ' Every detail row carries the new batch key, which links it to the main row
                    ' just inserted.
                    spar_Fin_SmallBalEli_Batch_Code.Value = sFin_SmallBalEli_Batch_ReturnCode
                    ' Entity codes are translated through pf_EntityCodeTrans. A missing entity is
                    ' passed on as whatever IsDBNumberNothing returns for a DBNull.
                    spar_EntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(drFind(jj)("EntityCode")))
                    ' IsGroup is copied unconverted, so a DBNull value is sent as SQL NULL.
                    spar_IsGroup.Value = drFind(jj)("IsGroup")
                    spar_Remarks.Value = clsExtended.IsDBStrNull(drFind(jj)("Remarks"))

                    ' As in the other routines, Exit Function leaves the function's default result
                    ' of False.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_Fin_SmallBalEli_Batch_Code, spar_EntityCode, spar_IsGroup, spar_Remarks) = 0 Then bReturnValue = False : Exit Function

                Next jj
            End If

            Return bReturnValue
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps an imported exclusion-list code to the new code recorded for it in
    ''' dtMSmallBalExclListMain's Fin_New_SmallBalExclList_Code column. Every path that does not
    ''' find a nonzero new code yields 0, including the blank code, an empty table, no matching row
    ''' and an exception. For example, "12" on a row whose new code is 57 gives 57, and the same row
    ''' with a new code of 0 or null gives 0.
    ''' </summary>
    Private Function pf_SmallBalExclListCode(ByRef sFin_SmallBalExclList_Code As String) As Integer
        Dim drFind() As DataRow

        Try
            ' A blank code returns 0 before any lookup.
            If sFin_SmallBalExclList_Code = "" Then Return CInt("0")

            ' This sets the result ahead of the With block, so an empty master table still returns
            ' 0.
            pf_SmallBalExclListCode = 0

            With dtMSmallBalExclListMain
                If .Rows.Count > 0 Then
                    drFind = .Select("Fin_SmallBalExclList_Code = '" & sFin_SmallBalExclList_Code & "'")

                    If drFind.Length > 0 Then
                        ' When IsDBNumberNothing returns 0 for the column, the result is 0, and
                        ' CInt below is not reached.
                        If clsExtended.IsDBNumberNothing(drFind(0)("Fin_New_SmallBalExclList_Code")) = 0 Then
                            pf_SmallBalExclListCode = 0
                        Else
                            pf_SmallBalExclListCode = CInt(drFind(0)("Fin_New_SmallBalExclList_Code"))
                        End If
                    Else
                        pf_SmallBalExclListCode = 0
                    End If
                End If
            End With
        Catch ex As Exception
            ' The error handler gets True here, unlike the insert routines, and the lookup then
            ' returns 0 instead of failing the caller.
            gclsError.gf_ErrorHandler(ex, True)
            pf_SmallBalExclListCode = 0
        End Try

    End Function

    ''' <summary>
    ''' Imports system trial-balance batches. Each main row is inserted with the current company and
    ''' login. The key the procedure returns is handed to gf_SystemTBBatchDetail, together with the
    ''' row's imported Fin_SysTB_Code, for that batch's file entries. The function returns False on
    ''' the first failed insert or on an exception.
    ''' </summary>
    Private Function gf_SysTBBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim spar_GroupCode As SqlParameter '@GroupCode
        Dim spar_DefaultDirectory As SqlParameter '@DefaultDirectory
        Dim spar_BatchName As SqlParameter '@BatchName
        Dim spar_LoginId As SqlParameter '@LoginId
        Dim spar_Fin_SysTB_CodeReturnCode As SqlParameter '@Fin_SysTB_CodeReturnCode

        Dim stSPName As String
        Dim lRow As DataRow
        Dim stFinCode As String
        Dim bReturnValue As Boolean

        Try
            bReturnValue = True
            stSPName = "Finproc_Trx_SysTB_Batch_MainInsert"

            ' Master Set
            '------------------------------------------------------------------------------------------
            With lDataset
                ' This assigns the class fields that gf_SystemTBBatchDetail later filters, so the
                ' detail routine depends on this call having run first.
                If .Tables.Count > 0 Then
                    dtTrxSysTBBatchMain = .Tables(.Tables.IndexOf("Trx_SysTB_Batch_Main"))
                    dtTrxSysTBBatchDetail = .Tables(.Tables.IndexOf("Trx_SysTB_Batch_Detail"))
                End If
            End With

            spar_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spar_DefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            spar_BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            spar_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            spar_Fin_SysTB_CodeReturnCode = New SqlParameter("@Fin_SysTB_CodeReturnCode", SqlDbType.Int)

            With dtTrxSysTBBatchMain
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        lRow = .Rows(i)

                        ' Group code and login come from the current session for every row, and
                        ' only the directory and batch name are taken from the import.
                        spar_GroupCode.Value = gCompanyCode
                        spar_DefaultDirectory.Value = clsExtended.IsDBStrNull(lRow("DefaultDirectory"))
                        spar_BatchName.Value = clsExtended.IsDBStrNull(lRow("BatchName"))
                        spar_LoginId.Value = gLoginId
                        spar_Fin_SysTB_CodeReturnCode.Direction = ParameterDirection.Output


                        ' A result of 0 ends the import at this row. Exit Function then returns
                        ' the default False.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_GroupCode, _
                                                                    spar_DefaultDirectory, spar_BatchName, spar_LoginId, spar_Fin_SysTB_CodeReturnCode) = 0 Then
                            bReturnValue = False : Exit Function
                        End If

                        ' This is the imported key, used only to find this batch's detail rows.
                        ' The stored key is the output parameter's value.
                        stFinCode = clsExtended.IsDBStrNull(lRow("Fin_SysTB_Code"))

                        ' Detail rows for this batch are written before the next main row is read.
                        If Not gf_SystemTBBatchDetail(stFinCode, spar_Fin_SysTB_CodeReturnCode.Value) Then bReturnValue = False : Exit Function

                        lRow = Nothing
                    Next i
                End If
            End With

            Return bReturnValue
        Catch ex As Exception
            bReturnValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

        Return bReturnValue
    End Function

    ''' <summary>
    ''' Inserts the entity and file-name rows of one system trial-balance batch, finding them by the
    ''' imported key sFinSysTBCode and storing them under the new key sFinSysTBReturnCode. When no
    ''' detail rows match, it returns True.
    ''' </summary>
    Private Function gf_SystemTBBatchDetail(ByRef sFinSysTBCode As String, ByRef sFinSysTBReturnCode As String) As Boolean
        Dim spar_Fin_SysTB_Code As SqlParameter '@Fin_SysTB_Code
        Dim spar_EntityCode As SqlParameter '@EntityCode
        Dim spar_FileName As SqlParameter '@FileName

        Dim stSPName As String
        Dim drFind() As DataRow

        Try
            Dim bReturnValue As Boolean = True
            Dim jj As Integer

            stSPName = "Finproc_Trx_SysTB_Batch_DetailInsert"
            spar_Fin_SysTB_Code = New SqlParameter("@Fin_SysTB_Code", SqlDbType.Int)
            spar_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spar_FileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The filter compares Fin_SysTB_Code with the imported key as a quoted string.
            drFind = dtTrxSysTBBatchDetail.Select("Fin_SysTB_Code = '" & sFinSysTBCode & "'")

            If drFind.Length > 0 Then
                For jj = 0 To drFind.Length - 1
                    spar_Fin_SysTB_Code.Value = sFinSysTBReturnCode
                    ' The entity is remapped with pf_EntityCodeTrans, and the file name is sent as
                    ' text.
                    spar_EntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(drFind(jj)("EntityCode")))
                    spar_FileName.Value = clsExtended.IsDBStrNull(drFind(jj)("FileName"))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_Fin_SysTB_Code, spar_EntityCode, spar_FileName) = 0 Then bReturnValue = False : Exit Function

                Next jj
            End If

            Return bReturnValue
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Imports cash-flow forex simulation batches by the same main-then-detail pattern. Each main
    ''' row goes to Finproc_Trx_CF_SimulationForex_Batch_MainInsert with the current company and
    ''' login, and its returned key is passed to gf_CFSimulationForexBatchDetail. Processing stops
    ''' with False at the first failure.
    ''' </summary>
    Private Function gf_CFSimulationForexBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim spar_GroupCode As SqlParameter '@GroupCode
        Dim spar_DefaultDirectory As SqlParameter '@DefaultDirectory
        Dim spar_BatchName As SqlParameter '@BatchName
        Dim spar_LoginId As SqlParameter '@LoginId
        Dim spar_HideVariance As SqlParameter '@HideVariance
        Dim spar_HideSubEntityNoData As SqlParameter '@HideSubEntityNoData
        Dim spar_CFMethod As SqlParameter '@CFMethod
        Dim spar_ViewLevel As SqlParameter '@ViewLevel
        Dim spar_ExcludeErrorTrackingWS As SqlParameter '@ExcludeErrorTrackingWS
        Dim spar_Fin_CF_SimulationForex_BatchReturnCode As SqlParameter '@Fin_CF_SimulationForex_Batch_ReturnCode

        Dim stSPName As String
        Dim lRow As DataRow
        Dim stFinCode As String
        Dim bReturnValue As Boolean

        Try
            bReturnValue = True
            stSPName = "Finproc_Trx_CF_SimulationForex_Batch_MainInsert"

            ' Master Set
            '------------------------------------------------------------------------------------------
            With lDataset
                If .Tables.Count > 0 Then
                    ' The main and detail tables are stored in class fields, and the detail
                    ' routine reads the detail table from them.
                    dtTrxCFSimulationForexBatchMain = .Tables(.Tables.IndexOf("Trx_CF_SimulationForex_Batch_Main"))
                    dtTrxCFSimulationForexBatchDetail = .Tables(.Tables.IndexOf("Trx_CF_SimulationForex_Batch_Detail"))
                End If
            End With

            spar_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spar_DefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            spar_BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            spar_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            spar_HideVariance = New SqlParameter("@HideVariance", SqlDbType.Bit)
            spar_HideSubEntityNoData = New SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
            spar_CFMethod = New SqlParameter("@CFMethod", SqlDbType.Int)
            spar_ViewLevel = New SqlParameter("@ViewLevel", SqlDbType.Int)
            spar_ExcludeErrorTrackingWS = New SqlParameter("@ExcludeErrorTrackingWS", SqlDbType.Bit)
            spar_Fin_CF_SimulationForex_BatchReturnCode = New SqlParameter("@Fin_CF_SimulationForex_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxCFSimulationForexBatchMain
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        lRow = .Rows(i)

                        spar_GroupCode.Value = gCompanyCode
                        spar_DefaultDirectory.Value = clsExtended.IsDBStrNull(lRow("DefaultDirectory"))
                        spar_BatchName.Value = clsExtended.IsDBStrNull(lRow("BatchName"))
                        spar_LoginId.Value = gLoginId
                        ' The display and method options are forwarded from the row unchanged,
                        ' with no DBNull conversion, so a null cell is sent as SQL NULL.
                        spar_HideVariance.Value = lRow("HideVariance")
                        spar_HideSubEntityNoData.Value = lRow("HideSubEntityNoData")
                        spar_CFMethod.Value = lRow("CFMethod")
                        spar_ViewLevel.Value = lRow("ViewLevel")
                        spar_ExcludeErrorTrackingWS.Value = lRow("ExcludeErrorTrackingWS")
                        spar_Fin_CF_SimulationForex_BatchReturnCode.Direction = ParameterDirection.Output

                        ' The procedure fills the output parameter with the new batch key. A
                        ' result of 0 stops processing.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_GroupCode, _
                                                                    spar_DefaultDirectory, spar_BatchName, spar_LoginId, spar_HideVariance, spar_HideSubEntityNoData, spar_CFMethod, spar_ViewLevel, spar_ExcludeErrorTrackingWS, spar_Fin_CF_SimulationForex_BatchReturnCode) = 0 Then
                            bReturnValue = False : Exit Function
                        End If

                        stFinCode = clsExtended.IsDBStrNull(lRow("Fin_CF_SimulationForex_Batch_Code"))

                        ' The imported Fin_CF_SimulationForex_Batch_Code finds the detail rows,
                        ' which are then stored under the new key from the output parameter.
                        If Not gf_CFSimulationForexBatchDetail(stFinCode, spar_Fin_CF_SimulationForex_BatchReturnCode.Value) Then bReturnValue = False : Exit Function

                        lRow = Nothing
                    Next i
                End If
            End With

            Return bReturnValue
        Catch ex As Exception
            bReturnValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

        Return bReturnValue
    End Function

    ''' <summary>
    ''' Inserts the entity and file rows of one forex simulation batch.
    ''' sFinCFSimulationForexBatchCode is the imported key used for matching, and
    ''' sFinCFSimulationForexBatchReturnCode is the new key written with each row. It returns True
    ''' when there are no matching rows.
    ''' </summary>
    Private Function gf_CFSimulationForexBatchDetail(ByRef sFinCFSimulationForexBatchCode As String, ByRef sFinCFSimulationForexBatchReturnCode As String) As Boolean
        Dim spar_Fin_CF_SimulationForex_Batch_Code As SqlParameter '@Fin_CF_SimulationForex_Batch_Code
        Dim spar_EntityCode As SqlParameter '@EntityCode
        Dim spar_FileName As SqlParameter '@FileName

        Dim stSPName As String
        Dim drFind() As DataRow

        Try
            Dim bReturnValue As Boolean = True
            Dim jj As Integer

            stSPName = "Finproc_Trx_CF_SimulationForex_Batch_DetailInsert"
            spar_Fin_CF_SimulationForex_Batch_Code = New SqlParameter("@Fin_CF_SimulationForex_Batch_Code", SqlDbType.Int)
            spar_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spar_FileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' dtTrxCFSimulationForexBatchDetail is the table assigned by
            ' gf_CFSimulationForexBatchMain, so it depends on that routine having run.
            drFind = dtTrxCFSimulationForexBatchDetail.Select("Fin_CF_SimulationForex_Batch_Code = '" & sFinCFSimulationForexBatchCode & "'")

            If drFind.Length > 0 Then
                For jj = 0 To drFind.Length - 1
                    ' Each detail row is stored under the new batch key, and its entity is
                    ' translated by pf_EntityCodeTrans.
                    spar_Fin_CF_SimulationForex_Batch_Code.Value = sFinCFSimulationForexBatchReturnCode
                    spar_EntityCode.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNothing(drFind(jj)("EntityCode")))
                    spar_FileName.Value = clsExtended.IsDBStrNull(drFind(jj)("FileName"))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stSPName, spar_Fin_CF_SimulationForex_Batch_Code, spar_EntityCode, spar_FileName) = 0 Then bReturnValue = False : Exit Function

                Next jj
            End If

            Return bReturnValue
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

#End Region

End Class
