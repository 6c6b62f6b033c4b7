' Copies exported report-batch definitions from a DataSet into the database through stored
' procedures. It covers compare variance batches, compare report batches, report status batches
' and trial-balance association batches. Each Main function binds named tables of the DataSet to
' class-level DataTable fields, inserts every main row, and takes the key the procedure assigns
' from an output parameter. It then passes the row's own exported batch code and that new key to a
' Detail function (and for compare reports also a Ver function), which selects the child rows
' carrying the old code and inserts them under the new key. Any failed call or exception makes the
' chain return False at once, and this code does nothing to undo inserts made before the failure.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


    '==============================================
    '=                                           =
    '= Compare Variance Report & Compare Report =
    '=                                           =
    '==============================================

    '---------------------------------------
    '-                                     -
    '- Pull Compare Variance Report – Main -
    '-                                     -
    '---------------------------------------
    Private Function gf_CompareVarRptBatchMain(ByRef lDataset As DataSet) As Boolean
        ' The result starts True, so a DataSet with no main rows counts as success; every failure
        ' path below sets it to False before leaving.
        Try

            gf_CompareVarRptBatchMain = True

            Dim sSQLCmd As String = "Finproc_Rpt_Compare_VarRpt_Batch_MainInsert"

            'Main
            With lDataset
                ' With no tables, the two fields keep whatever they held before, and if the main
                ' field is then Nothing, reading .Rows throws and the Catch returns False. A named
                ' table that is absent gives IndexOf -1, the indexer throws on -1, and the result
                ' is again False.
                If .Tables.Count > 0 Then
                    ' The tables are stored in class fields because gf_CompareVarRptBatchDetail
                    ' selects from dtRptCompareVarRptBatchDetail rather than from the DataSet, so
                    ' this assignment must happen before any detail call.
                    dtRptCompareVarRptBatchMain = .Tables(.Tables.IndexOf("Rpt_Compare_VarRpt_Batch_Main"))
                    dtRptCompareVarRptBatchDetail = .Tables(.Tables.IndexOf("Rpt_Compare_VarRpt_Batch_Detail"))


                End If
            End With
            ' The parameters are built once and reused for every main row; each pass overwrites
            ' every input Value before the call.
            Dim lSqlParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lSqlParameter2 As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lSqlParameter3 As New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            Dim lSqlParameter4 As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lSqlParameter5 As New SqlParameter("@HideCOAAmt", SqlDbType.Bit)
            Dim lSqlParameter6 As New SqlParameter("@HideVar", SqlDbType.Bit)
            Dim lSqlParameter7 As New SqlParameter("@HideNetVar", SqlDbType.Bit)
            ' This output parameter receives the key the procedure assigns to the inserted batch;
            ' the detail rows are written under that new key, not under the row's own code.
            Dim lSqlParameter8 As New SqlParameter("@Fin_Compare_VarRpt_Batch_ReturnCode", SqlDbType.Int)

            'insert
            With dtRptCompareVarRptBatchMain
                If .Rows.Count > 0 Then
                    Dim lDataRow As DataRow
                    For lngLoop As Integer = 0 To .Rows.Count - 1
                        lDataRow = .Rows(lngLoop)


                        ' The group code is taken from gCompanyCode for every row, not from the
                        ' row itself.
                        lSqlParameter1.Value = gCompanyCode
                        lSqlParameter2.Value = clsExtended.IsDBStrNull(lDataRow.Item("BatchName"))
                        ' The version code is passed through pf_CompareVersionCode before binding
                        ' rather than sent as stored in the row.
                        lSqlParameter3.Value = pf_CompareVersionCode(clsExtended.IsDBStrNull(lDataRow.Item("Fin_CompareVer_Code")))
                        lSqlParameter4.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultDirectory"))
                        ' The three hide flags are bound as raw column values without a helper, so
                        ' a DBNull in the row is sent as SQL NULL.
                        lSqlParameter5.Value = lDataRow.Item("HideCOAAmt")
                        lSqlParameter6.Value = lDataRow.Item("HideVar")
                        lSqlParameter7.Value = lDataRow.Item("HideNetVar")

                        ' Direction must be Output before the call so that the procedure's
                        ' assigned key is copied back into Value once it returns.
                        lSqlParameter8.Direction = ParameterDirection.Output

                        ' A return of 0 from gf_ExecuteStoredProcedure is taken as failure, and
                        ' the loop stops at the first failed row; batches inserted for earlier
                        ' rows are not undone by this function.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3, lSqlParameter4, lSqlParameter5, lSqlParameter6, lSqlParameter7, lSqlParameter8) = 0 Then
                            gf_CompareVarRptBatchMain = False
                            Exit Function
                        End If

                        'Detail
                        If gf_CompareVarRptBatchDetail(clsExtended.IsDBStrNull(lDataRow.Item("Fin_Compare_VarRpt_Batch_Code")), lSqlParameter8.Value) = False Then
                            gf_CompareVarRptBatchMain = False
                            Exit Function
                        End If


                    Next
                End If
            End With

        Catch ex As System.Exception
            ' Any exception, including a missing table or a Nothing field, is reported through
            ' gclsError.gf_ErrorHandler and turns the result into False.
            gf_CompareVarRptBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the child rows of one compare variance batch by selecting the rows of
    ''' dtRptCompareVarRptBatchDetail whose batch code equals the exported code and writing each one
    ''' against the new key. It relies on gf_CompareVarRptBatchMain having set that field first. The
    ''' new key arrives as the Object value of the output parameter, converted to String under
    ''' Option Strict Off.
    ''' </summary>
    Private Function gf_CompareVarRptBatchDetail(ByRef sFin_Compare_VarRpt_Batch_Code As String, ByRef sFin_Compare_VarRpt_Batch_ReturnCode As String) As Boolean
        Dim sSQLCmd As String
        Dim rows() As DataRow
        Dim lSqlParameter1 As SqlParameter
        Dim lSqlParameter2 As SqlParameter
        Dim lSqlParameter3 As SqlParameter

        Try
            gf_CompareVarRptBatchDetail = True
            sSQLCmd = "Finproc_Rpt_Compare_VarRpt_Batch_DetailInsert"

            lSqlParameter1 = New SqlParameter("@Fin_Compare_VarRpt_Batch_Code", SqlDbType.Int)
            lSqlParameter2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lSqlParameter3 = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            With dtRptCompareVarRptBatchDetail
                ' The filter quotes the code as a string literal, so a batch code of 12 produces
                ' Fin_Compare_VarRpt_Batch_Code = '12'. If no row matches, rows is empty, nothing
                ' is inserted, and the function still returns True.
                rows = .Select("Fin_Compare_VarRpt_Batch_Code = '" & sFin_Compare_VarRpt_Batch_Code & "'")
            End With

            If rows.Length > 0 Then
                For intLoop As Integer = 0 To rows.Length - 1
                    ' The new key, held as a String, is bound to an Int parameter; SqlParameter
                    ' converts it to the declared type when the command runs.
                    lSqlParameter1.Value = sFin_Compare_VarRpt_Batch_ReturnCode
                    ' EntityCode is read through IsDBNumberNothing, turned into a String with
                    ' CStr, and passed to pf_EntityCodeTrans; that function's result is what gets
                    ' bound.
                    lSqlParameter2.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(rows(intLoop).Item("EntityCode"))))
                    lSqlParameter3.Value = clsExtended.IsDBStrNull(rows(intLoop).Item("FileName"))

                    ' The first failed insert ends the loop with False; detail rows already
                    ' written for this batch are not removed here.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3) = 0 Then
                        gf_CompareVarRptBatchDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As System.Exception
            gf_CompareVarRptBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    '----------------------------------
    '-                                -
    '- Pull Compare Report – Main Tab -
    '-                                -
    '----------------------------------

    Private Function gf_CompareRptBatchMain(ByRef lDataset As DataSet) As Boolean
        Try

            ' This follows the same flow as the variance batch import, except that this procedure
            ' takes no version code and each batch also has version rows, inserted after its
            ' detail rows.
            gf_CompareRptBatchMain = True

            Dim sSQLCmd As String = "Finproc_Rpt_Compare_Rpt_Batch_MainInsert"

            'Main
            With lDataset

                ' Three tables are bound here, and gf_CompareRptBatchDetail and
                ' gf_CompareRptBatchVer each read theirs from these fields, so this must run
                ' before either is called.
                If .Tables.Count > 0 Then
                    dtRptCompareRptBatchMain = .Tables(.Tables.IndexOf("Rpt_Compare_Rpt_Batch_Main"))
                    dtRptCompareRptBatchDetail = .Tables(.Tables.IndexOf("Rpt_Compare_Rpt_Batch_Detail"))
                    dtRptCompareRptBatchVer = .Tables(.Tables.IndexOf("Rpt_Compare_Rpt_Batch_Ver"))
                End If

            End With
            Dim lSqlParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lSqlParameter2 As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lSqlParameter3 As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lSqlParameter4 As New SqlParameter("@HideCOAAmt", SqlDbType.Bit)
            Dim lSqlParameter5 As New SqlParameter("@HideVar", SqlDbType.Bit)
            Dim lSqlParameter6 As New SqlParameter("@HideNetVar", SqlDbType.Bit)
            ' This output parameter receives the new batch key, which both child functions below
            ' use for the same main row.
            Dim lSqlParameter7 As New SqlParameter("@Fin_Compare_Rpt_Batch_ReturnCode", SqlDbType.Int)

            'insert
            With dtRptCompareRptBatchMain
                If .Rows.Count > 0 Then
                    Dim lDataRow As DataRow
                    For lngLoop As Integer = 0 To .Rows.Count - 1
                        lDataRow = .Rows(lngLoop)


                        lSqlParameter1.Value = gCompanyCode
                        lSqlParameter2.Value = clsExtended.IsDBStrNull(lDataRow.Item("BatchName"))
                        lSqlParameter3.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultDirectory"))
                        lSqlParameter4.Value = lDataRow.Item("HideCOAAmt")
                        lSqlParameter5.Value = lDataRow.Item("HideVar")
                        lSqlParameter6.Value = lDataRow.Item("HideNetVar")

                        lSqlParameter7.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3, lSqlParameter4, lSqlParameter5, lSqlParameter6, lSqlParameter7) = 0 Then
                            gf_CompareRptBatchMain = False
                            Exit Function
                        End If

                        'Detail
                        If gf_CompareRptBatchDetail(clsExtended.IsDBStrNull(lDataRow.Item("Fin_Compare_Rpt_Batch_Code")), lSqlParameter7.Value) = False Then
                            gf_CompareRptBatchMain = False
                            Exit Function
                        End If

                        'Ver
                        If gf_CompareRptBatchVer(clsExtended.IsDBStrNull(lDataRow.Item("Fin_Compare_Rpt_Batch_Code")), lSqlParameter7.Value) = False Then
                            gf_CompareRptBatchMain = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As System.Exception
            gf_CompareRptBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one compare report batch, found in dtRptCompareRptBatchDetail by
    ''' the exported batch code and written under the new key, with the entity code passed through
    ''' pf_EntityCodeTrans. An empty match inserts nothing and returns True.
    ''' </summary>
    Private Function gf_CompareRptBatchDetail(ByRef sFin_Compare_Rpt_Batch_Code As String, ByRef sFin_Compare_Rpt_Batch_ReturnCode As String) As Boolean
        Dim sSQLCmd As String
        Dim rows() As DataRow
        Dim lSqlParameter1 As SqlParameter
        Dim lSqlParameter2 As SqlParameter
        Dim lSqlParameter3 As SqlParameter

        Try
            gf_CompareRptBatchDetail = True
            sSQLCmd = "Finproc_Rpt_Compare_Rpt_Batch_DetailInsert"

            lSqlParameter1 = New SqlParameter("@Fin_Compare_Rpt_Batch_Code", SqlDbType.Int)
            lSqlParameter2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lSqlParameter3 = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            With dtRptCompareRptBatchDetail
                rows = .Select("Fin_Compare_Rpt_Batch_Code = '" & sFin_Compare_Rpt_Batch_Code & "'")
            End With

            If rows.Length > 0 Then
                For intLoop As Integer = 0 To rows.Length - 1
                    lSqlParameter1.Value = sFin_Compare_Rpt_Batch_ReturnCode
                    lSqlParameter2.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(rows(intLoop).Item("EntityCode"))))
                    lSqlParameter3.Value = clsExtended.IsDBStrNull(rows(intLoop).Item("FileName"))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3) = 0 Then
                        gf_CompareRptBatchDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As System.Exception
            gf_CompareRptBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the version rows of one compare report batch. Each row matching the exported code in
    ''' dtRptCompareRptBatchVer is written under the new key, with its Fin_CompareVer_Code passed
    ''' through pf_CompareVersionCode, the same helper the variance batch main insert uses.
    ''' </summary>
    Private Function gf_CompareRptBatchVer(ByRef sFin_Compare_Rpt_Batch_Code As String, ByRef sFin_Compare_Rpt_Batch_ReturnCode As String) As Boolean
        Dim sSQLCmd As String
        Dim rows() As DataRow
        Dim lSqlParameter1 As SqlParameter
        Dim lSqlParameter2 As SqlParameter

        Try
            gf_CompareRptBatchVer = True
            sSQLCmd = "Finproc_Rpt_Compare_Rpt_Batch_VerInsert"

            lSqlParameter1 = New SqlParameter("@Fin_Compare_Rpt_Batch_Code", SqlDbType.Int)
            lSqlParameter2 = New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            With dtRptCompareRptBatchVer
                ' Version rows are selected with the same quoted-literal filter as the detail
                ' rows, so one exported batch code drives both child inserts.
                rows = .Select("Fin_Compare_Rpt_Batch_Code = '" & sFin_Compare_Rpt_Batch_Code & "'")
            End With

            If rows.Length > 0 Then
                For intLoop As Integer = 0 To rows.Length - 1
                    lSqlParameter1.Value = sFin_Compare_Rpt_Batch_ReturnCode
                    lSqlParameter2.Value = pf_CompareVersionCode(clsExtended.IsDBStrNull(rows(intLoop).Item("Fin_CompareVer_Code")))

                    ' Returns False on the first failed version insert; earlier version rows of
                    ' this batch are left in place.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2) = 0 Then
                        gf_CompareRptBatchVer = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As System.Exception
            gf_CompareRptBatchVer = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    '=======================================
    '=                                     =
    '= Report Status Batch (NTFS)          =
    '=                                     =
    '=======================================

    Private Function gf_Notes_RptStatusBatchMain(ByRef lDataSet As DataSet) As Boolean

        Try

            ' Report status batches follow the same main-then-detail pattern; the main insert also
            ' sends a login id, plus a file name with its DefaultFileName flag.
            gf_Notes_RptStatusBatchMain = True
            Dim sSQLCmd As String = "Finproc_Rpt_BatchNTFS_RptStatus_MainInsert"

            'Main
            With lDataSet
                If .Tables.Count > 0 Then
                    ' Both fields must be set before gf_Notes_RptStatusBatchDetail runs, because
                    ' it selects from dtRptBatchNTFSRptStatusDetail.
                    dtRptBatchNTFSRptStatusMain = .Tables(.Tables.IndexOf("Rpt_BatchNTFS_RptStatus_Main"))
                    dtRptBatchNTFSRptStatusDetail = .Tables(.Tables.IndexOf("Rpt_BatchNTFS_RptStatus_Detail"))
                End If
            End With
            Dim lSqlParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lSqlParameter2 As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lSqlParameter3 As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim lSqlParameter4 As New SqlParameter("@DefaultFileName", SqlDbType.Bit)
            Dim lSqlParameter5 As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lSqlParameter6 As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lSqlParameter7 As New SqlParameter("@Fin_NTFS_RptStatusBatch_ReturnCode", SqlDbType.Int)

            'insert
            With dtRptBatchNTFSRptStatusMain
                If .Rows.Count > 0 Then
                    Dim lDataRow As DataRow
                    For lngLoop As Integer = 0 To .Rows.Count - 1
                        lDataRow = .Rows(lngLoop)


                        lSqlParameter1.Value = gCompanyCode
                        lSqlParameter2.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultDirectory"))
                        lSqlParameter3.Value = clsExtended.IsDBStrNull(lDataRow.Item("FileName"))
                        ' DefaultFileName is bound raw to a Bit parameter, so DBNull goes through
                        ' as SQL NULL and any other value is converted when the command runs.
                        lSqlParameter4.Value = lDataRow.Item("DefaultFileName")
                        lSqlParameter5.Value = clsExtended.IsDBStrNull(lDataRow.Item("BatchName"))
                        ' The login value comes from LoginId here, whereas gf_AssoTBDataBatchMain
                        ' reads gLoginId instead.
                        lSqlParameter6.Value = LoginId

                        lSqlParameter7.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3, lSqlParameter4, lSqlParameter5, lSqlParameter6, lSqlParameter7) = 0 Then
                            gf_Notes_RptStatusBatchMain = False
                            Exit Function
                        End If

                        'Detail
                        If gf_Notes_RptStatusBatchDetail(clsExtended.IsDBStrNull(lDataRow.Item("Fin_NTFS_RptStatusBatch_Code")), lSqlParameter7.Value) = False Then
                            gf_Notes_RptStatusBatchMain = False
                            Exit Function
                        End If

                    Next
                End If
            End With

        Catch ex As System.Exception
            gf_Notes_RptStatusBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one report status batch under the new batch key. Each matching
    ''' row supplies an entity code through pf_EntityCodeTrans, the AllTemplate flag as stored, and
    ''' a template plan code passed through pf_FinNTFSTemplatePlanV2.
    ''' </summary>
    Private Function gf_Notes_RptStatusBatchDetail(ByRef sFinNTFSRptStatusBatchCode As String, ByRef sFinNTFSRptStatusBatchReturnCode As String) As Boolean
        Dim sSQLCmd As String
        Dim rows() As DataRow
        Dim lSqlParameter1 As SqlParameter
        Dim lSqlParameter2 As SqlParameter
        Dim lSqlParameter3 As SqlParameter
        Dim lSqlParameter4 As SqlParameter

        Try
            gf_Notes_RptStatusBatchDetail = True
            sSQLCmd = "Finproc_Rpt_BatchNTFS_RptStatus_DetailInsert"

            lSqlParameter1 = New SqlParameter("@Fin_NTFS_RptStatusBatch_Code", SqlDbType.Int)
            lSqlParameter2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lSqlParameter3 = New SqlParameter("@AllTemplate", SqlDbType.Bit)
            lSqlParameter4 = New SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)

            With dtRptBatchNTFSRptStatusDetail
                ' As a filter example, old code 4 gives Fin_NTFS_RptStatusBatch_Code = '4'; no
                ' match means no inserts and a True result.
                rows = .Select("Fin_NTFS_RptStatusBatch_Code = '" & sFinNTFSRptStatusBatchCode & "'")
            End With

            If rows.Length > 0 Then
                For intLoop As Integer = 0 To rows.Length - 1
                    lSqlParameter1.Value = sFinNTFSRptStatusBatchReturnCode
                    lSqlParameter2.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(rows(intLoop).Item("EntityCode"))))
                    ' AllTemplate is bound without a helper, so a DBNull value reaches the
                    ' procedure as SQL NULL.
                    lSqlParameter3.Value = rows(intLoop).Item("AllTemplate")
                    lSqlParameter4.Value = pf_FinNTFSTemplatePlanV2(clsExtended.IsDBStrNull(rows(intLoop).Item("Fin_Notes_TemplatePlan_Code")))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter2, lSqlParameter3, lSqlParameter4) = 0 Then
                        gf_Notes_RptStatusBatchDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As System.Exception
            gf_Notes_RptStatusBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    '============================================
    '=                                            =
    '= Associate Existing TB Data (add 16-Jul-09) =
    '=                                            =
    '============================================
    '-------------------------------------------
    '-                                         -
    '-  Pull Associate Existing TB Data - Main -
    '-                                         -
    '-------------------------------------------
    ''' <summary>
    ''' Inserts the trial-balance association batches and then the detail rows of each one, stopping
    ''' at the first failure.
    ''' </summary>
    Private Function gf_AssoTBDataBatchMain(ByRef lDataset As DataSet) As Boolean
        Try

            ' The result starts True, so an empty main table counts as success.
            gf_AssoTBDataBatchMain = True
            Dim sSQLCmd As String = "Finproc_Trx_Associate_TBData_Batch_MainInsert"
            Dim lDataRow As DataRow
            Dim IntLoop As Integer
            'Main
            With lDataset
                If .Tables.Count > 0 Then
                    ' Both fields are set from the DataSet before any insert, although only the
                    ' main table is read in this function.
                    dtTrxAssociateTBDataBatchMain = .Tables(.Tables.IndexOf("Trx_Associate_TBData_Batch_Main"))
                    dtTrxAssociateTBDataBatchDetail = .Tables(.Tables.IndexOf("Trx_Associate_TBData_Batch_Detail"))

                End If
            End With
            ' Only these five parameters are sent to the procedure, in the order 1, 4, 7, 8 and 9.
            Dim lSqlParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim lSqlParameter4 As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim lSqlParameter7 As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim lSqlParameter8 As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim lSqlParameter9 As New SqlParameter("@Fin_Asso_TBDataReturnCode", SqlDbType.Int)

            'insert
            With dtTrxAssociateTBDataBatchMain
                If .Rows.Count > 0 Then

                    For IntLoop = 0 To .Rows.Count - 1
                        lDataRow = .Rows(IntLoop)


                        lSqlParameter1.Value = gCompanyCode
                        lSqlParameter4.Value = clsExtended.IsDBStrNull(lDataRow.Item("DefaultDirectory"))

                        lSqlParameter7.Value = clsExtended.IsDBStrNull(lDataRow.Item("BatchName"))
                        lSqlParameter8.Value = gLoginId
                        ' The output parameter returns the new association key, which is passed on
                        ' for the detail rows.
                        lSqlParameter9.Direction = ParameterDirection.Output

                        ' A 0 return stops the import with False before any detail rows for this
                        ' batch are attempted.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, lSqlParameter1, lSqlParameter4, lSqlParameter7, lSqlParameter8, lSqlParameter9) = 0 Then
                            gf_AssoTBDataBatchMain = False
                            Exit Function
                        End If


                        'Detail
                        If gf_AssoTBDataBatchDetail(clsExtended.IsDBStrNull(lDataRow.Item("Fin_Associate_TBData_Code")), lSqlParameter9.Value) = False Then
                            gf_AssoTBDataBatchMain = False
                            Exit Function
                        End If

                    Next

                End If
            End With

        Catch ex As System.Exception
            ' Exceptions, such as one raised for a missing named table, are reported and turn the
            ' result into False.
            gf_AssoTBDataBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
End Class
