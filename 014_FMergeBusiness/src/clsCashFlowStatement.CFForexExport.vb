Option Strict Off
Option Explicit On

Imports DrateTix
Imports FMergeReport.clsReportView
Imports FMergeBusiness.clsSupportingSchedules
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports Microsoft.Reporting.WinForms
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

Partial Public Class clsCashFlowStatement
    Inherits clsData

#Region "Cash Flow Forex"

#Region "Export Cash Flow Forex"

    ''' <summary>
    ''' Runs the forex export for the report type in iType, which is passed through unchanged to the
    ''' data, renaming and report steps. It first gathers the distinct account codes from the Tag of
    ''' the grid's first column, then calls each step in order. It returns True only if every step
    ''' succeeds; any exception is passed to the error handler and gives False.
    ''' </summary>
    Public Function gf_ExportCFCFForex(ByRef sLocation As String,
   ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
    ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp,
   ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, ByRef iType As Integer,
   ByRef blnShowFailMsg As Boolean) As Boolean
        Try
            gf_ExportCFCFForex = True

            Dim lDataSet As New DataSet
            Dim lDataTable As DataTable

            Dim strPeriod, strFinCOACode, strEntityGroupShortDesc, strFileName As String
            Dim lDataRow As DataRow()
            Dim drNew As DataRow
            Dim i As Integer
            strPeriod = cboPeriod.Text
            ' The list is seeded with "0," so it is never empty. It also guarantees that the
            ' trailing-comma trim below always has at least two characters to work on.
            strFinCOACode = "0,"
            ' Pads a one-digit period so file names sort properly; for example, period "3" becomes
            ' "03" in the file name.
            If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod

            strEntityGroupShortDesc = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)

            ' The "_E" suffix and the "_CF_CF_Forex_" part separate this file from the sub-group
            ' export, which builds its name the same way with "_CF_SubGroup_Forex_".
            strFileName = strEntityGroupShortDesc & "_" & CurrentYear & "_" & strPeriod & "_CF_CF_Forex_" & cboSubCategory.Text & "_E"
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' This single-column table only records codes already added, so each code appears in
            ' strFinCOACode at most once.
            lDataTable = New DataTable()
            lDataTable.Columns.Add("Fin_COA_Code", GetType(System.String))

            With dgvNonCashIncome
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows whose first-cell Tag is null or empty carry no account code and are
                        ' skipped.
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Then Continue For

                        ' The filter compares the Tag as a quoted string, so a code already
                        ' recorded returns a match and is not appended again.
                        lDataRow = lDataTable.Select("Fin_COA_Code = '" & (.Rows(i).Cells(0).Tag) & "'")
                        If lDataRow.Length = 0 Then
                            strFinCOACode = strFinCOACode & .Rows(i).Cells(0).Tag & ","
                            drNew = lDataTable.NewRow()
                            drNew("Fin_COA_Code") = .Rows(i).Cells(0).Tag
                            lDataTable.Rows.Add(drNew)
                        End If
                    Next
                End If
            End With

            ' Removes the last comma. For example, tags 101, 205 and 101 build "0,101,205,", which
            ' becomes "0,101,205" and is sent as the @FinCOACode string.
            strFinCOACode = strFinCOACode.Substring(0, strFinCOACode.Length - 1)

            'Retrieve account value record for data extract based on criteria
            If gf_ProcessCFForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, strFinCOACode, iType, lDataSet) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If

            ' The tables must be renamed before rendering; a DataSet that does not have exactly
            ' two tables stops the export here.
            If gf_ChangeDataSetTableName(lDataSet, iType) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If

            If gf_ExportForexReport(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, lDataSet, iType, False) = False Then
                gf_ExportCFCFForex = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFCFForex = False
        End Try
    End Function

#End Region

