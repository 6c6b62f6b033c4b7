' Pulls cash flow export data for one group or entity and financial period from the stored
' procedure Movement_CashFlow_DataSource_Export and copies it into eight export tables that the
' caller supplies in dsExport. gf_InitializeExcel clears those tables, runs the procedure, names
' its eight result sets by position, and then fills each export table either inline or through one
' of three copy helpers. The helpers share one pattern: find a source table by name in the
' procedure's DataSet, then add one new row per source row to the destination, mapping columns by
' name. The destination tables must already define every column written, since NewRow only
' produces the columns a table has.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData


    ''' <summary>
    ''' Fills the eight export tables in dsExport for one entity or group and period. Returns False
    ''' on any failure. sErrorMsg is set when the procedure returns the wrong number of result
    ''' sets, and to the exception message when any other exception occurs.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef dsExport As DataSet, ByRef sEntityCode As String, ByRef blnEntityIsGroup As Boolean, _
                                        ByRef sExportOption As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sErrorMsg As String) As Boolean

        ' blnResult is set True at the top of the Try; only the two result-set checks and the
        ' Catch turn it to False, so the helpers' outcome never affects it.
        Dim blnResult As Boolean
        ' Each local starts as a new detached DataTable so the Rows.Clear calls below have an
        ' object to work on even when dsExport holds no tables; in that case every fill goes into
        ' these detached tables and nothing reaches dsExport.
        Dim dtblMvGroup, dtblMvEntity, dtblMvTranx, dtblTrfGroup, dtblTrfEntity, dtblTrfL4, dtblManualGroup, _
            dtblManualEntity As DataTable
        Dim dsAllData As DataSet
        Dim pParaGroupCode, pParaEntityCode, pParaIsGroup, pParaFinPeriodCode, pParaExportOption As SqlParameter
        Dim rowSource, rowDestination As DataRow
        Dim iCount As Integer

        Try
            blnResult = True
            dsAllData = New DataSet
            dtblMvGroup = New DataTable
            dtblMvEntity = New DataTable
            dtblMvTranx = New DataTable
            dtblTrfGroup = New DataTable
            dtblTrfEntity = New DataTable
            dtblTrfL4 = New DataTable
            dtblManualGroup = New DataTable
            dtblManualEntity = New DataTable
            With dsExport
                If .Tables.Count > 0 Then
                    ' DataTable is a reference type, so these locals point at the caller's own
                    ' tables and every row added later lands in dsExport. IndexOf returns -1 for a
                    ' missing name, and indexing the collection with -1 throws, which the Catch
                    ' turns into a False result carrying the exception message.
                    dtblMvGroup = .Tables(.Tables.IndexOf("Export1"))
                    dtblMvEntity = .Tables(.Tables.IndexOf("Export2"))
                    dtblMvTranx = .Tables(.Tables.IndexOf("Export3"))
                    dtblTrfGroup = .Tables(.Tables.IndexOf("Export4"))
                    dtblTrfEntity = .Tables(.Tables.IndexOf("Export5"))
                    dtblTrfL4 = .Tables(.Tables.IndexOf("Export6"))
                    dtblManualGroup = .Tables(.Tables.IndexOf("Export7"))
                    dtblManualEntity = .Tables(.Tables.IndexOf("Export8"))
                End If
            End With

            ' Clearing before the procedure runs means a repeated export does not append onto rows
            ' from the previous run; it also means the tables stay empty if the call below fails
            ' or returns the wrong number of result sets.
            dtblMvGroup.Rows.Clear()
            dtblMvEntity.Rows.Clear()
            dtblMvTranx.Rows.Clear()
            dtblTrfGroup.Rows.Clear()
            dtblTrfEntity.Rows.Clear()
            dtblTrfL4.Rows.Clear()
            dtblManualGroup.Rows.Clear()
            dtblManualEntity.Rows.Clear()

            ' @EntityCode and @ExportOption are typed Int but receive strings, so those strings
            ' must hold numeric text for the command to run.
            pParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pParaEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            pParaIsGroup = New SqlParameter("@EntityIsGroup", SqlDbType.Bit)
            pParaFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            pParaExportOption = New SqlParameter("@ExportOption", SqlDbType.Int)

            pParaGroupCode.Value = GroupId
            pParaEntityCode.Value = sEntityCode
            pParaIsGroup.Value = blnEntityIsGroup
            ' The period code is read from the lookup control through its Text accessor with the
            ' column name Fin_Period_Code.
            pParaFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pParaExportOption.Value = sExportOption

            ' The procedure is expected to return eight result sets in a fixed order that matches
            ' the names assigned below.
            dsAllData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_CashFlow_DataSource_Export", _
                                                                       New SqlParameter() {pParaGroupCode, pParaEntityCode, pParaIsGroup, _
                                                                                           pParaFinPeriodCode, pParaExportOption})
            With dsAllData
                If .Tables.Count > 0 Then
                    ' Renaming by position lets the copy steps below look tables up by name, so
                    ' the procedure's result-set order is part of the contract: the sixth set
                    ' (index 5) becomes TrfL4 and must supply COA_Code and Level4, and a reordered
                    ' procedure would feed the wrong columns to each copy.
                    If .Tables.Count = 8 Then
                        For iCount = 0 To .Tables.Count - 1
                            If iCount = 0 Then .Tables(iCount).TableName = "MVGroup"
                            If iCount = 1 Then .Tables(iCount).TableName = "MVEntity"
                            If iCount = 2 Then .Tables(iCount).TableName = "MVTranx"
                            If iCount = 3 Then .Tables(iCount).TableName = "TrfGroup"
                            If iCount = 4 Then .Tables(iCount).TableName = "TrfEntity"
                            If iCount = 5 Then .Tables(iCount).TableName = "TrfL4"
                            If iCount = 6 Then .Tables(iCount).TableName = "ManualGroup"
                            If iCount = 7 Then .Tables(iCount).TableName = "ManualEntity"
                        Next
                    Else
                        ' sErrorMsg is set here for a wrong number of result sets.
                        sErrorMsg = "Error occur while rerieve export data"
                        blnResult = False
                        ' Exit Try skips every copy step and goes straight to the Return, so
                        ' dsExport keeps the empty tables left by the clears above.
                        Exit Try
                    End If
                Else
                    ' Receiving no result sets at all is treated the same as receiving the wrong
                    ' count.
                    sErrorMsg = "Error occur while rerieve export data"
                    blnResult = False
                    Exit Try
                End If
            End With

            'Get MV Group
            Call ps_InitializeMovExportData(dsAllData, "MVGroup", dtblMvGroup, False)
            'Get MV Entity
            Call ps_InitializeMovExportData(dsAllData, "MVEntity", dtblMvEntity, True)
            'Get MV Tranx
            With dsAllData
                ' The count check above already guarantees exactly eight tables, so this test
                ' always passes here.
                If .Tables.Count > 0 Then
                    ' MVTranx is copied inline rather than through ps_InitializeMovExportData
                    ' because it carries only the category and header columns, with no Amount or
                    ' rates.
                    With .Tables(.Tables.IndexOf("MVTranx"))
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                rowDestination = dtblMvTranx.NewRow
                                ' Unlike the helper copies, an exception here, such as a column
                                ' missing from dtblMvTranx, is raised inside this method's own
                                ' Try, so it stops the remaining fills and returns False with the
                                ' message.
                                rowDestination.Item("MainCategoryCode") = .Rows(iCount).Item("MainCategoryCode")
                                rowDestination.Item("MainCategory") = .Rows(iCount).Item("MainCategory")
                                rowDestination.Item("SubCategoryCode") = .Rows(iCount).Item("SubCategoryCode")
                                rowDestination.Item("SubCategory") = .Rows(iCount).Item("SubCategory")
                                ' The source's HeaderCode and Header are stored under CFHeaderCode
                                ' and CFHeader in the export table; the other columns keep their
                                ' names.
                                rowDestination.Item("CFHeaderCode") = .Rows(iCount).Item("HeaderCode")
                                rowDestination.Item("CFHeader") = .Rows(iCount).Item("Header")
                                rowDestination.Item("TransactionHeaderCode") = .Rows(iCount).Item("TransactionHeaderCode")
                                rowDestination.Item("TransactionHeader") = .Rows(iCount).Item("TransactionHeader")
                                dtblMvTranx.Rows.Add(rowDestination)
                            Next
                        End If
                    End With
                End If
            End With

            'Get Trf Group
            Call ps_InitializeTrfExportData(dsAllData, "TrfGroup", dtblTrfGroup, False)
            'Get Trf Entity
            Call ps_InitializeTrfExportData(dsAllData, "TrfEntity", dtblTrfEntity, True)
            'Get Trf L4
            With dsAllData
                If .Tables.Count > 0 Then
                    ' TrfL4 maps COA_Code to AcctCode and Level4 to AcctDesc; as with MVTranx, a
                    ' failure here aborts the rest of the export.
                    With .Tables(.Tables.IndexOf("TrfL4"))
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                rowDestination = dtblTrfL4.NewRow
                                rowDestination.Item("AcctCode") = .Rows(iCount).Item("COA_Code")
                                rowDestination.Item("AcctDesc") = .Rows(iCount).Item("Level4")
                                dtblTrfL4.Rows.Add(rowDestination)
                            Next
                        End If
                    End With
                End If
            End With

            'Get Manual Group
            Call ps_InitializeManualExportData(dsAllData, "ManualGroup", dtblManualGroup)
            'Get Manual Entity
            Call ps_InitializeManualExportData(dsAllData, "ManualEntity", dtblManualEntity)
        Catch ex As Exception
            ' The exception message is passed back so callers can tell why the export failed.
            sErrorMsg = ex.Message
            ' Rows added before the exception stay in the dsExport tables, so a False result can
            ' come with partly filled tables.
            blnResult = False
        End Try

        ' True means the eight result sets arrived and no exception escaped into this method;
        ' failures inside the three helpers do not change it.
        Return blnResult
    End Function

    ''' <summary>
    ''' Copies movement rows from the named result set into dtblMov. blnPutRate is passed True for
    ''' the entity table, which also receives Rate and EquityRate; for the group table those two
    ''' columns are not written.
    ''' </summary>
    Private Sub ps_InitializeMovExportData(ByRef lDataSet As DataSet, ByRef sTableName As String, _
                                           ByRef dtblMov As DataTable, ByRef blnPutRate As Boolean)
        Dim iCount As Integer
        Dim rowDestination As DataRow
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    ' IndexOf gives -1 for an unknown name and the indexer then throws; that
                    ' exception, like any other here, is absorbed by the empty Catch, so the
                    ' destination keeps whatever rows were added before it and the caller still
                    ' reports success.
                    With .Tables(.Tables.IndexOf(sTableName))
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                rowDestination = dtblMov.NewRow
                                rowDestination.Item("MainCategoryCode") = .Rows(iCount).Item("MainCategoryCode")
                                rowDestination.Item("MainCategory") = .Rows(iCount).Item("MainCategory")
                                rowDestination.Item("SubCategoryCode") = .Rows(iCount).Item("SubCategoryCode")
                                rowDestination.Item("SubCategory") = .Rows(iCount).Item("SubCategory")
                                ' Same renaming as the MVTranx copy: HeaderCode and Header become
                                ' CFHeaderCode and CFHeader.
                                rowDestination.Item("CFHeaderCode") = .Rows(iCount).Item("HeaderCode")
                                rowDestination.Item("CFHeader") = .Rows(iCount).Item("Header")
                                rowDestination.Item("TransactionHeaderCode") = .Rows(iCount).Item("TransactionHeaderCode")
                                rowDestination.Item("TransactionHeader") = .Rows(iCount).Item("TransactionHeader")
                                rowDestination.Item("Amount") = .Rows(iCount).Item("Amount")
                                ' With blnPutRate False the source needs no Rate or EquityRate
                                ' column, since these reads are skipped.
                                If blnPutRate = True Then
                                    rowDestination.Item("Rate") = .Rows(iCount).Item("Rate")
                                    rowDestination.Item("EquityRate") = .Rows(iCount).Item("EquityRate")
                                End If
                                dtblMov.Rows.Add(rowDestination)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies transfer rows, each a DrAcct and CrAcct code and description pair with its Amount,
    ''' from the named result set into dtblTrf; blnPutRate adds Rate and EquityRate for the entity
    ''' table, as in the movement helper.
    ''' </summary>
    Private Sub ps_InitializeTrfExportData(ByRef lDataSet As DataSet, ByRef sTableName As String, _
                                           ByRef dtblTrf As DataTable, ByRef blnPutRate As Boolean)
        Dim iCount As Integer
        Dim rowDestination As DataRow
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf(sTableName))
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                rowDestination = dtblTrf.NewRow
                                rowDestination.Item("DrAcctCode") = .Rows(iCount).Item("DrAcctCode")
                                rowDestination.Item("DrAcctDesc") = .Rows(iCount).Item("DrAcctDesc")
                                rowDestination.Item("CrAcctCode") = .Rows(iCount).Item("CrAcctCode")
                                rowDestination.Item("CrAcctDesc") = .Rows(iCount).Item("CrAcctDesc")
                                rowDestination.Item("Amount") = .Rows(iCount).Item("Amount")
                                ' Failure behaviour matches ps_InitializeMovExportData: any
                                ' exception ends the copy silently at the failing row, keeping the
                                ' rows already added.
                                If blnPutRate = True Then
                                    rowDestination.Item("Rate") = .Rows(iCount).Item("Rate")
                                    rowDestination.Item("EquityRate") = .Rows(iCount).Item("EquityRate")
                                End If
                                dtblTrf.Rows.Add(rowDestination)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies manual rows with their category columns, Amount, LocalAmount and the two
    ''' EffectPosting values; there is no rate option, so the group and entity tables are filled
    ''' with the same column set.
    ''' </summary>
    Private Sub ps_InitializeManualExportData(ByRef lDataSet As DataSet, ByRef sTableName As String, _
                                           ByRef dtblManual As DataTable)
        Dim iCount As Integer
        Dim rowDestination As DataRow
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf(sTableName))
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                rowDestination = dtblManual.NewRow
                                rowDestination.Item("MainCategoryCode") = .Rows(iCount).Item("MainCategoryCode")
                                rowDestination.Item("MainCategory") = .Rows(iCount).Item("MainCategory")
                                rowDestination.Item("SubCategoryCode") = .Rows(iCount).Item("SubCategoryCode")
                                rowDestination.Item("SubCategory") = .Rows(iCount).Item("SubCategory")
                                rowDestination.Item("Amount") = .Rows(iCount).Item("Amount")
                                ' Source and destination column names match one to one, so a
                                ' column renamed in the procedure's result set makes this copy
                                ' stop at its first row without any error reaching the caller.
                                rowDestination.Item("EffectPostingOne") = .Rows(iCount).Item("EffectPostingOne")
                                rowDestination.Item("LocalAmount") = .Rows(iCount).Item("LocalAmount")
                                rowDestination.Item("EffectPostingTwo") = .Rows(iCount).Item("EffectPostingTwo")
                                dtblManual.Rows.Add(rowDestination)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

End Class
