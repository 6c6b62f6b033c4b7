' Exports a cash flow source data listing for a selected group or entity and period to an Excel
' .xls file, then reformats that workbook. gf_Validate checks the form inputs.
' gf_ExportCFExtraListing builds the file name and asks before overwriting. It then calls
' gf_ProcessData to run the stored procedure, gf_ChangeDataSetTableName to name its six result
' tables, and gf_ExportReport to render the report. gf_ExportReport in turn calls
' gf_ChangeWorksheetName, which reopens the saved file through Excel automation to add headings,
' rename sheets and freeze panes. Each step returns False to stop the chain, so later steps never
' run on a failed earlier one.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsusercontrolproperties
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient
Imports FMergeBusiness.clsAdvance
Imports Microsoft.Office.Interop

Public Class clsRptCashFlowExtraListing
    Inherits clsData

    ''' <summary>
    ''' Report helper from another class, used here only for its gf_ExecuteExcel call, which writes
    ''' the rendered report to disk.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Holds the user's last answer to the "open the Excel file" prompt shown at the end of
    ''' gf_ChangeWorksheetName.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' These clsData overrides have no body, so each returns the Boolean default False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so only one error marker shows at
    ''' a time: period first, then group or entity, then location.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try

            ErrorProvider.Clear()
            ' Starts as True so that falling through every check reports success.
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Either a group or an entity is enough. The error is attached to the group lookup
            ' even when both are blank.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            ' Only the location check moves focus, to the box the user must type into.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Entry point for the export. It builds "Cash Flow Source Data Listing - &lt;group or
    ''' entity&gt; for &lt;CurrentYear&gt;..." from the chosen report type, then runs data
    ''' retrieval, table naming and the Excel export in that order. Returns False when the user
    ''' declines to overwrite or any step fails.
    ''' </summary>
    Public Function gf_ExportCFExtraListing(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef sLocation As String, _
                                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToDate As System.Windows.Forms.RadioButton) As Boolean

        Try
            gf_ExportCFExtraListing = True
            ErrorProvider.Clear()
            Dim lDSExport As New DataSet()
            Dim strFileName As String = ""
            Dim strPeriod As String = ""

            strFileName = "Cash Flow Source Data Listing - "

            ' The group's Fin_Entity_Main_Code value decides the name part. When it is empty the
            ' entity lookup's text is used, otherwise the group's text.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strFileName = strFileName & cboEntity.Text
            Else
                strFileName = strFileName & cboGroup.Text
            End If

            ' Monthly case. A one-character period such as "3" becomes "03", giving "... for
            ' <CurrentYear>_Period 03".
            If rdYearToPeriod.Checked Then
                strPeriod = cboPeriod.Text
                If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                strFileName = strFileName & " for " & CurrentYear & "_Period " & strPeriod
            End If

            ' Quarterly case, padded the same way. For example "2" becomes "_Quarter 02".
            If rdYearToQuarter.Checked Then
                strPeriod = cboPeriod.Text
                If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                strFileName = strFileName & " for " & CurrentYear & "_Quarter " & strPeriod
            End If

            ' Year-to-date case. The lookup's ReturnValue picks the suffix, and the period text is
            ' appended as is, without the zero padding used above. An unmatched ReturnValue leaves
            ' just the year.
            If rdYearToDate.Checked Then
                strFileName = strFileName & " for " & CurrentYear
                Select Case cboPeriod.ReturnValue
                    Case "FiscalYear"
                        strFileName = strFileName & " YTD"
                    Case "Fin_Quater_Code"
                        strFileName = strFileName & "_Quarter " & cboPeriod.Text & " YTD"
                    Case "FiscalPeriod"
                        strFileName = strFileName & "_Period " & cboPeriod.Text & " YTD"
                End Select
            End If

            ' Runs the finished name through gs_ReplaceFileNameNotAllowSpecialChar before it is
            ' used for both the existence check and the export.
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The path is built as sLocation\name.xls, the same form gf_ChangeWorksheetName later
            ' opens, so the two must stay in step.
            If System.IO.File.Exists(sLocation & "\" & strFileName & ".xls") Then

                ' Answering No cancels the whole export before any data is fetched or any file is
                ' written.
                If gf_ExportFilePrompt(strFileName & ".xls") = DialogResult.No Then
                    gf_ExportCFExtraListing = False
                    Exit Function
                End If

            End If

            ' lDSExport is filled by gf_ProcessData through its ByRef argument and must exist
            ' before the tables can be renamed.
            If Not gf_ProcessData(cboPeriod, cboGroup, cboEntity, rdYearToPeriod, rdYearToQuarter, rdYearToDate, lDSExport) Then
                gf_ExportCFExtraListing = False
                Exit Function
            End If

            ' The table rename must follow retrieval and precede the export, which receives the
            ' renamed tables.
            If Not gf_ChangeDataSetTableName(lDSExport) Then
                gf_ExportCFExtraListing = False
                Exit Function
            End If

            If gf_ExportReport(sLocation, strFileName, cboGroup, cboEntity, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboPeriod, lDSExport) = False Then
                gf_ExportCFExtraListing = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any unexpected error is handed to the shared handler and the export reports failure.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFExtraListing = False
        End Try
    End Function

    ''' <summary>
    ''' Maps the form selections onto the five int parameters of Finproc_Rpt_CashFlow_Extra_Listing
    ''' and replaces lDataSet with the returned DataSet.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                    ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                                     ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                      ByRef lDataSet As DataSet) As Boolean
        Dim SP_Para_GroupCode As SqlParameter
        Dim SP_Para_EntityCode As SqlParameter
        Dim SP_Para_SubGroupCode As SqlParameter
        Dim SP_Para_FromPeriod As SqlParameter
        Dim SP_Para_ReportType As SqlParameter

        Try
            gf_ProcessData = True
            SP_Para_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            SP_Para_SubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            SP_Para_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            SP_Para_FromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            SP_Para_ReportType = New SqlParameter("@iReportType", SqlDbType.Int)

            ' GroupId comes from the shared base and is always sent, whatever the user selects.
            SP_Para_GroupCode.Value = GroupId
            ' Exactly one of sub-group and entity carries a code and the other is sent as 0. A
            ' non-blank group wins even if an entity is also chosen.
            If cboGroup.Text.Trim <> "" Then
                SP_Para_SubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                SP_Para_EntityCode.Value = 0
            Else
                SP_Para_SubGroupCode.Value = 0
                SP_Para_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            ' The selected period's Fin_Period_Code is sent in @FinToPeriod.
            SP_Para_FromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            ' Report type codes: 0 is monthly, 1 is quarterly, 2 is year to date. If no radio
            ' button is checked, the parameter value is left unassigned.
            If rdYearToPeriod.Checked Then SP_Para_ReportType.Value = 0
            If rdYearToQuarter.Checked Then SP_Para_ReportType.Value = 1
            If rdYearToDate.Checked Then SP_Para_ReportType.Value = 2


            ' Execute the stored procedure which retrieves the cash flow source data listing
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_Extra_Listing", _
                                                              SP_Para_GroupCode, _
                                                              SP_Para_SubGroupCode, _
                                                              SP_Para_EntityCode, _
                                                              SP_Para_FromPeriod, _
                                                              SP_Para_ReportType)

        Catch ex As Exception
            ' Shows the error text with an OK button and returns False. lDataSet then keeps
            ' whatever the caller passed in.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessData = False
        End Try

    End Function

    ''' <summary>
    ''' Gives the procedure's result tables fixed names by position. Exactly six tables are
    ''' required, in the order group movement, entity movement, group transfer, entity transfer,
    ''' manual group, manual entity.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Dim i As Integer

        Try
            gf_ChangeDataSetTableName = True
            With lDataSet
                ' No tables, or any count other than six, returns False without a message. The
                ' caller then ends the export quietly.
                If .Tables.Count > 0 Then
                    If .Tables.Count = 6 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "dtExportCFMovGrp"
                            If i = 1 Then .Tables(i).TableName = "dtExportCFMovEntity"
                            If i = 2 Then .Tables(i).TableName = "dtExportCFTrfGrp"
                            If i = 3 Then .Tables(i).TableName = "dtExportCFTrfEntity"
                            If i = 4 Then .Tables(i).TableName = "dtExportManualGrp"
                            If i = 5 Then .Tables(i).TableName = "dtExportManualEntity"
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
        Catch ex As Exception
            ' Errors here are swallowed and reported only through the False result.
            gf_ChangeDataSetTableName = False
        End Try
    End Function


    ''' <summary>
    ''' Renders the renamed tables through a ReportViewer using the CF_SourceDataReport.rdlc layout.
    ''' The file is written to sLocation under strFileName by gf_ExecuteExcel, then
    ''' gf_ChangeWorksheetName post-processes the saved workbook.
    ''' </summary>
    Public Function gf_ExportReport(ByRef sLocation As String, _
                                    ByRef strFileName As String, _
                                    ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                    ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                    ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef lDSExport As DataSet)
        Dim rvwViewerExport As Microsoft.Reporting.WinForms.ReportViewer
        Dim strReportFileName As String
        Dim strDataSetAdapter As String
        Dim strReportTitle As String
        Dim strFieldName As String
        Dim strProjectCode As String
        Try
            ' No return type is declared, so the result is an Object. Callers compare it with
            ' False.
            gf_ExportReport = True
            strProjectCode = ""
            rvwViewerExport = New Microsoft.Reporting.WinForms.ReportViewer()

            strReportFileName = "CF_SourceDataReport.rdlc"
            strDataSetAdapter = "DS_Temp_Rpt_QuanliyingSummary"

            strReportTitle = "Cash Flow Source Data Listing"
            ' The report title, adapter name, field name and empty project code are passed through
            ' to gf_ExecuteExcel unchanged.
            strFieldName = "ABC"

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rvwViewerExport, lDSExport, strReportTitle, strDataSetAdapter, _
                                                                          strReportFileName, strFileName, strFieldName, _
                                                                          strProjectCode, sLocation)

            ' The worksheet step runs only after gf_ExecuteExcel returns, because it opens the
            ' file that call writes.
            If gf_ChangeWorksheetName(sLocation, strFileName, cboGroup, cboEntity, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboPeriod) = False Then
                gf_ExportReport = False
                Exit Function
            End If

        Catch ex As Exception
            Dim errHandle As String
            errHandle = ex.Message
            ' A locked-file error, typically because the workbook is already open in Excel, is
            ' replaced by a shorter message before it is shown.
            If errHandle.Contains("The process cannot access the file") And errHandle.Contains("because it is being used by another process") Then
                errHandle = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(errHandle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportReport = False
        End Try
    End Function

    ''' <summary>
    ''' Reopens the exported .xls through Excel automation. It adds three bold heading rows and a
    ''' blank row to each of the six sheets, renames Sheet1–Sheet6 to match the data tables, freezes
    ''' panes, saves, closes Excel, and offers to open the file.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String,
                                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim objMyConn As New Excel.Application
        Dim objMyNewBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objMyNewSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim objMyNewSheet2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objMyNewSheet3 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objMyNewSheet4 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objMyNewSheet5 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objMyNewSheet6 As Microsoft.Office.Interop.Excel.Worksheet

        Try
            gf_ChangeWorksheetName = True
            Dim strTitle As String = ""
            Dim strPeriod As String
            Dim strHeader As String
            Dim strType As String = ""
            Dim strTitleFileName As String = "Cash Flow Source Data Listing"
            ' Heading row 1 is the group text when the group has any non-blank text, otherwise the
            ' entity text.
            If cboGroup.Text.Trim <> "" Then strHeader = cboGroup.Text Else strHeader = cboEntity.Text
            ' Row 3 title for the monthly case. For example "3" becomes "For financial year :
            ' <CurrentYear>_Period 03 (Monthly)".
            If rdYearToPeriod.Checked Then
                strPeriod = cboPeriod.Text
                If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                strTitle = "For financial year : " & CurrentYear & "_Period " & strPeriod & " (Monthly)"
            End If
            If rdYearToQuarter.Checked Then
                strPeriod = cboPeriod.Text
                If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                strTitle = "For financial year : " & CurrentYear & "_Quarter " & strPeriod & " (Quarterly)"
            End If
            ' Year-to-date title. Only quarter and period selections carry a padded number, so
            ' "FiscalYear" gives just "... (YTD)" and an unmatched type leaves the bare year line.
            If rdYearToDate.Checked Then
                strTitle = "For financial year : " & CurrentYear
                strType = cboPeriod.ReturnValue
                strPeriod = ""
                If strType = "Fin_Quater_Code" Or strType = "FiscalPeriod" Then
                    strPeriod = cboPeriod.Text
                    If strPeriod.Length = 1 Then strPeriod = "0" & strPeriod
                End If
                Select Case strType
                    Case "FiscalYear"
                        strTitle = strTitle & " (YTD)"
                    Case "Fin_Quater_Code"
                        strTitle = strTitle & "_Quarter " & strPeriod & " (YTD)"
                    Case "FiscalPeriod"
                        strTitle = strTitle & "_Period " & strPeriod & " (YTD)"
                End Select
            End If
            ' Opens the file at the same path gf_ExportCFExtraListing checked. A missing
            ' Sheet1–Sheet6 makes the Sheets lookup throw and sends control to the Catch block.
            objMyNewBook = objMyConn.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            objMyNewSheet = objMyNewBook.Sheets("Sheet1")
            With objMyNewSheet
                ' Each insert at row n pushes earlier content down one row. After the four
                ' inserts, the sheet's original row 1 sits at row 5, below the header, listing
                ' title, period title and a blank row 4.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                ' Renaming happens after the rows are added. Sheet names follow the table order
                ' set in gf_ChangeDataSetTableName.
                .Name = "CFMovGrp"
            End With
            objMyNewSheet2 = objMyNewBook.Sheets("Sheet2")
            With objMyNewSheet2
                ' Sheets 2–6 drop their original first row before the headings go in, so their
                ' original row 2 ends up at row 5. Sheet1 keeps its first row.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "CFMovEntity"
            End With
            objMyNewSheet3 = objMyNewBook.Sheets("Sheet3")
            With objMyNewSheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "CFTrfGrp"
            End With
            objMyNewSheet4 = objMyNewBook.Sheets("Sheet4")
            With objMyNewSheet4
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "CFTrfEntity"
            End With
            objMyNewSheet5 = objMyNewBook.Sheets("Sheet5")
            With objMyNewSheet5
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "CFManualGrp"
            End With
            objMyNewSheet6 = objMyNewBook.Sheets("Sheet6")
            With objMyNewSheet6
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strHeader
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = strTitleFileName
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "CFManualEntity"
            End With
            Dim objMyCurrSheet As Excel.Worksheet
            ' The loop covers every worksheet in the book. Activating each sheet is needed because
            ' DisplayGridlines and FreezePanes act on the active window.
            For Each objMyCurrSheet In objMyNewBook.Worksheets
                objMyCurrSheet.Activate()
                objMyConn.ActiveWindow.DisplayGridlines = True
                ' The first two sheets freeze at D6, keeping rows 1–5 and columns A–C visible. All
                ' other sheets freeze at C6, keeping only columns A–B.
                If objMyCurrSheet.Name = objMyNewSheet.Name Or objMyCurrSheet.Name = objMyNewSheet2.Name Then
                    objMyCurrSheet.Range("D6").Select()
                Else
                    objMyCurrSheet.Range("C6").Select()
                End If
                objMyConn.ActiveWindow.FreezePanes = True
            Next
            ' Selecting the first sheet before saving makes it the sheet shown when the file is
            ' next opened.
            objMyNewSheet.Select()
            ' Alerts are turned off so the save does not stop on an Excel prompt.
            objMyConn.DisplayAlerts = False
            objMyNewBook.Save()
            ' Excel is shut down before the prompt, so the file is no longer held when the user
            ' opens it.
            gf_KillExcelProcess(objMyConn, objMyNewBook)
            lngMessage = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            Dim oFileManager As New System.Diagnostics.ProcessStartInfo
            ' With UseShellExecute the .xls path opens in whatever program the system associates
            ' with that file type.
            If lngMessage = MsgBoxResult.Yes Then
                oFileManager.UseShellExecute = True
                oFileManager.FileName = strExportPath & "\" & strFileName & ".xls"
                System.Diagnostics.Process.Start(oFileManager)
            End If
        Catch ex As Exception
            ' On failure, alerts are suppressed and Excel is shut down before the error is shown,
            ' so no hidden Excel instance is left waiting on a dialog.
            gf_ChangeWorksheetName = False
            objMyConn.DisplayAlerts = False
            gf_KillExcelProcess(objMyConn, objMyNewBook)
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End Try
    End Function
End Class