#Region "Process Export Forex"

    ''' <summary>
    ''' Fills the parameters of Finproc_Rpt_CashFlow_CF_Forex_Supporting and returns the procedure's
    ''' DataSet through the ByRef lDataSet. It returns False after showing the exception message if
    ''' building the parameters or running the call throws.
    ''' </summary>
    Public Function gf_ProcessCFForexData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                                  ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef sFinCOACode As String, ByRef iType As Integer, ByRef lDataSet As DataSet) As Boolean

        Try
            gf_ProcessCFForexData = True

            Dim parameterGroupId As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parameterFromPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim parameterEntitySubGroupCode As SqlParameter = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parameterFinance_SubCategoryCode As SqlParameter = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim parameterFinCOACode As SqlParameter = New SqlParameter("@FinCOACode", SqlDbType.NVarChar)
            Dim parameterTypeCode As SqlParameter = New SqlParameter("@iType", SqlDbType.Int)

            parameterGroupId.Value = GroupId

            ' Group and entity are mutually exclusive. A non-blank group sends its code as
            ' @SubGroupCode with @EntityCode 0; otherwise the entity's code is sent with
            ' @SubGroupCode 0.
            If cboGroup.Text.Trim <> "" Then
                parameterEntitySubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                parameterEntityCode.Value = 0
            Else
                parameterEntitySubGroupCode.Value = 0
                parameterEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If


            ' The period lookup feeds the @FinToPeriod parameter, even though the argument is
            ' named as a from-period.
            parameterFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            parameterFinance_SubCategoryCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")
            parameterFinCOACode.Value = sFinCOACode
            parameterTypeCode.Value = iType

            ' The returned DataSet replaces the one the caller created, which is why lDataSet is
            ' passed ByRef.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_CF_Forex_Supporting",
                                                         parameterGroupId, parameterEntitySubGroupCode, parameterEntityCode,
                                                         parameterFromPeriod, parameterFinance_SubCategoryCode, parameterFinCOACode, parameterTypeCode)


        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessCFForexData = False
        End Try

    End Function

#End Region

#Region "Change dateset table name"

    ''' <summary>
    ''' Renames the two tables by position according to iType. Type 1 gives the TB names, types 3, 4
    ''' and 5 give the CF names, and type 7 gives the sub-group names; for example, type 4 yields
    ''' "dtExportCFForexSummary" and "dtExportCFForexDetail". Any other type leaves the names
    ''' unchanged but still returns True. A DataSet with zero tables, or with a count other than
    ''' two, returns False. An exception also returns False, and no message is shown.
    ''' </summary>
    Public Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet, ByRef iType As Integer) As Boolean
        gf_ChangeDataSetTableName = True
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables.Count = 2 Then
                        Dim j As Integer
                        For j = 0 To .Tables.Count - 1
                            If iType = 1 Then
                                If j = 0 Then .Tables(j).TableName = "dtExportTBForexSummary"
                                If j = 1 Then .Tables(j).TableName = "dtExportTBForexDetail"
                            End If

                            If iType = 3 Or iType = 4 Or iType = 5 Then
                                If j = 0 Then .Tables(j).TableName = "dtExportCFForexSummary"
                                If j = 1 Then .Tables(j).TableName = "dtExportCFForexDetail"
                            End If

                            If iType = 7 Then
                                If j = 0 Then .Tables(j).TableName = "dtExportCFSubGroupForexSummary"
                                If j = 1 Then .Tables(j).TableName = "dtExportCFSubGroupForexDetail"
                            End If

                        Next
                    Else
                        gf_ChangeDataSetTableName = False
                        Exit Function
                    End If
                Else
                    gf_ChangeDataSetTableName = False
                    Exit Function
                End If
            End With
        Catch Ex As Exception
            gf_ChangeDataSetTableName = False
        End Try
    End Function


#End Region

#Region "Export Forex Report to excel worksheet"

    ''' <summary>
    ''' Chooses the RDLC layout from iType, then renders lDSExport to an .xls file through
    ''' gclsReport. It then hands the file to gf_ChangeForexWorksheetName for formatting. On failure
    ''' it shows a message and returns False; a file-lock error is reworded so the user knows the
    ''' workbook is already open.
    ''' </summary>
    Public Function gf_ExportForexReport(ByRef sLocation As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lDSExport As DataSet, ByRef iType As Integer, ByRef blnIsWizard As Boolean)
        Try
            gf_ExportForexReport = True

            Dim msg As String
            Dim strReportPath As String
            Dim strReportCriteria As String
            Dim strReportXSDPath As String
            Dim strReportXSDName As String
            Dim strReportName As String
            Dim strReportTitle As String
            Dim strCompany As String
            Dim objReportViewer As New ReportViewer
            strReportPath = ""
            strReportCriteria = ""

            ' Only types 1, 3, 4, 5 and 7 set a layout path here; for any other type the path
            ' stays "".
            If iType = 1 Then
                strReportPath = "CF_TBForex_Supporting.rdlc"
            End If
            If iType = 3 Then
                strReportPath = "CF_CF_Only_Forex_Supporting.rdlc"
            End If
            If iType = 4 Then
                strReportPath = "CF_WAvg_Forex_Supporting.rdlc"
            End If
            If iType = 5 Then
                strReportPath = "CF_CF_Forex_Supporting.rdlc"
            End If
            If iType = 7 Then
                strReportPath = "CF_SubGroupForex_Supporting.rdlc"
            End If

            strReportXSDName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "Cash Flow Reconcilaition Report"

            Dim OutDir As String = "ABC"
            gclsReport.gf_ExecuteExcel2ReportPara(objReportViewer, _
                                     lDSExport, strReportName, strReportXSDName, _
                                     strReportPath, strFileName, _
                                     OutDir, strReportCriteria, sLocation)
            If gf_ChangeForexWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, iType, blnIsWizard) = False Then
                gf_ExportForexReport = False
                Exit Function
            End If

        Catch ex As Exception
            Dim strMsg As String
            strMsg = ex.Message
            ' Both fragments must appear in the message before the friendlier text replaces it;
            ' any other error is shown as it stands.
            If strMsg.Contains("The process cannot access the file") And strMsg.Contains("because it is being used by another process") Then
                strMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportForexReport = False
        End Try
    End Function
