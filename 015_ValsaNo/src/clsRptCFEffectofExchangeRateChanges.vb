' Builds the cash-flow "effect of exchange rate changes" report as an Excel workbook. A caller
' validates the form with the gf_Validate overload, then calls
' gf_ExportCFEffectofExchangeRateChanges. That method runs a stored procedure into a DataSet,
' gives its twelve tables fixed names, renders them into an .xls through gf_ExecuteExcel, and then
' reopens that file through Excel automation. There it adds heading rows, renames and freezes each
' sheet, deletes two helper sheets, saves, and asks whether to open the file. Each step returns
' False to stop the chain, and the group-over-entity choice made by the caller's lookups drives
' both the query parameters and the sheet headings.
Option Strict Off
Option Explicit On
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Imports DrateTix
Imports DrateTix.FMerge_LookUp
Imports System.Data.SqlClient

Public Class clsRptCFEffectofExchangeRateChanges
    Inherits FMergeBusiness.clsData

#Region "Class Variable"
    ''' <summary>
    ''' Used only in gf_ExportReport, for its gf_ExecuteExcel call that renders the report to Excel.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only in gf_ChangeWorksheetName to look up the period end date shown in the sheet
    ''' titles.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Holds the answer to the open-file question, which is set and read only inside
    ''' gf_ChangeWorksheetName.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
#End Region

#Region "Overriden Function"

    ''' <summary>
    ''' The base-class overrides do no work here. The Boolean ones fall through to the default
    ''' False, and gf_RetrieveRecord returns Nothing, so this report is driven only by the overload
    ''' and export methods below.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function
