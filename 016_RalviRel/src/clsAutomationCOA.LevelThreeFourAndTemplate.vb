' Saves chart-of-accounts level three and level four rows from DataTables through stored
' procedures, writing an audit-trail entry before each row's insert, and exports an Excel template
' built from the shared export tables. gf_SaveLevelThree inserts each level-three row, reads back
' the new id and writes it into the row and into matching level-four rows that still lack a parent
' id. Calling it first therefore gives gf_SaveLevelFour the parent id it sends as
' @Fin_COA_LevelThree_Code. In both save methods an empty sOtherGroupFileCode means the current
' clsData.GroupId and the ordinary audit call; any other value becomes the group code and selects
' the other-group audit call. gf_ExportTemplate clears and rebuilds the export tables, renders a
' report to an .xls file and then renames its worksheets.
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Data.OleDb


Partial Public Class clsAutomationCOA
    Inherits FMergeBusiness.clsData

#Region "Member Variables"

#End Region

    ''' <summary>
    ''' Returns True unless an audit call, an insert or an exception fails. It stops at the first
    ''' failing row, so rows already processed stay inserted. The parameter objects are built once
    ''' and their values are overwritten for each row.
    ''' </summary>
    Public Function gf_SaveLevelThree(ByRef dtblLevelThree As DataTable, ByRef dtblLevelFour As DataTable, ByRef sOtherGroupFileCode As String) As Boolean
        Dim lcmdParameter1 As SqlClient.SqlParameter
        Dim lcmdParameter2 As SqlClient.SqlParameter
        Dim lcmdParameter3 As SqlClient.SqlParameter
        Dim lcmdParameter4 As SqlClient.SqlParameter
        Dim lcmdParameter5 As SqlClient.SqlParameter
        Dim lcmdParameter6 As SqlClient.SqlParameter
        Dim lcmdParameter7 As SqlClient.SqlParameter
        Dim lsvcGroupCode As String
        Dim lstrSP As String
        Dim i As Integer
        Dim listOnDataGridView As String
        Dim listOnGrid As String
        Dim lrow() As DataRow
        Dim j As Integer

        Try

            gf_SaveLevelThree = True

            lsvcGroupCode = ""

            ' An empty string selects the logged-in group; otherwise the passed code is used both
            ' as @GroupCode and in the other-group audit call.
            If sOtherGroupFileCode = "" Then
                lsvcGroupCode = clsData.GroupId
            Else
                lsvcGroupCode = sOtherGroupFileCode
            End If

            lcmdParameter2 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lcmdParameter4 = New SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)

            lcmdParameter1 = New SqlClient.SqlParameter("@COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            lcmdParameter3 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            lcmdParameter5 = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar)
            lcmdParameter6 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            ' Output parameter that receives the id the procedure assigns to the inserted
            ' level-three row; it is read after each call.
            lcmdParameter7 = New SqlClient.SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.Int)

            lstrSP = "Finproc_M_COA_LevelThreeInsert"

            lcmdParameter7.Direction = ParameterDirection.Output
            lcmdParameter7.Value = ""
            ' The id input is 0 for every row, and it is passed first in the parameter list.
            lcmdParameter4.Value = 0

            With dtblLevelThree

                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        ''Get Data 
                        lcmdParameter2.Value = lsvcGroupCode
                        lcmdParameter1.Value = clsExtended.IsDBStrNull(.Rows(i).Item("COA_LevelThree_Code"))
                        lcmdParameter3.Value = clsExtended.IsDBStrNull(.Rows(i).Item("Description"))
                        lcmdParameter5.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Fin_COA_LevelTwo_Code"))
                        lcmdParameter6.Value = clsData.LoginId

                        ' The audit entry is written before the insert, so a failed audit skips
                        ' this row's insert and ends the whole save with False.
                        If sOtherGroupFileCode = "" Then

                            If clsExtended.gf_AuditTrialInsert("M_COA_LevelThree", "", "", "", lcmdParameter1. _
Value, "", "", "", "", "", "", "", "", "", "Insert", True) = False Then
                                gf_SaveLevelThree = False

                                Exit Function
                            End If

                        Else

                            If clsExtended.gf_AuditTrialOtherGroupFileInsert("M_COA_LevelThree", "", "", "", lcmdParameter1. _
Value, "", "", "", "", "", "", "", "", "", "Insert", True, sOtherGroupFileCode) = False Then
                                gf_SaveLevelThree = False

                                Exit Function
                            End If

                        End If

                        ' A result of 0 from the executor is treated as failure and aborts the
                        ' loop, leaving earlier rows in the database.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lstrSP, lcmdParameter4, lcmdParameter2, lcmdParameter1, _
                                                          lcmdParameter3, lcmdParameter5, _
                                                          lcmdParameter6, lcmdParameter7) = 0 Then
                            gf_SaveLevelThree = False
                            Exit Function

                        End If

                        ' Ids are propagated only when the output parameter holds a non-empty
                        ' value after the call.
                        If clsExtended.IsDBStrNull(lcmdParameter7.Value) <> "" Then

                            'Update dynamic Id to previous Grid 
                            .Rows(i).Item("Fin_COA_LevelThree_Code") = lcmdParameter7.Value

                            'In Case level 3 existed one more times in grid in level 4 : Level 3 grouping 

                            listOnDataGridView = lcmdParameter1.Value

                            'In case have special text like (') in COA_LevelThree_Code. Example: CA 732 ''4'
                            listOnDataGridView = listOnDataGridView.Replace("'", "''")

                            ' Description is escaped the same way as the code because both go into
                            ' the Select filter string below.
                            listOnGrid = lcmdParameter3.Value

                            'In case have special text like (') in Description. Example: CA 732 ''4'
                            listOnGrid = listOnGrid.Replace("'", "''")

                            ' Level-four rows are matched on three things: an empty parent id, the
                            ' same level-three code and the same level-three description (L3Desc).
                            ' For example, a row with code A1 and description Cash builds the
                            ' filter Fin_COA_LevelThree_Code = '' AND COA_LevelThree_Code = 'A1'
                            ' AND L3Desc = 'Cash'. Every match gets the new id, so several
                            ' level-four accounts can share one parent.
                            If dtblLevelFour.Rows.Count > 0 Then
                                lrow = dtblLevelFour.Select("Fin_COA_LevelThree_Code = '' AND COA_LevelThree_Code = '" &
                                                            listOnDataGridView & "' AND L3Desc = '" & listOnGrid & "'")

                                ' When no level-four row matches, only the level-three row itself
                                ' receives the id.
                                If lrow.Length > 0 Then
                                    For j = 0 To lrow.Length - 1
                                        lrow(j).Item("Fin_COA_LevelThree_Code") = lcmdParameter7.Value
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveLevelThree = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts each level-four row and relies on Fin_COA_LevelThree_Code having been filled by
    ''' gf_SaveLevelThree. Like that method, it returns False and stops at the first failed audit or
    ''' insert, and returns False on any exception.
    ''' </summary>
    Public Function gf_SaveLevelFour(ByRef dtblLevelFour As DataTable, ByRef sOtherGroupFileCode As String) As Boolean
        Dim lcmdParameter1 As SqlClient.SqlParameter
        Dim lcmdParameter2 As SqlClient.SqlParameter
        Dim lcmdParameter3 As SqlClient.SqlParameter
        Dim lcmdParameter4 As SqlClient.SqlParameter
        Dim lcmdParameter5 As SqlClient.SqlParameter
        Dim lcmdParameter6 As SqlClient.SqlParameter
        Dim lcmdParameter7 As SqlClient.SqlParameter
        Dim lcmdParameter8 As SqlClient.SqlParameter
        Dim lcmdParameter9 As SqlClient.SqlParameter
        Dim lcmdParameter10 As SqlClient.SqlParameter
        Dim lcmdParameter11 As SqlClient.SqlParameter
        Dim lcmdParameter12 As SqlClient.SqlParameter
        Dim lsvcGroupCode As String
        Dim lstrSP As String
        Dim i As Integer

        Try

            gf_SaveLevelFour = True

            lsvcGroupCode = ""

            If sOtherGroupFileCode = "" Then
                lsvcGroupCode = clsData.GroupId
            Else
                lsvcGroupCode = sOtherGroupFileCode
            End If

            lcmdParameter2 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            lcmdParameter3 = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            lcmdParameter4 = New SqlClient.SqlParameter("@COA_Code", SqlDbType.NVarChar, 100)

            lcmdParameter5 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

            lcmdParameter6 = New SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            lcmdParameter7 = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            lcmdParameter8 = New SqlClient.SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            lcmdParameter9 = New SqlClient.SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            lcmdParameter10 = New SqlClient.SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            lcmdParameter11 = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 100)

            lcmdParameter12 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            ' The returned account id is declared as an output but never read back into the table.
            lcmdParameter1 = New SqlClient.SqlParameter("@Fin_COA_CodeReturn", SqlDbType.Int)

            lstrSP = "Finproc_M_COA_LevelFourInsert"

            lcmdParameter1.Direction = ParameterDirection.Output
            lcmdParameter1.Value = ""
            ' @Fin_COA_Code is sent as 0 for every row.
            lcmdParameter3.Value = 0

            With dtblLevelFour

                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        'Get Data 
                        lcmdParameter2.Value = lsvcGroupCode
                        lcmdParameter4.Value = clsExtended.IsDBStrNull(.Rows(i).Item("COA_Code"))
                        lcmdParameter5.Value = clsExtended.IsDBStrNull(.Rows(i).Item("Description"))
                        lcmdParameter6.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                        lcmdParameter7.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Fin_SubCategoryCode"))
                        ' Cash flow code is always sent as 0 and remarks as an empty string,
                        ' whatever the row contains.
                        lcmdParameter8.Value = 0
                        ' Schedule_Nine is passed as stored in the row, without the null helper
                        ' applied to the other columns, and goes to a Bit parameter.
                        lcmdParameter9.Value = .Rows(i).Item("Schedule_Nine")
                        lcmdParameter10.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Fin_AccountTypeCode"))
                        lcmdParameter11.Value = ""
                        lcmdParameter12.Value = clsData.LoginId

                        ' As in gf_SaveLevelThree, the audit entry precedes the insert and a
                        ' failure ends the save before this row is written.
                        If sOtherGroupFileCode = "" Then

                            If clsExtended.gf_AuditTrialInsert("M_COA_LevelFour", "", "", "", _
lcmdParameter4.Value, "", "", "", "", "", "", "", "", "", "Insert", True) = False Then

                                gf_SaveLevelFour = False

                                Exit Function
                            End If

                        Else

                            If clsExtended.gf_AuditTrialOtherGroupFileInsert("M_COA_LevelFour", "", "", "", _
    lcmdParameter4.Value, "", "", "", "", "", "", "", "", "", "Insert", True, sOtherGroupFileCode) = False Then
                                gf_SaveLevelFour = False

                                Exit Function
                            End If

                        End If


                        ' The parameters are listed with @Fin_COA_Code first and the output
                        ' parameter last; a 0 result aborts the remaining rows.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lstrSP, lcmdParameter3, lcmdParameter2, lcmdParameter4, _
                                                          lcmdParameter5, lcmdParameter6, _
                                                          lcmdParameter7, lcmdParameter8, lcmdParameter9, lcmdParameter10, _
                                                          lcmdParameter11, lcmdParameter12, lcmdParameter1) = 0 Then
                            gf_SaveLevelFour = False
                            Exit Function

                        End If

                    Next

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveLevelFour = False

        End Try

    End Function


    ''' <summary>
    ''' Removes both rows and columns from all ten export tables, so each one can be given a fresh
    ''' schema by the initializers in gf_ExportTemplate. Any exception is discarded and the method
    ''' returns normally.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportOld.Rows.Clear()
            dtExportOld.Columns.Clear()

            dtExportL1.Rows.Clear()
            dtExportL1.Columns.Clear()

            dtExportL2.Rows.Clear()
            dtExportL2.Columns.Clear()

            dtExportL3.Rows.Clear()
            dtExportL3.Columns.Clear()

            dtExportL4.Columns.Clear()
            dtExportL4.Rows.Clear()

            dtExportSegment.Columns.Clear()
            dtExportSegment.Rows.Clear()

            dtExportNewCat.Columns.Clear()
            dtExportNewCat.Rows.Clear()

            dtExportMainCat.Columns.Clear()
            dtExportMainCat.Rows.Clear()

            dtExportSubCat.Columns.Clear()
            dtExportSubCat.Rows.Clear()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the user declines to overwrite, a table fails to initialize, the audit
    ''' entry fails or any exception occurs; otherwise it returns True.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
            ByRef txtFileName As DrateTix.FMerge_TextBox, _
            ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Dim lDialogResult As DialogResult
        Dim lReportView As Microsoft.Reporting.WinForms.ReportViewer
        Dim lstrDataSetName As String
        Dim lstrReportName As String
        Dim lstrExcelName As String
        Dim lstrParameter As String
        Dim lstrFileName As String
        Dim objException As Exception
        Dim message As String
        Dim sPwd As String()
        Dim i As Integer

        Try

            gf_ExportTemplate = True

            Dim lstrFilePath As String = txtDefaultLoc.Text.Trim

            ' The default name is used when the checkbox is ticked or the name box is blank. Group
            ' name, year and period are joined with no separator, so group North, year 24 and
            ' period 5 give COAAutomationTemplate_North_245.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                lstrFileName = "COAAutomationTemplate_" & clsData.GroupName & "_" & _
                        clsData.CurrentYear & clsData.CurrentPeriod
            Else
                lstrFileName = txtFileName.Text.Trim
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(lstrFileName)

            ' Only an existing .xls file with this exact name triggers the overwrite prompt; any
            ' answer other than Yes shows an information message and returns False before anything
            ' is cleared.
            If File.Exists(lstrFilePath & "\" & lstrFileName & ".xls") = True Then
                lDialogResult = gclsError.gf_DialogResult("OverWriteExcel")

                If lDialogResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' Clearing columns first prevents the builders below from adding columns to tables
            ' that still hold a previous export's schema.
            gf_ClearDatatable()

            ''Build column header
            gf_BuildDatatable(dtExportMain, strDataTableTypeExcel)
            ' OrElse stops at the first table that fails to initialize, so later tables stay empty
            ' and no file is written. The result of building dtExportMain is not checked.
            If gf_InitializeExportDataTable(dtExportOld, strDataTableTypeExcel, 0) = False OrElse _
               gf_InitializeExportDataTable(dtExportL1, strDataTableTypeCode, 1) = False OrElse _
               gf_InitializeExportDataTable(dtExportL2, strDataTableTypeCode, 2) = False OrElse _
               gf_InitializeExportDataTable(dtExportL3, strDataTableTypeCode, 3) = False OrElse _
               gf_InitializeExportDataTable(dtExportL4, strDataTableTypeCode, 4) = False OrElse _
               gf_InitializeExportDataTable(dtExportSegment, strDataTableTypeSegment, 0) = False OrElse _
               gf_InitializeExportDataTable(dtExportNewCat, strDataTableTypeNewCat, 0) = False OrElse _
               gf_InitializeExportDataTable(dtExportMainCat, strDataTableTypeMainCat, 5) = False OrElse _
               gf_InitializeExportDataTable(dtExportSubCat, strDataTableTypeSubCat, 6) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            lstrParameter = ""
            lReportView = New Microsoft.Reporting.WinForms.ReportViewer

            lstrReportName = "COAAutomation.rdlc"
            lstrDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            lstrExcelName = "COAAutomation"

            ' The report is rendered from lDSExport using the named .rdlc and dataset into
            ' lstrFilePath with the sanitized file name; this call's result is not checked.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, lReportView, lDSExport, lstrExcelName, lstrDataSetName, lstrReportName, lstrFileName, "ABC", lstrParameter, lstrFilePath, "")

            '' change wording of Worksheet Name
            gf_ChangeWorksheetName(lstrFilePath, lstrFileName)

            ' The export audit entry is written after the file exists, so a failed audit returns
            ' False even though the workbook has already been produced.
            If clsExtended.gf_AuditTrialInsert(sFormName, lstrFilePath, lstrFileName, "", _
                                                               "", "", "", "", "", "", "", "", "", "", "Export", False) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            message = ex.Message
            ' A locked-file error is recognized only when both message fragments appear, and it is
            ' then replaced with a shorter text about the workbook already being open.
            If message.Contains("The process cannot access the file") And message.Contains("because it is being used by another process") Then
                message = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

End Class