#End Region


#Region "Change column header of the spreadsheet"

    ''' <summary>
    ''' Opens the exported workbook, which must contain sheets named "Sheet1" and "Sheet2". It adds
    ''' a heading block to the first sheet and tidies the second, renames them "Summary" and
    ''' "Detail", and freezes panes on both. It then saves, closes Excel, and asks whether to open
    ''' the file. It returns False on any exception, shows no message of its own, and still closes
    ''' Excel.
    ''' </summary>
    Public Function gf_ChangeForexWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef iType As Integer, ByRef blnIsWizard As Boolean) As Boolean
        ' Excel is started before the Try so that the Catch can always reach xlApp to shut it
        ' down.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass()
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Try
            gf_ChangeForexWorksheetName = True
            Dim strGroup As String
            Dim strEntryWizard As String = ""
            Dim strCurrent As String = ""
            ' The heading shows the group name when one is chosen, otherwise the entity name,
            ' matching the choice made for the procedure parameters.
            If cboGroup.Text.Trim <> "" Then
                strGroup = cboGroup.Text
            Else
                strGroup = cboEntity.Text
            End If
            If blnIsWizard = True Then
                strEntryWizard = "(Wizard)"
            Else
                strEntryWizard = "(Entry)"
            End If
            ' The period label follows a setting held outside this method: "Year" and "Quarter"
            ' get their own labels, and any other value is labelled as the current period.
            If pgTransactionCashFlowYearType = "Year" Then
                strCurrent = "(Current Year)"
            Else
                If pgTransactionCashFlowYearType = "Quarter" Then
                    strCurrent = "(Current Quarter)"
                Else
                    strCurrent = "(Current Period)"
                End If
            End If

            xlBook = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            Dim xlSummarySheet As Excel.Worksheet = xlBook.Sheets.Item("Sheet1")
            With xlSummarySheet
                ' Each insert pushes the rendered report down one row. After the inserts at rows 1
                ' to 5, the report's original first row sits at row 6, under four heading rows and
                ' one blank row.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strGroup
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                ' Types 3 and 5 share one title. Types 6 and 8 have titles here even though the
                ' earlier steps give them no table names or layout; any other type leaves row 2
                ' empty but still bold.
                If iType = 1 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " TB Forex Difference Supporting Schedule"
                End If

                If iType = 3 Or iType = 5 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " CF Forex Difference Supporting Schedule"
                End If

                If iType = 4 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " Weighted Average Forex Difference Supporting Schedule"
                End If
                If iType = 6 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " Adjusted CF Forex Difference Supporting Schedule"
                End If

                If iType = 7 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " Sub-Group Forex Difference Supporting Schedule"
                End If
                If iType = 8 Then
                    .Cells(2, 1) = "Cash Flow " & strEntryWizard & " Adjusted Equity Item CF Forex Difference Supporting Schedule"
                End If

                .Cells(2, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = cboSubCategory.Text
                .Cells(3, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                ' The period's end date is read by period code, converted with CDate, and
                ' formatted as the day, the full month name and a four-digit year. It follows a
                ' label from the error resource strings and the year-type label.
                .Cells(4, 1) = clsError.resourcesError.GetString("PLReport") & " " &
                                Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy") & " " & strCurrent
                .Cells(4, 1).Font.Bold = True

                .Range("A5").EntireRow.Insert()
                .Range("A5").EntireRow.WrapText = False
                .Name = "Summary"
            End With

            Dim xlDetailSheet As Excel.Worksheet = xlBook.Sheets.Item("Sheet2")
            With xlDetailSheet
                ' Removing the first row of the detail sheet, then unmerging and unwrapping
                ' columns A to C, leaves the detail data starting at row 1 with plain cells.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1", "C1").EntireColumn.MergeCells = False
                .Range("A1", "C1").EntireColumn.WrapText = False
                .Name = "Detail"
            End With
            ' Gridlines and freeze panes are properties of the active window, so each sheet must
            ' be activated in turn before they are set.
            For Each xlWorkSheet In xlBook.Worksheets
                xlWorkSheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
                ' On the summary, selecting A7 freezes rows 1 to 6, which keeps the heading block
                ' and the first report row visible. On the detail sheet, F2 freezes row 1 and
                ' columns A to E, while type 6 uses H2 to freeze columns A to G.
                If xlWorkSheet.Name = xlSummarySheet.Name Then
                    xlWorkSheet.Range("A7").Select()
                Else
                    If iType <> 6 Then
                        xlWorkSheet.Range("F2").Select()
                    Else
                        xlWorkSheet.Range("H2").Select()
                    End If
                End If
                xlApp.ActiveWindow.FreezePanes = True
            Next

            ' Selecting the summary before saving makes it the sheet shown when the file is
            ' opened.
            xlSummarySheet.Select()
            ' Alerts are turned off so that Save does not stop on an Excel prompt while no user is
            ' watching the hidden instance.
            xlApp.DisplayAlerts = False
            xlBook.Save()
            ' Excel is released before the question is asked, so the file is no longer held when
            ' the shell opens it.
            gf_KillExcelProcess(xlApp, xlBook)

            lngMessage = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            Dim startInfo As New ProcessStartInfo()
            ' MessageBox.Show returns a DialogResult, and DialogResult.Yes has the same numeric
            ' value as MsgBoxResult.Yes, so this comparison detects the Yes button.
            If lngMessage = MsgBoxResult.Yes Then
                startInfo.UseShellExecute = True
                startInfo.FileName = strExportPath & "\" & strFileName & ".xls"
                System.Diagnostics.Process.Start(startInfo)
            End If
        Catch ex As Exception
            ' On failure Excel is still closed; xlBook may still be Nothing here if opening the
            ' workbook failed.
            gf_ChangeForexWorksheetName = False
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlBook)
        End Try
    End Function


#End Region

#Region "Cash Flow Sub Group Forex"

#Region "Export CF Sub Group Forex"

    ''' <summary>
    ''' Runs the sub-group forex export, which is fixed to type 7 and needs no account-code list.
    ''' Its file name differs only by "_CF_SubGroup_Forex_". The data step is followed by the same
    ''' renaming and report steps as the CF path, and it returns False as soon as any of them fails.
    ''' </summary>
    Public Function gf_ExportCFSubGroupForex(ByRef sLocation As String, _
               ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_ExportCFSubGroupForex = True

            Dim lDataSet As New DataSet

            Dim strPeriod As String
            Dim strEntityGroupShortDesc As String
            Dim strFileName As String

            strPeriod = cboPeriod.Text
            If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod

            strEntityGroupShortDesc = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)


            strFileName = strEntityGroupShortDesc & "_" & CurrentYear & "_" & strPeriod & "_CF_SubGroup_Forex_" & cboSubCategory.Text & "_E"
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            'Retrieve account value record for data extract based on criteria
            If gf_ProcessCFSubGroupForexData(cboPeriod, cboGroup, cboEntity, cboSubCategory, lDataSet) = False Then
                gf_ExportCFSubGroupForex = False
                Exit Function
            End If

            If gf_ChangeDataSetTableName(lDataSet, 7) = False Then
                gf_ExportCFSubGroupForex = False
                Exit Function
            End If

            If gf_ExportForexReport(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, lDataSet, 7, False) = False Then
                gf_ExportCFSubGroupForex = False
                Exit Function
            End If

        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex, False)
            gf_ExportCFSubGroupForex = False
        End Try
    End Function