#End Region

    ''' <summary>
    ''' Checks the form fields in a fixed order and stops at the first blank one, so at most one
    ''' control shows an error icon per call. An exception is reported and also yields False.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
        ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
        ByRef cboEntity As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef txtFileName As System.Windows.Forms.TextBox) As Boolean

        Try

            ' Starts as valid; each failing check below clears this and exits at once, so later
            ' fields are not examined.
            gf_Validate = True

            ' Removes icons left by an earlier call before any new error is set.
            ErrorProvider.Clear()

            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidCFPeriod"))

                gf_Validate = False
                Exit Function
            End If

            ' Passes if either the group or the entity is filled. When both are blank, the error
            ' is attached to the group box even though an entity would also satisfy the check.
            If cboGroup.Text.Trim() = "" And cboEntity.Text.Trim() = "" Then
                ErrorProvider.SetError(cboGroup, FMergeBusiness.clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If
           

            If txtLocation.Text.Trim() = "" Then
                ErrorProvider.SetError(txtLocation, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                ' Of the four checks, only the location check moves focus to its control.
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If txtFileName.Text.Trim() = "" Then
                ErrorProvider.SetError(txtFileName, FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Function gf_ExportCFEffectofExchangeRateChanges(ByRef ErrorProvider As ErrorProvider, ByRef sLocation As String, _
    ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim lDataSet As New Dataset

        Try
            ' Assumes success; any failing step below sets False and exits, so the later steps
            ' never run after a failure.
            gf_ExportCFEffectofExchangeRateChanges = True
            ErrorProvider.Clear()

            ' The file name goes through the special-character replacement helper before it is
            ' used to build the existing-file path below and the export path later.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)
            ' An existing file triggers a prompt: No cancels the whole export, while any other
            ' answer continues and exports to the same path.
            If System.IO.File.Exists(sLocation & "\" & strFileName & ".xls") Then

                If FMergeBusiness.clsData.gf_ExportFilePrompt(strFileName & ".xls") = DialogResult.No Then
                    gf_ExportCFEffectofExchangeRateChanges = False
                    Exit Function
                End If

            End If

            ' The order is fixed: fetch the data, name its tables, then render and format.
            ' gf_ProcessData replaces the empty DataSet created above, and a wrong table count
            ' makes gf_ChangeDataSetTableName return False without showing a message of its own.
            If gf_ProcessData(cboPeriod, cboGroup, cboEntity, lDataSet) = False Then
                gf_ExportCFEffectofExchangeRateChanges = False
                Exit Function
            End If

            If gf_ChangeDataSetTableName(lDataSet) = False Then
                gf_ExportCFEffectofExchangeRateChanges = False
                Exit Function
            End If

            If gf_ExportReport(sLocation, strFileName, cboGroup, cboEntity, cboPeriod, lDataSet) = False Then
                gf_ExportCFEffectofExchangeRateChanges = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFEffectofExchangeRateChanges = False
        End Try
    End Function

    '-----------------------------end of validation rules------------------------------------
    Private Function gf_ProcessData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef lDataSet As DataSet) As Boolean
        ' Builds four integer parameters for the stored procedure and returns its DataSet through
        ' the ByRef argument. Any failure is shown as an exclamation message and returns False.
        Try
            gf_ProcessData = True

            Dim pGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pSubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim pEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            ' The period code is sent under the name @FinToPeriod, although the combo passed in is
            ' called cboFromPeriod.
            Dim pFinPeriodcode As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)

            ' The top group id comes from the shared clsData value, not from the form.
            pGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' A selected group takes priority. Its code goes to @SubGroupCode and @EntityCode
            ' becomes 0. Only when the group is blank is the entity code sent, with @SubGroupCode
            ' 0. If both are filled, the entity is ignored, and gf_ChangeWorksheetName makes the
            ' same choice for its headings.
            If cboGroup.Text.Trim() <> "" Then
                pSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                pEntityCode.Value = 0
            Else
                pSubGroupCode.Value = 0
                pEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            pFinPeriodcode.Value = cboFromPeriod.Text("Fin_Period_Code")

            ' The stored procedure's result replaces whatever lDataSet held. The table count is
            ' checked only in the next step.
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_EffectofExchangeRateChanges", pGroupCode, pSubGroupCode, pEntityCode, pFinPeriodcode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessData = False
        End Try
    End Function

    ''' <summary>
    ''' Accepts exactly twelve tables and names them by position. Zero tables, any other count, or
    ''' an exception all return False, and nothing is shown to the user, so the export simply stops.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Try
            gf_ChangeDataSetTableName = True

            With lDataSet

                If .Tables.Count > 0 Then
                    ' For example, eleven result sets fail this test and no file is written. With
                    ' twelve, result set 0 becomes dtExportSummary_1, and so on, so the stored
                    ' procedure's output order decides which data each name gets.
                    If .Tables.Count = 12 Then
                        For i As Integer = 0 To .Tables.Count - 1 Step 1
                            If i = 0 Then .Tables.Item(i).TableName = "dtExportSummary_1"
                            If i = 1 Then .Tables.Item(i).TableName = "dtExportSummary_2"
                            If i = 2 Then .Tables.Item(i).TableName = "dtExportCashEqui"
                            If i = 3 Then .Tables.Item(i).TableName = "dtExportEXTB"
                            If i = 4 Then .Tables.Item(i).TableName = "dtExportEXEquity"
                            If i = 5 Then .Tables.Item(i).TableName = "dtExportCFSubGroup"
                            If i = 6 Then .Tables.Item(i).TableName = "dtExportCFSubGroupNCIAcqDispEx"
                            If i = 7 Then .Tables.Item(i).TableName = "dtExportCFSubGroupDispEx"
                            If i = 8 Then .Tables.Item(i).TableName = "dtExportCFSummary"
                            If i = 9 Then .Tables.Item(i).TableName = "dtExportEditCFSummary"
                            If i = 10 Then .Tables.Item(i).TableName = "dtExportCFDetail"
                            If i = 11 Then .Tables.Item(i).TableName = "dtExportEditCFDetail"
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
            gf_ChangeDataSetTableName = False
        End Try
    End Function


    ''' <summary>
    ''' Has no declared return type, so it returns an Object holding True or False. The caller's
    ''' comparison with False works through late binding under Option Strict Off. Formatting
    ''' failures inside gf_ChangeWorksheetName are reported there; this catch covers the rendering
    ''' step.
    ''' </summary>
    Function gf_ExportReport(ByRef sLocation As String, _
                               ByRef strFileName As String, _
                               ByRef cboGroup As FMerge_LookUp, _
                               ByRef cboEntity As FMerge_LookUp, _
                               ByRef cboPeriod As FMerge_LookUp, _
                               ByRef lDSExport As DataSet)
        Dim reportViewer As ReportViewer
        Dim rptdatasource As String
        Dim RDLCName, reportName, Projnumber, Optionstr As String

        Try
            gf_ExportReport = True
            ' An empty option string is handed to gf_ExecuteExcel along with the fixed report
            ' file, data source name, title and project value below.
            Optionstr = ""

            reportViewer = New ReportViewer

            'Fill in Report RDLC File Name
            RDLCName = "CFEffectofExchangeRateChangesReport.rdlc"
            rptdatasource = "DS_Temp_Rpt_QuanliyingSummary"
            reportName = "Cash Flow Reconcilaition Report"

            Projnumber = "ABC"

            ' gf_ChangeWorksheetName next opens sLocation\strFileName.xls, so this call has to
            ' leave the workbook at that path, with sheets named Sheet1 to Sheet10 and beyond, for
            ' the formatting to succeed.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, reportViewer, lDSExport, reportName, rptdatasource, RDLCName, strFileName, Projnumber, Optionstr, sLocation)

            If gf_ChangeWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboPeriod) = False Then
                gf_ExportReport = False
                Exit Function
            End If
        Catch ex As Exception
            Dim strError As String = ex.Message
            ' Both phrases must appear before the system text is replaced with a shorter message
            ' about the Excel file being open. Any other error message is shown unchanged.
            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportReport = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the rendered workbook and reshapes it. Sheet1 to Sheet10 must all exist, since each is
    ''' fetched by name and a missing one throws into the catch. Sheets from the eleventh on are
    ''' treated as per-entity sheets. After that, two helper sheets are dropped, gridlines are
    ''' turned on, the file is saved, Excel is released, and the user is offered the file.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        ' The Excel instance is created with the declaration, before the Try, so the catch block
        ' can always pass it to gf_KillExcelProcess.
        Dim objExcel As New Excel.ApplicationClass
        Dim objWb As Excel.Workbook
        Dim objWs As Excel.Worksheet
        Dim objWs1 As Excel.Worksheet
        Dim objProcstartinfo As ProcessStartInfo
        Dim i As Integer
        Dim strTitle, strtitle1 As String
        Dim strGroup As String
        Try
            gf_ChangeWorksheetName = True

            ' Chooses the same group-over-entity heading that gf_ProcessData used when choosing
            ' its query parameters.
            If cboGroup.Text.Trim() <> "" Then
                strGroup = cboGroup.Text
            Else
                strGroup = cboEntity.Text
            End If

            ' The title joins the PLReport resource text, the period's end date as day, full month
            ' name and four-digit year, and "(YTD)". A period without a date-convertible EndDate
            ' throws here, before the workbook is opened.
            strTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReport") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy") & " (YTD)"

            ' Uses the same path format as the existence check and the export, so a different
            ' location or extension would fail to open.
            objWb = objExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            '********************************************************************************
            '1st Worksheet - Summary
            '********************************************************************************
            objWs1 = objWb.Sheets.Item("Sheet1")
            ' Sheet1 keeps its first row and gains four rows above it. Inserting at A1, A2, A3 and
            ' A4 in turn pushes its original row 1 down to row 5. Rows 1 to 3 receive the heading
            ' text and row 4 stays blank. Freezing at B6 keeps rows 1 to 5 and column A in view.
            With objWs1
                .Activate()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strGroup
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Effect of Exchange Rate Changes Report - Total (As per Statement of Cash Flows)"
                .Cells(2, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False

                'Transfer Sheet1 name to Summary
                .Name = "Summary"

                .Range("B6").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '2nd Worksheet - Detail
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet2")
            With objWs
                .Activate()
                ' Unlike Summary, the first rendered row is deleted before the four inserts. The
                ' original row 2 moves up to row 1 and then back down to row 5, so "Worksheet" in
                ' B5 overwrites that row's second cell.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strGroup
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Effect of Exchange Rate Changes Report - By Entity (As per Statement of Cash Flows)"
                .Cells(2, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strTitle
                .Cells(3, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False

                ' Unmerges column A so the header cells written above are not swallowed by a
                ' merged range.
                .Range("A5").EntireColumn.MergeCells = False
                .Cells(5, 2) = "Worksheet"
                .Cells(5, 2).Font.Bold = True

                'Transfer Sheet2 name to Detail
                .Name = "Detail"

                .Range("C6").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '3rd Worksheet - A
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet3")
            With objWs
                .Activate()
                ' For the lettered sheets A to F, one row is deleted and two are inserted. The
                ' original row 2 ends at row 3, so freezing at F4 keeps the title, a blank row,
                ' the first rendered row and columns A to E visible.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on cash & cash equivalent"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "A"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '4th Worksheet - B
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet4")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on movement of exchange reserve in Entity's trial balance"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "B"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '5th Worksheet - C
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet5")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on movement of other equity items in Entity's trial balance"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "C"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With


            '********************************************************************************
            '6th Worksheet - D
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet6")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Sub-Group Forex Difference"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "D"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '7th Worksheet - E
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet7")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Sub-Group NCI/Acq/Disp - Ex Reserve"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "E"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '8th Worksheet - F
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet8")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash flow sub-group exchange reserve (Disp Subsi)"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "F"

                .Range("F4").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '9th Worksheet - G
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet9")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                ' Sheets G and H also lose column A, so every rendered column shifts one to the
                ' left. With one extra row kept in view, the freeze point is B5.
                .Range("A1").EntireColumn.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Movement Forex Diff"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "G"

                .Range("B5").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            '********************************************************************************
            '10th Worksheet - H
            '********************************************************************************
            objWs = objWb.Sheets.Item("Sheet10")
            With objWs
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireColumn.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Manual Adjustment on Cash Flow Movement Forex Diff"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "H"

                .Range("B5").Select()
                objExcel.ActiveWindow.FreezePanes = True
            End With

            ' Any sheets past the tenth are taken as per-entity sheets. Renaming a sheet does not
            ' change its index, so the forward loop visits each of them once.
            If objWb.Worksheets.Count > 10 Then
                For i = 11 To objWb.Worksheets.Count
                    objWs = objWb.Worksheets(i)
                    objWs.Activate()

                    With objWs
                        .Range("A1", "A1").EntireRow.Delete()
                        .Range("A1").EntireRow.Insert()
                        .Range("A1").EntireRow.WrapText = False
                        .Cells(1, 1) = strGroup
                        .Cells(1, 1).Font.Bold = True

                        ' After the delete and two inserts, the original row 2 sits at row 3.
                        ' Cells(3, 14) is therefore that row's column N, and it becomes the bold
                        ' line in row 2.
                        .Range("A2").EntireRow.Insert()
                        .Range("A2").EntireRow.WrapText = False
                        .Cells(2, 1) = .Cells(3, 14).value
                        .Cells(2, 1).Font.Bold = True

                        .Range("A3").EntireRow.Insert()
                        .Range("A3").EntireRow.WrapText = False
                        ' After the third insert, the same original row 2 is at row 4. Its column
                        ' M becomes the sheet name, and that value must be a legal sheet name not
                        ' already taken, or Excel throws into the catch.
                        .Name = .Cells(4, 13).value

                        ' Columns are deleted from right to left (O, then N, then M) so each
                        ' letter still points at its intended column when deleted.
                        .Range("O4").EntireColumn.Delete()
                        .Range("N4").EntireColumn.Delete()
                        .Range("M4").EntireColumn.Delete()
                        ' Clears merging and wrapping on columns A to C for the whole height of
                        ' the sheet.
                        .Range("A1", "C1").EntireColumn.MergeCells = False
                        .Range("A1", "C1").EntireColumn.WrapText = False

                        .Range("F5").Select()
                        objExcel.ActiveWindow.FreezePanes = True
                    End With
                Next
            End If


            ' Walks backwards because deleting a sheet renumbers the ones after it; going down
            ' keeps every index not yet visited valid. Alerts are off only around Delete, so Excel
            ' shows no confirmation, and only these two exact names are removed.
            For i = objWb.Worksheets.Count To 1 Step -1
                objWs = objWb.Worksheets(i)
                objWs.Activate()

                If objWs.Name = "9999999999zzzzFinmerge" Or objWs.Name = "9999999999zzzzFinmerge(Edit)" Then
                    objExcel.DisplayAlerts = False
                    objWs.Delete()
                    objExcel.DisplayAlerts = True
                End If
            Next

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet is activated
            ' before gridlines are turned on for it.
            For Each objWs In objWb.Worksheets
                objWs.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting Summary last makes it the active sheet stored by the save.
            objWs1.Select()

            ' Alerts are left off for the save and for the release that follows, so neither can
            ' block on a dialog.
            objExcel.DisplayAlerts = False
            objWb.Save()
            ' Excel is released after the save and before the user is asked, so the prompt below
            ' opens a file that this instance has finished with.
            FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, objWb)

            lngMessage = System.Windows.Forms.MessageBox.Show(FMergeBusiness.clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            objProcstartinfo = New ProcessStartInfo
            ' Only Yes launches the file, through the shell's association for .xls. Any other
            ' answer leaves the saved file in place and still returns True.
            If lngMessage = MsgBoxResult.Yes Then
                objProcstartinfo.UseShellExecute = True
                objProcstartinfo.FileName = strExportPath & "\" & strFileName & ".xls"
                System.Diagnostics.Process.Start(objProcstartinfo)
            End If

        Catch ex As Exception
            ' Alerts go off before the instance is released, so the unsaved workbook raises no
            ' save prompt. The error is shown once Excel is shut down.
            gf_ChangeWorksheetName = False
            objExcel.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcel, objWb)
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End Try
    End Function
End Class
