' Exports the interco elimination setup shown on screen to an Excel template file.
' gf_ExportTemplate first clears the export tables. It then fills lDSExport: the main row through
' gf_InitializeExcelMain, the grid data through gf_InitializeExcelDetail and the lookup lists
' through gf_InitializeExcelList. After that it hands the dataset to a report-based exporter that
' writes an .xls file into the chosen folder. Finally it reopens that file through Excel interop
' to rename the sheets, add titles, set number formats, tab colours and frozen panes, and save.
' The steps must run in this order, because the formatting works on sheets that exist only once
' the exporter has written the file.
Imports FMergeBusiness
Imports MelbeTor
Imports RalviRel

Imports DrateTix

Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop
Imports excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Windows.Forms

Partial Public Class clsAutomationIntercoElimination
    Inherits clsData

    ''' <summary>
    ''' Returns True unless a table step fails, the user declines to overwrite an existing file, or
    ''' an exception is caught. sDefaultLoc is the destination folder. The controls are only read
    ''' here to build the export rows. The early exits and the catch block each call
    ''' gf_KillExcelProcess with the Excel application and the workbook before returning.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef sDefaultLoc As String, ByRef txtIntercoDesc As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboAggregate As FMerge_LookUp, ByRef numPercentage As FMerge_NumberBox, ByRef cboAllocateSegment As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef numTracehold As FMerge_NumberBox, ByRef chkSegment As CheckBox, ByRef ChkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboSegmentAllocateVariance As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef dgCOASelect As FMerge_DataGridViewEntry, _
           ByRef dgCOALedger As FMerge_DataGridViewEntry, ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef dgCOAJournal As FMerge_DataGridViewEntry, ByRef txtRemarks As FMerge_TextBox, ByRef chkRevenueEntitySegment As CheckBox) As Boolean

        'Setup Excel Application
        Dim bRes As Boolean
        ' The Excel instance is created before the Try block, so it already exists when an early
        ' exit happens. That is why each exit path passes it to gf_KillExcelProcess.
        Dim xlexcel As New excel.Application
        Dim xlWorkBook As excel.Workbook
        Dim xlWorkSheet As excel.Worksheet
        Dim dlgResult As DialogResult
        Dim strMsg As String
        Dim strDestPath As String
        Dim strExcelFileName As String

        Dim strRptTitle As String
        Dim strReportName As String
        Dim rptViewer As ReportViewer
        Dim strDataSet As String
        Dim strReportFileName As String
        Dim strRptCaption As String
        Dim strRemarks As String

        Dim xlIntercoWorkSheet As excel.Worksheet
        Dim xlSubGroupListWorkSheet As excel.Worksheet
        Dim xlActualEntityListWorkSheet As excel.Worksheet
        Dim xlCOAListWorkSheet As excel.Worksheet
        Dim xlSegmentListWorkSheet As excel.Worksheet
        Dim xlSegmentAdjVarEntityListWorkSheet As excel.Worksheet
        Dim xlEntitySelectionWorkSheet As excel.Worksheet
        Dim xlEntityAccWorkSheet As excel.Worksheet
        Dim xlControlLedgerAccWorkSheet As excel.Worksheet
        Dim xlEntityAccExclusionWorkSheet As excel.Worksheet
        Dim xlAdjVarAccWorkSheet As excel.Worksheet
        Dim xlEntityListWorkSheet As excel.Worksheet

        Try
            ' Starts from success; each failure branch below sets the result back to False.
            gf_ExportTemplate = True

            ' The trimmed folder is later joined to the file name with a backslash, both for the
            ' existence check and when the file is reopened.
            strDestPath = sDefaultLoc.Trim
            strRemarks = ""

            'Setup Report Object
            rptViewer = New ReportViewer

            ' These report, dataset, title and caption names, together with an empty remarks
            ' string, are passed unchanged to gf_ExecuteExcel further down.
            strReportFileName = "Interco_Elimination_Setup.rdlc"
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            strRptTitle = "TemplateReport"
            strRptCaption = "ABC"

            'Initialise table
            gf_ClearDatatable()

            'Initialize Main table
            If Not gf_InitializeExcelMain(txtIntercoDesc, cboInvestingCo, cboEntity, chkIsGroup, cboAggregate, numPercentage, cboAllocateSegment, txtAggregate, numTracehold, chkSegment, ChkReminder, chkAutoReversal, chkReclassType, cboSegmentAllocateVariance, txtRemarks, chkRevenueEntitySegment) Then
                ' No workbook has been opened yet, so xlWorkBook is still Nothing; only the Excel
                ' application is handed over for shutdown.
                gf_ExportTemplate = False
                gf_KillExcelProcess(xlexcel, xlWorkBook)
                Exit Function
            End If

            'Initialize Detail table
            If Not gf_InitializeExcelDetail(dgDetailEntry, dgCOASelect, dgCOALedger, dgCOAExclude, dgCOAJournal) Then
                gf_ExportTemplate = False
                gf_KillExcelProcess(xlexcel, xlWorkBook)
                Exit Function
            End If

            'Initialize List table
            If Not gf_InitializeExcelList() Then
                gf_ExportTemplate = False
                gf_KillExcelProcess(xlexcel, xlWorkBook)
                Exit Function
            End If

            ' The file name joins the fixed prefix with the untrimmed description text. For
            ' example, "ABC Co" gives "Interco_Elimination_Setup_ABC Co", which is then passed
            ' through gs_ReplaceFileNameNotAllowSpecialChar before any path is built from it.
            strExcelFileName = "Interco_Elimination_Setup" & "_" & txtIntercoDesc.Text
            gs_ReplaceFileNameNotAllowSpecialChar(strExcelFileName)

            'Check if file exists, ask the user whether to overwrite it
            If System.IO.File.Exists(strDestPath & "\" & strExcelFileName & ".xls") Then
                ' The check assumes the exporter writes strDestPath\name.xls, the same path
                ' reopened below. If the user answers anything other than Yes, the
                ' NoOverWriteExcel message is shown and the export stops with False.
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dlgResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    ' Alerts are switched off before the shutdown call so Excel raises no prompts
                    ' while closing.
                    xlexcel.DisplayAlerts = False
                    gf_KillExcelProcess(xlexcel, xlWorkBook)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            'Export data to excel
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strRptTitle, strDataSet, strReportFileName, strExcelFileName, strRptCaption, strRemarks, strDestPath)
            ' Reopens the file that gf_ExecuteExcel has just written. The code below finds the
            ' exported sheets by their default names Sheet1 to Sheet12, so the exporter must
            ' produce the sheets in this order.
            xlWorkBook = xlexcel.Workbooks.Open(strDestPath & "\" & strExcelFileName & ".xls")

            'Formatting
            xlIntercoWorkSheet = xlWorkBook.Sheets("Sheet1")
            With xlIntercoWorkSheet

                ' Formats are applied to rows 2 to 10000 only, which leaves the header row and
                ' anything past row 10000 untouched. Column F shows six decimals and column J
                ' shows grouped whole numbers.
                .Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.000000"
                .Range("J2", "J10000").NumberFormat = "###,###,###,###,###,###"

                ' The sheet name comes from a field of the class. Tab colour 44 is given only to
                ' the sheets that receive no title row.
                .Name = strIntercoWsName
                .Tab.ColorIndex = 44
            End With

            xlSubGroupListWorkSheet = xlWorkBook.Sheets("Sheet2")
            With xlSubGroupListWorkSheet

                ' Deletes the exported first row, inserts a new row 1 for the bold title and then
                ' a blank row 2. Traced through: the exported row 2 moves up to row 1 after the
                ' delete, then down to row 2 after the first insert, and ends at row 3. The list
                ' therefore starts below a title row and a blank spacer row.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strSubGroupListWsName

                .Range("A1").EntireRow.Insert()
                ' Turning off wrapping on row 1 keeps a long title such as the adjusting variance
                ' one on a single line.
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub Group List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' Same delete, title and spacer sequence as the sub group list.
            xlActualEntityListWorkSheet = xlWorkBook.Sheets("Sheet3")
            With xlActualEntityListWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strActualEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Actual Entity List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            xlSegmentListWorkSheet = xlWorkBook.Sheets("Sheet4")
            With xlSegmentListWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strSegmentListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Segment Allocation List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            xlSegmentAdjVarEntityListWorkSheet = xlWorkBook.Sheets("Sheet5")
            With xlSegmentAdjVarEntityListWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strSegmentAdjVarEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Segment Allocation for Adjusting Variance Code - Entity List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' This sheet only loses its exported first row and gets the coloured tab; no title or
            ' spacer rows are inserted, so its data starts at row 1.
            xlEntitySelectionWorkSheet = xlWorkBook.Sheets("Sheet6")
            With xlEntitySelectionWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strEntitySelectionWsName
                .Tab.ColorIndex = 44
            End With

            xlEntityAccWorkSheet = xlWorkBook.Sheets("Sheet7")
            With xlEntityAccWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strEntityAccWsName

                ' The "@" format makes column B a text column, and its cells are centred for rows
                ' 2 to 10000.
                .Range("B2", "B10000").NumberFormat = "@"
                .Range("B2", "B10000").HorizontalAlignment = excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            xlControlLedgerAccWorkSheet = xlWorkBook.Sheets("Sheet8")
            With xlControlLedgerAccWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strControlLedgerAccWsName

                ' Column A of the control ledger sheet gets the same text format and centring as
                ' column B of the entity account sheet.
                .Range("A2", "A10000").NumberFormat = "@"
                .Range("A2", "A10000").HorizontalAlignment = excel.Constants.xlCenter

                .Tab.ColorIndex = 44
            End With

            xlEntityAccExclusionWorkSheet = xlWorkBook.Sheets("Sheet9")
            With xlEntityAccExclusionWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strEntityAccExclusionWsName

                ' On the exclusion sheet the text format and centring apply to column D.
                .Range("D2", "D10000").NumberFormat = "@"
                .Range("D2", "D10000").HorizontalAlignment = excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            xlAdjVarAccWorkSheet = xlWorkBook.Sheets("Sheet10")
            With xlAdjVarAccWorkSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strAdjVarAccWsName

                .Range("A2", "A10000").NumberFormat = "@"
                .Range("A2", "A10000").HorizontalAlignment = excel.Constants.xlCenter

                ' Columns C and D of the adjusting variance sheet use grouped whole numbers,
                ' matching column J of the main sheet.
                .Range("C2", "D10000").NumberFormat = "###,###,###,###,###,###"

                .Tab.ColorIndex = 44
            End With

            ' The entity list and chart of account list repeat the title and spacer sequence, so
            ' their data also starts at row 3.
            xlEntityListWorkSheet = xlWorkBook.Sheets("Sheet11")
            With xlEntityListWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            xlCOAListWorkSheet = xlWorkBook.Sheets("Sheet12")
            With xlCOAListWorkSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines is a property of the active window, so each sheet is activated in
            ' turn before gridlines are switched on for it.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                xlWorkSheet.Activate()
                xlexcel.ActiveWindow.DisplayGridlines = True
            Next

            ' The sheet is activated and A1 selected before its freeze reference D2 is passed to
            ' gf_FreezePanel, together with the application and workbook.
            xlIntercoWorkSheet.Activate()
            xlIntercoWorkSheet.Cells(1, 1).Select()
            gf_FreezePanel("D2", xlIntercoWorkSheet, xlexcel, xlWorkBook)

            ' On the chart of account list, B4 lies below the title row, the spacer row and the
            ' exported row that moved to row 3, and to the right of column A.
            xlCOAListWorkSheet.Activate()
            xlCOAListWorkSheet.Cells(1, 1).Select()
            gf_FreezePanel("B4", xlCOAListWorkSheet, xlexcel, xlWorkBook)

            ' Selecting the main sheet again leaves it as the active sheet when the workbook is
            ' saved.
            xlIntercoWorkSheet.Select()

            ' The file is saved in place at the same .xls path, and then Excel is shut down
            ' through the shared helper.
            xlWorkBook.Save()
            gf_KillExcelProcess(xlexcel, xlWorkBook)

        Catch ex As Exception
            ' The message is reworded only when both phrases appear, which is the case for a file
            ' locked by another process. Any other exception text is shown as it is.
            strMsg = ex.Message
            If strMsg.Contains("The process cannot access the file") And strMsg.Contains("because it is being used by another process") Then
                strMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
            ' Alerts are suppressed so that closing Excel after the failure does not ask about
            ' unsaved changes.
            xlexcel.DisplayAlerts = False
            gf_KillExcelProcess(xlexcel, xlWorkBook)
        End Try
    End Function

    ''' <summary>
    ''' Puts exactly one row into the dtExportMain table of lDSExport, built from the header
    ''' controls. Checkbox flags become "Y" or an empty string, and blank numbers become empty
    ''' strings. Any exception is swallowed, and the function just returns False, which the caller
    ''' treats as a failed export.
    ''' </summary>
    Private Function gf_InitializeExcelMain(ByRef txtIntercoDesc As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboAggregate As FMerge_LookUp, ByRef numPercentage As FMerge_NumberBox, ByRef cboAllocateSegment As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef numTracehold As FMerge_NumberBox, ByRef chkSegment As CheckBox, ByRef ChkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboSegmentAllocateVariance As FMerge_LookUp, ByRef txtRemarks As FMerge_TextBox, ByRef chkRevenueEntitySegment As CheckBox) As Boolean
        Dim rowMain As DataRow
        Dim tableMain As DataTable

        Try
            gf_InitializeExcelMain = True
            'Initialize table structure
            tableMain = New DataTable
            ' If lDSExport has no tables, tableMain stays a new DataTable without columns, so the
            ' first column assignment throws and the result is False. If the tables exist but
            ' dtExportMain is missing, IndexOf returns -1, Tables(-1) throws, and the outcome is
            ' the same.
            With lDSExport
                If .Tables.Count > 0 Then
                    tableMain = .Tables(.Tables.IndexOf("dtExportMain"))
                End If
            End With

            ' Clearing first means repeated exports always leave a single main row in the table.
            tableMain.Rows.Clear()
            rowMain = tableMain.NewRow
            rowMain("Description") = txtIntercoDesc.Text.Trim

            ' Group and Entity exclude each other, and the investing company wins. For example,
            ' investing "G1" with entity "E1" gives Group "G1" and Entity "".
            If cboInvestingCo.Text.Trim <> "" Then
                rowMain("Group") = cboInvestingCo.Text.Trim
                rowMain("Entity") = ""
            Else
                rowMain("Group") = ""
                rowMain("Entity") = cboEntity.Text.Trim
            End If

            ' The checkbox decides which of the two aggregate columns gets the lookup text; the
            ' other column is left empty.
            If chkIsGroup.Checked Then
                rowMain("AggregateCode_Group") = cboAggregate.Text.Trim
                rowMain("AggregateCode_Entity") = ""
            Else
                rowMain("AggregateCode_Group") = ""
                rowMain("AggregateCode_Entity") = cboAggregate.Text.Trim
            End If

            If numPercentage.Text.Trim <> "" Then
                ' A non-blank percentage is reformatted through clsExtend.gf_NumBoxFormatNumber
                ' instead of being copied as typed.
                rowMain("PercentageElimination") = clsExtend.gf_NumBoxFormatNumber(numPercentage.Text)
            Else
                rowMain("PercentageElimination") = ""
            End If

            rowMain("SegmentAllocation") = cboAllocateSegment.Text.Trim

            If chkRevenueEntitySegment.Checked Then
                rowMain("RevenueEntitySegment") = "Y"
            Else
                rowMain("RevenueEntitySegment") = ""
            End If


            rowMain("AggregateCode2") = txtAggregate.Text.Trim

            If numTracehold.Text.Trim <> "" Then
                ' The threshold passes through clsExtended.IsDBNumberNull before it is formatted,
                ' unlike the percentage above.
                rowMain("Threshold") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numTracehold.Text))
            Else
                rowMain("Threshold") = ""
            End If

            If chkSegment.Checked Then
                rowMain("InterIntraSegment") = "Y"
            Else
                rowMain("InterIntraSegment") = ""
            End If

            If ChkReminder.Checked Then
                rowMain("ReversalReminder") = "Y"
            Else
                rowMain("ReversalReminder") = ""
            End If

            ' chkAutoReversal fills AutoReversal1, while chkReclassType fills AutoReversal2 below.
            If chkAutoReversal.Checked Then
                rowMain("AutoReversal1") = "Y"
            Else
                rowMain("AutoReversal1") = ""
            End If

            If chkReclassType.Checked Then
                rowMain("AutoReversal2") = "Y"
            Else
                rowMain("AutoReversal2") = ""
            End If

            rowMain("SegmentAllocationAdjVarCode") = cboSegmentAllocateVariance.Text.Trim
            rowMain("Remarks") = txtRemarks.Text.Trim

            ' The row only counts once it is added; an exception before this point leaves the
            ' table cleared and empty.
            tableMain.Rows.Add(rowMain)
        Catch ex As Exception
            gf_InitializeExcelMain = False
            Exit Function
        End Try
    End Function


End Class