#End Region

#Region "Process Export CF Sub Group Forex"

    ''' <summary>
    ''' Builds the same group, entity, period and sub-category parameters as gf_ProcessCFForexData,
    ''' without the account list and type. It calls Finproc_Rpt_CashFlow_SubGroup_Forex_Supporting
    ''' and returns its DataSet through the ByRef lDataSet.
    ''' </summary>
    Public Function gf_ProcessCFSubGroupForexData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                                  ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef lDataSet As DataSet) As Boolean

        Try
            gf_ProcessCFSubGroupForexData = True

            Dim parameterGroupId As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parameterEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parameterFromPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim parameterEntitySubGroupCode As SqlParameter = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parameterFinance_SubCategoryCode As SqlParameter = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)


            parameterGroupId.Value = GroupId

            ' As in the CF path, a non-blank group supplies @SubGroupCode and zeroes @EntityCode;
            ' otherwise the entity supplies @EntityCode and @SubGroupCode is 0.
            If cboGroup.Text.Trim <> "" Then
                parameterEntitySubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                parameterEntityCode.Value = 0
            Else
                parameterEntitySubGroupCode.Value = 0
                parameterEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If


            parameterFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            parameterFinance_SubCategoryCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")


            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_SubGroup_Forex_Supporting",
                                                         parameterGroupId, parameterEntitySubGroupCode, parameterEntityCode,
                                                         parameterFromPeriod, parameterFinance_SubCategoryCode)


        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessCFSubGroupForexData = False
        End Try

    End Function

#End Region

#End Region

#End Region
End Class
