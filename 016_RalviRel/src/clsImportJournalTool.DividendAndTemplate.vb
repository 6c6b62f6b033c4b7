' Deletes an imported journal and its auto-reversal, re-running the dividend calculation for the
' affected group and entity, and exports an Excel import template that can be pre-filled with
' existing journal movements. On delete, gf_DeleteRecord reads each journal's detail lines through
' gf_RetrieveRecord before deleting them, then passes those lines to pf_Divindend, which looks up
' level-one account codes to decide whether pclsWProcessOBTB.gf_CalculateDiv must run. Every
' failure on that path calls gf_RollbackTrans and returns False. On export, gf_ExportTemplate
' clears the class's shared export tables and rebuilds them, fills the journal table with
' gf_InitializeExportDataTable and six lookup tables with its other overload, renders them through
' a report viewer to an .xls file, and writes an audit entry.
Option Explicit On

Imports MelbeTor
Imports DrateTix
Imports FMergeBusiness
Imports Microsoft.Reporting.WinForms.ReportDataSource
Imports Microsoft.Reporting.WinForms.ReportParameterCollection
Imports Microsoft.Reporting
Partial Public Class clsImportJournalTool

    Inherits clsData

#Region "Declaration Part"

#End Region
#Region "PrivateFunction"

    ''' <summary>
    ''' Re-runs the dividend calculation only when the journal touches exactly one level-one "51"
    ''' account other than gRetainedEarning. With no such account, or two or more, nothing is
    ''' calculated and True is returned. A failed calculation sets the result to False, but the
    ''' previous group/entity is still attempted. ErrorMsg holds whatever the last failing call
    ''' wrote.
    ''' </summary>
    Private Function pf_Divindend(ByRef sSubGroupCode As String, ByRef sEntityCode As String, _
    ByRef dtblJournalDetail As DataTable, ByRef sPrevGroup As String, _
    ByRef sPrevEntity As String, ByRef dtDate As DateTimePicker, _
    ByRef ErrorMsg As String) As Boolean
        ' Starts as True so that a journal needing no calculation, or an empty detail table,
        ' reports success.
        Dim bReturn As Boolean = True
        Dim flkObjTemp As DrateTix.FMerge_LookUp
        Dim flkGroup As DrateTix.FMerge_LookUp
        Dim flkEntity As DrateTix.FMerge_LookUp
        Dim ds As New DataSet
        Dim lCnt As Integer = 0
        Dim sCountedCOA As String = ""

        Dim sSQL As String
        With dtblJournalDetail
            If .Rows.Count > 0 Then
                For intcell = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_COA_Code")) <> "" Then
                        ' Runs one lookup query per detail line that has an account code, so a
                        ' journal of n lines costs up to n round trips; lines with a blank code
                        ' are skipped without a query.
                        sSQL = "SELECT COA_LevelOne_Code FROM ListCOA WITH (NOLOCK) " _
                             & "WHERE GroupCode=@GroupCode " _
                             & "AND Fin_COA_Code=@FinCOACode"
                        Dim paramGroup As New SqlClient.SqlParameter("@GroupCode", GroupId)
                        Dim paramCOA As New SqlClient.SqlParameter("@FinCOACode", clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_COA_Code")))
                        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlClient.SqlParameter() {paramGroup, paramCOA})
                        If ds.Tables.Count > 0 Then
                            If ds.Tables(0).Rows.Count > 0 Then
                                ' Only the first returned row is examined; an account with no
                                ' ListCOA row for this group is never counted.
                                If ds.Tables(0).Rows(0).Item("COA_LevelOne_Code") = "51" Then
                                    ' The retained-earnings account is excluded even though it
                                    ' sits under level one "51".
                                    If .Rows(intcell).Item("Fin_COA_Code") <> gRetainedEarning Then
                                        ' A line on the account counted just before is not counted
                                        ' again, so a debit and a credit on one account count once.
                                        If lCnt = 0 OrElse clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_COA_Code")) <> sCountedCOA Then
                                            ' Counting restarts per distinct run of codes, so
                                            ' lines ordered A, B, A give a count of 3 and the
                                            ' calculation is skipped, while A, A, A give 1.
                                            lCnt = lCnt + 1
                                        End If
                                        sCountedCOA = clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_COA_Code"))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End With
        ' Exactly one qualifying account triggers the calculation; zero or two and more leave
        ' bReturn True and do nothing.
        If lCnt = 1 Then
            flkGroup = New DrateTix.FMerge_LookUp
            flkObjTemp = New DrateTix.FMerge_LookUp
            ' The group and entity lookups are set up through pclsJournalEntry before their IDs
            ' are assigned below.
            pclsJournalEntry.gf_IntializeGrpEntity(flkObjTemp, flkGroup)
            flkGroup.ReturnID(sSubGroupCode, "FIn_Entity_Main_Code")
            flkObjTemp.ReturnID(sEntityCode, "Fin_Entity_Main_Code")
            ' The period passed to gf_CalculateDiv comes from the picker's date, so the caller
            ' chooses which date's period is recalculated.
            Dim sPeriod As String = gf_Period(dtDate.Value)
            ' A failure here does not stop the method: the previous group and entity below are
            ' still processed, and ErrorMsg may be overwritten by that later call.
            If pclsWProcessOBTB.gf_CalculateDiv(flkGroup, flkObjTemp, sPeriod, ErrorMsg) = False Then
                bReturn = False
            End If
            'If there is previous entity & group, then do the calculation for those previous entity & group
            If sPrevEntity <> "" Or sPrevGroup <> "" Then
                Dim sAggEntityCode As String = "0"
                Dim sAggGroupCode As String = "0"
                Dim sPrevEntityCode As String = sPrevEntity
                Dim sPrevGroupCode As String = sPrevGroup
                ' Blank previous codes become "0" so they compare equal to the "0" default of a
                ' blank current lookup, instead of forcing a second calculation.
                If sPrevEntityCode = "" Then
                    sPrevEntityCode = "0"
                End If
                If sPrevGroupCode = "" Then
                    sPrevGroupCode = "0"
                End If
                ' The current codes are read back from the lookups' text, so the comparison below
                ' uses what the lookups now hold, not the raw sEntityCode and sSubGroupCode.
                If flkObjTemp.Text.Trim <> "" Then
                    sAggEntityCode = flkObjTemp.Text("Fin_Entity_Main_Code")
                End If
                If flkGroup.Text.Trim <> "" Then
                    sAggGroupCode = flkGroup.Text("Fin_Entity_Main_Code")
                End If
                'If there is different entity or group, just do the calculation for those previous entity & group
                'Else , it will duplicate the calculation because had calculated above instead of previous entity & group
                If sPrevEntityCode <> sAggEntityCode Or sPrevGroupCode <> sAggGroupCode Then
                    Dim flkPrevGroup As DrateTix.FMerge_LookUp
                    Dim flkPrevEntity As DrateTix.FMerge_LookUp
                    Dim bProcessPrev As Boolean
                    flkPrevGroup = New DrateTix.FMerge_LookUp
                    flkPrevEntity = New DrateTix.FMerge_LookUp
                    pclsJournalEntry.gf_IntializeGrpEntity(flkPrevEntity, flkPrevGroup)
                    ' The raw sPrevGroup and sPrevEntity are passed here, not the "0"-substituted
                    ' copies used only for the comparison.
                    flkPrevGroup.ReturnID(sPrevGroup, "FIn_Entity_Main_Code")
                    flkPrevEntity.ReturnID(sPrevEntity, "Fin_Entity_Main_Code")
                    bProcessPrev = pclsWProcessOBTB.gf_CalculateDiv(flkPrevGroup, flkPrevEntity, sPeriod, ErrorMsg)

                    If bProcessPrev = False Then
                        bReturn = False
                    End If
                    ' The temporary lookups are disposed once the previous calculation is done;
                    ' the current ones are disposed after this block at the end of the If.
                    flkPrevGroup.Dispose()
                    flkPrevEntity.Dispose()
                End If
            End If
            flkGroup.Dispose()
            flkObjTemp.Dispose()
        End If
        Return bReturn
    End Function

    ''' <summary>
    ''' Removes a journal and, when sFinReverseCode is set, its reversal journal first,
    ''' recalculating dividends after each delete; returns True when sFinCode is empty or "0", and
    ''' False after rolling back on any failed step or exception.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
    ByRef sFinReverseCode As String, _
    ByRef dtNextDate As DateTimePicker, _
    ByRef dtblAutoReversalJournalDetail As DataTable, _
    ByRef sEntityCode As String, ByRef sSubGroupCode As String, _
    ByRef sPrevGroup As String, _
    ByRef sPrevEntity As String, ByRef lExcelDataset As DataSet, _
    ByRef sJournalNo As String, ByRef tblErrorLog As DataTable, _
    ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_DeleteRecord = True
            Dim ErrorMsg As String = ""
            If sFinCode <> "" Then
                ' The code "0" is treated as no journal: the function exits with its result
                ' already True and deletes nothing.
                If sFinCode = "0" Then
                    Exit Function
                End If
                If sFinReverseCode <> "" Then

                    '----If its autoreversal, the reversal journal is deleted too and the calculation is done again
                    gf_BuildDetailDataTable(dtblAutoReversalJournalDetail)
                    gf_RetrieveRecord(sFinReverseCode, dtblAutoReversalJournalDetail)
                    ' A failed delete rolls back and exits before the main journal is touched.
                    If pclsJournalEntry.gf_DeleteRecord(sFinReverseCode, True, False, "Trx_JournalEntry") = False Then
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    ' The main record of the reversal journal is removed in a second call,
                    ' separate from the delete above.
                    If pclsJournalEntry.gf_DeleteJustMainRecord(sFinReverseCode, "Trx_JournalEntry") = False Then
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    ' The reversal is recalculated with the caller's current group, entity and
                    ' previous codes, using dtNextDate for the period.
                    If Not pf_Divindend(sSubGroupCode, sEntityCode, dtblAutoReversalJournalDetail, sPrevGroup, sPrevEntity, dtNextDate, ErrorMsg) Then
                        ' On a failed calculation the message is handed to ps_LoopNSetError with
                        ' the journal number and worksheet name, so the error is logged before the
                        ' rollback.
                        ps_LoopNSetError(lExcelDataset, sJournalNo, tblErrorLog, ErrorMsg, sOrWorksheetName)
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function

                    End If

                End If

                '------------------------------Follow showsub
                Dim dtblJournalDetail As New DataTable
                ' As with the reversal, the journal's details are loaded before it is deleted.
                gf_BuildDetailDataTable(dtblJournalDetail)

                gf_RetrieveRecord(sFinCode, dtblJournalDetail)
                Dim dtmDate As New DateTimePicker
                ' dtmDate is passed to pclsJournalEntry.gf_RetrieveRecord together with the
                ' journal code and then supplies the period for the recalculation below.
                pclsJournalEntry.gf_RetrieveRecord(sFinCode, dtmDate)

                If pclsJournalEntry.gf_DeleteRecord(sFinCode, False, False, "Trx_JournalEntry") = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                ' Cleared so that a message left by the reversal's calculation cannot show up as
                ' this call's error.
                ErrorMsg = ""
                ' Here the previous group and entity act as the current ones and empty strings are
                ' passed as previous, so pf_Divindend runs at most one calculation for this
                ' journal.
                If Not pf_Divindend(sPrevGroup, sPrevEntity, dtblJournalDetail, "", "", dtmDate, ErrorMsg) Then
                    ps_LoopNSetError(lExcelDataset, sJournalNo, tblErrorLog, ErrorMsg, sOrWorksheetName)
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function

                End If
                dtmDate.Dispose()
            End If
        Catch ex As Exception
            ' Any exception, including one raised inside pf_Divindend, also rolls back and returns
            ' False.
            gf_RollbackTrans()
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one row per detail line of the journal to dtblJournalDetails without clearing it
    ''' first, so the table must already have the columns set by gf_BuildDetailDataTable; returns
    ''' True even when no lines are found, False only on an exception.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dtblJournalDetails As DataTable) As Boolean
        Try
            gf_RetrieveRecord = True
            Dim ds As New DataSet
            ' ISNULL turns a missing industry, customer location or asset code into 0, and the
            ' forex debit and credit amounts are the ones copied into Debit and Credit.
            Dim sSQL As String = "SELECT JournalNo, Fin_COA_Code, Forex_Debit, Forex_Credit, " _
                                & "       ISNULL(Fin_IndustriesCode,0) AS Fin_IndustriesCode, ISNULL(Fin_Customer_Location,0) AS Fin_Customer_Location, " _
                                & "       ISNULL(Fin_Customer_Assets,0) AS Fin_Customer_Assets FROM Trx_Journal_Main A WITH (NOLOCK) " _
                                & "INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " _
                                & "      A.Fin_JournalCode = B.Fin_JournalCode WHERE A.Fin_JournalCode = @FinJournalCode"
            ' A Nothing code is sent as an empty string, which matches no journal and adds no
            ' rows.
            Dim paramCode As New SqlClient.SqlParameter("@FinJournalCode", If(sFinCode, ""))
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlClient.SqlParameter() {paramCode})
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intcell = 0 To .Rows.Count - 1
                                Dim row As DataRow = dtblJournalDetails.NewRow
                                row.Item("JournalNo") = clsExtended.IsDBStrNull(.Rows(intcell).Item("JournalNo"))
                                row.Item("Fin_COA_Code") = clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_COA_Code"))
                                row.Item("Debit") = clsExtended.IsDBNumberNull(.Rows(intcell).Item("Forex_Debit"))
                                row.Item("Credit") = clsExtended.IsDBNumberNull(.Rows(intcell).Item("Forex_Credit"))
                                row.Item("Fin_IndustriesCode") = clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_IndustriesCode"))
                                row.Item("Fin_Customer_Location") = clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_Customer_Location"))
                                row.Item("Fin_Customer_Assets") = clsExtended.IsDBStrNull(.Rows(intcell).Item("Fin_Customer_Assets"))
                                dtblJournalDetails.Rows.Add(row)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Both rows and columns are cleared so that gf_BuildDatatable and the initialisers can
    ''' redefine every export table on each export; any exception here is swallowed and the export
    ''' goes on.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportJournal.Rows.Clear()
            dtExportJournal.Columns.Clear()

            dtExportSubGroup.Rows.Clear()
            dtExportSubGroup.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()
            dtExportBizSeg.Rows.Clear()
            dtExportBizSeg.Columns.Clear()
            dtExportCustLoc.Columns.Clear()
            dtExportCustLoc.Rows.Clear()
            dtExportAssetsLoc.Columns.Clear()
            dtExportAssetsLoc.Rows.Clear()
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "PublicFunction"

    ''' <summary>
    ''' Builds the file name, asks before overwriting an existing file, fills the export tables,
    ''' writes the report to Excel, renames its worksheets and logs the export; returns False on
    ''' refusal, on a failed fill or audit insert, and after reporting an exception.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                  ByRef chkDefaultName As CheckBox, ByRef sFormName As String, ByRef chkWithRecord As CheckBox, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_ExportTemplate = True
            'Export Datatable
            Dim sFileLocation As String = txtDefaultLoc.Text.Trim
            Dim sFileName As String
            ' The default name is used when the box is ticked or the name field is blank; with
            ' GroupName "North" it starts "Import Journal Template_North_" followed by CurrentYear
            ' and CurrentPeriod joined with no separator.
            If chkDefaultName.Checked Or txtFileName.Text.Trim = "" Then
                sFileName = "Import Journal Template_" & GroupName & "_" & CurrentYear & CurrentPeriod
            Else
                sFileName = txtFileName.Text.Trim
            End If
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The overwrite check runs after special characters are replaced, so it tests the name
            ' that is actually written.
            If System.IO.File.Exists(sFileLocation & "\" & sFileName & ".xls") Then
                If Not gclsError.gf_DialogResult("OverWriteExcel") = DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            ' The tables are emptied before the journal table is rebuilt with its Excel column
            ' layout, so no data from an earlier export carries over.
            gf_ClearDatatable()
            gf_BuildDatatable(dtExportJournal, strDataTableTypeExcel)
            ' OrElse stops at the first table that fails, and the remaining lookup tables are not
            ' filled; indexes 0 to 5 select sub-group, entity, chart of accounts, business
            ' segment, customer location and assets location.
            If gf_InitializeExportDataTable(chkWithRecord, cboFromPeriod, cboToPeriod) = False OrElse _
               gf_InitializeExportDataTable(dtExportSubGroup, 0) = False OrElse _
               gf_InitializeExportDataTable(dtExportEntity, 1) = False OrElse _
               gf_InitializeExportDataTable(dtExportCOA, 2) = False OrElse _
               gf_InitializeExportDataTable(dtExportBizSeg, 3) = False OrElse _
               gf_InitializeExportDataTable(dtExportCustLoc, 4) = False OrElse _
               gf_InitializeExportDataTable(dtExportAssetsLoc, 5) = False Then
                Return False
            End If

            Dim strEm As String = ""

            'Display Report
            Dim rptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sReportName As String = "ImportJournalTool.rdlc"
            Dim sRptDataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sRptSPName As String = "ImportJournalTool"
            Dim sSheetName As String = "ABC" 'Do not meanning, Report not used it.
            ' The report runs against lDSExport and writes the Excel file named sFileName into
            ' sFileLocation.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, sRptSPName, sRptDataSetName, sReportName, sFileName, sSheetName, strEm, sFileLocation, "")
            ' The worksheet names are changed only after the file has been written.
            gf_ChangeWorksheetName(sFileLocation, sFileName)
            '================================================================
            'Add Audit Trail
            '================================================================
            If gf_AuditTrialInsert(sFormName, sFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                Return False
            End If
        Catch ex As Exception
            Dim strMEssage As String = ex.Message
            ' A file-lock message from an open workbook is replaced with a shorter one before it
            ' is shown.
            If strMEssage.Contains("The process cannot access the file") And strMEssage.Contains("because it is being used by another process") Then
                strMEssage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMEssage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Fills dtExportJournal only when chkWithRecord is ticked; otherwise the table is left as
    ''' built, empty, and True is returned.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef chkWithRecord As CheckBox, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim strEm As String = ""
            Dim dsGetData As New DataSet
            Dim sSQL As String
            Dim param, param1, param2 As SqlClient.SqlParameter


            If chkWithRecord.Checked Then
                ' Rows are cleared again so that calling this method twice cannot duplicate the
                ' movements.
                dtExportJournal.Rows.Clear()
                param = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                param1 = New SqlClient.SqlParameter("@FromPeriodCode", SqlDbType.Int)
                param2 = New SqlClient.SqlParameter("@ToPeriodCode", SqlDbType.Int)
                param.Value = GroupId
                ' The period codes are read from the lookups' Fin_Period_Code column, so a range
                ' is sent to the procedure as two integer codes.
                param1.Value = cboFromPeriod.Text("Fin_Period_Code")
                param2.Value = cboToPeriod.Text("Fin_Period_Code")
                dsGetData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_JournalImportTool", New SqlClient.SqlParameter() {param, param1, param2})
                With dsGetData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For intcell = 0 To .Rows.Count - 1
                                    Dim row As DataRow = dtExportJournal.NewRow
                                    row.Item("Journal_No") = .Rows(intcell)("JournalNo")
                                    row.Item("Group") = .Rows(intcell)("SubGroup")
                                    row.Item("Entity") = .Rows(intcell)("Entity")
                                    row.Item("Aggregate_Group") = .Rows(intcell)("AggregateGroupCode")
                                    row.Item("Aggregate_Entity") = .Rows(intcell)("AggregateEntityCode")

                                    row.Item("AggregateCode2") = .Rows(intcell)("AggregateCode2")
                                    row.Item("ReversalReminder") = .Rows(intcell)("ReversalReminder")
                                    row.Item("AccCode") = .Rows(intcell)("COA_Code")
                                    row.Item("AccDesc") = .Rows(intcell)("Description")
                                    ' Only Debit and Credit pass through IsDBNumberNull; every
                                    ' other column is copied as returned, so a database null stays
                                    ' null in the template.
                                    row.Item("Debit") = clsExtended.IsDBNumberNull(.Rows(intcell)("Debit"))
                                    row.Item("Credit") = clsExtended.IsDBNumberNull(.Rows(intcell)("Credit"))
                                    row.Item("BizSeg") = .Rows(intcell)("BizSeg")
                                    row.Item("CustLoc") = .Rows(intcell)("CustLoc")
                                    row.Item("AssetsLoc") = .Rows(intcell)("AssetsLoc")
                                    row.Item("Remarks") = .Rows(intcell)("Remarks")
                                    row.Item("InterIntra") = .Rows(intcell)("InterIntra")
                                    row.Item("AutoReversal1") = .Rows(intcell)("AutoReversal1")
                                    row.Item("AutoReversal2") = .Rows(intcell)("AutoReversal2")
                                    dtExportJournal.Rows.Add(row)
                                Next
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' The exception is shown through gclsError, and returning False makes
            ' gf_ExportTemplate stop before any Excel output.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

#End Region
End Class
