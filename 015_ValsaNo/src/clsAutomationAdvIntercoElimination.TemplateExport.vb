' Builds an Excel setup template for an advanced intercompany elimination from the values on an
' entry screen, and saves it as an .xls file in a chosen folder. gf_ExportTemplate first runs
' three initializer functions over the screen's controls and grids. It then passes the class-level
' lDSExport to a report-based export that writes the workbook. Finally it reopens that file
' through Excel interop to rename its thirteen positional sheets and add titles, number formats,
' tab colours and frozen panes. The Excel instance created at the start is closed through
' gf_KillExcelProcess on every exit path, whether the export succeeds or fails.
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports Microsoft.office.interop.Excel
Imports FMergeBusiness
Imports RalviRel
Imports System.IO
Imports System.Text.RegularExpressions
Partial Public Class clsAutomationAdvIntercoElimination
    Inherits clsData
    '******Worksheet name******'

    '*********Query dataset**********'

    Public Function gf_ExportTemplate(ByRef sDefaultLoc As String, ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                                       ByRef chkIsGroup As System.Windows.Forms.CheckBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                                       ByRef ChkRevenueReminder As System.Windows.Forms.CheckBox, ByRef chkRevenueSegment As System.Windows.Forms.CheckBox, ByRef chkRevenueAutoReversal As System.Windows.Forms.CheckBox, ByRef chkRevenueReclassType As System.Windows.Forms.CheckBox, _
                                                       ByRef ChkUnrealProfReminder As System.Windows.Forms.CheckBox, ByRef chkUnrealProfAutoReversal As System.Windows.Forms.CheckBox, ByRef chkUnrealProfReclassType As System.Windows.Forms.CheckBox, _
                                                       ByRef numTracehold As DrateTix.FMerge_NumberBox, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                                       ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgvUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                                                       ByRef txtRevRemarks As DrateTix.FMerge_TextBox, ByRef txtUPRemarks As DrateTix.FMerge_TextBox, ByRef chkRevenueEntitySegment As System.Windows.Forms.CheckBox) As Boolean
        ' The Excel instance is created before the Try so that the Catch can still reach it.
        ' Because it starts even when the initializers fail, every early return below has to close
        ' it.
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        ' The result starts as True and is set to False only on a failure path, so the success
        ' path simply falls through.
        gf_ExportTemplate = True

        Dim FMergeExcel As Microsoft.Office.Interop.Excel.Worksheet
        Dim strSaveExcel As String
        Dim rptView As Microsoft.Reporting.WinForms.ReportViewer '//Report viewer
        Dim strLocalPath As String
        Dim DialogResult As DialogResult
        Dim lstrRPTName As String
        Dim lstrDataset As String
        Dim lstrReport As String

        Dim lstrHeader As String
        Dim lstrCriteria As String

        Dim IntercoWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim orgHierarchyWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim EntityListWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim InventoryWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim CoaWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim ConstantWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim ReportWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim SubGroupWs As Microsoft.Office.Interop.Excel.Worksheet

        Dim ThdPartyCoWs As Microsoft.Office.Interop.Excel.Worksheet

        Dim ActualEntityLs As Microsoft.Office.Interop.Excel.Worksheet
        Dim SegmentWs As Microsoft.Office.Interop.Excel.Worksheet
        Dim SegmentAdjWs As Microsoft.Office.Interop.Excel.Worksheet


        Try
            ' The save path is the trimmed folder plus a backslash, the file name and ".xls". For
            ' example, a folder "C:\Out" and a description "Group A" give
            ' "C:\Out\Adv_Interco_Elimination_Setup_Group A.xls", before the file-name step below
            ' has run.
            strLocalPath = sDefaultLoc.Trim
            lstrCriteria = ""
            ' A fresh ReportViewer, the .rdlc report name, the dataset name and the empty criteria
            ' are all handed to the export call further down.
            rptView = New Microsoft.Reporting.WinForms.ReportViewer
            lstrReport = "AdvInterco_Elimination_Setup.rdlc"
            lstrDataset = "DS_Temp_Rpt_QuanliyingSummary"
            lstrRPTName = "TemplateReport"
            lstrHeader = "ABC"

            ' Called before the initializers, so whatever it clears is reset before they run.
            gf_ClearDatatable()

            ' The three initializers run in order, and OrElse short-circuits them. A False from
            ' the main-field step skips the detail and list steps, and the export is abandoned
            ' with False.
            If gf_InitializeExcelMain(txtIntercoDesc, cboInvestingCo, chkIsGroup, cboAggregate, ChkRevenueReminder, chkRevenueSegment, chkRevenueAutoReversal, chkRevenueReclassType, ChkUnrealProfReminder, chkUnrealProfAutoReversal, chkUnrealProfReclassType, numTracehold, cboAllocateSegment, cboSegmentAllocateVariance, cboTaxRateCategory, txtRevRemarks, txtUPRemarks, chkRevenueEntitySegment) = False _
                OrElse gf_InitializeExcelDetail(dgDetailEntry, dgCOASelect, dgCOAExclude, dgvUserDefinePercentage, dgCOAJournal) = False _
                OrElse gf_InitializeExcelList() = False Then
                ' Turning alerts off keeps Excel from showing prompts while the instance is shut
                ' down. At this point no workbook has been opened yet.
                xlApp.DisplayAlerts = False
                gf_KillExcelProcess(xlApp, xlWorkBook)
                Return False
            End If

            strSaveExcel = "Adv_Interco_Elimination_Setup_" & txtIntercoDesc.Text
            ' strSaveExcel passes through this step before any path is built from it. The
            ' existence check and the export both use whatever value it holds afterwards.
            gs_ReplaceFileNameNotAllowSpecialChar(strSaveExcel)

            ' Only the .xls name is checked. If the user declines to overwrite, a notice is shown
            ' and nothing is exported. If the user accepts, the export goes ahead and writes to
            ' that same path.
            If File.Exists(strLocalPath & "\" & strSaveExcel & ".xls") Then
                DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                If DialogResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk, False)
                    xlApp.DisplayAlerts = False
                    gf_KillExcelProcess(xlApp, xlWorkBook)
                    Return False
                End If
            End If

            ' The workbook must exist at strLocalPath\strSaveExcel.xls after this call, because
            ' the next step opens it from exactly that path.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptView, lDSExport, lstrRPTName, lstrDataset, lstrReport, strSaveExcel, lstrHeader, lstrCriteria, strLocalPath)

            xlWorkBook = xlApp.Workbooks.Open(strLocalPath & "\" & strSaveExcel & ".xls")

            ' The exported sheets are reached by their default names Sheet1 to Sheet13. If any of
            ' them is missing, the lookup throws and control goes to the Catch.
            IntercoWs = xlWorkBook.Sheets("Sheet1")            '//sheet1 is contained data

            With IntercoWs
                ' This format shows thousands separators with no decimals: 1234567 shows as
                ' 1,234,567, and a zero cell shows blank because # forces no digits. Formatting
                ' stops at row 10000.
                .Range("G2", "G10000").NumberFormat = "###,###,###,###,###,###"
                .Name = strIntercoWsName
                ' Sheets given tab colour 44 share one colour. The list sheets below keep the
                ' default tab colour.
                .Tab.ColorIndex = 44
            End With

            SubGroupWs = xlWorkBook.Sheets("Sheet2")
            With SubGroupWs
                ' Each sheet after Sheet1 loses its first exported row, while Sheet1 keeps its
                ' own. The insert steps that follow then put a bold title in row 1 and a blank row
                ' 2. As a result, content that started on exported row 2 ends up on row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSubGroupListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub Group List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ActualEntityLs = xlWorkBook.Sheets("Sheet3")
            With ActualEntityLs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strActualEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Actual Entity List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            SegmentWs = xlWorkBook.Sheets("Sheet4")
            With SegmentWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSegmentListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Segment Allocation List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            SegmentAdjWs = xlWorkBook.Sheets("Sheet5")
            With SegmentAdjWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSegmentAdjVarEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Segment Allocation for Adjusting Variance Code - Entity List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' This sheet only drops its first exported row and gets renamed. It gets no title row,
            ' so its data starts on row 1.
            ThdPartyCoWs = xlWorkBook.Sheets("Sheet6")
            With ThdPartyCoWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntitySelectionWsName
                .Tab.ColorIndex = 44
            End With

            ConstantWs = xlWorkBook.Sheets("Sheet7")
            With ConstantWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInventoryWsName
                ' The Text format keeps later entries in column B as text, so a code typed as 007
                ' keeps its leading zeros. The values are also centred.
                .Range("B2", "B10000").NumberFormat = "@"
                .Range("B2", "B10000").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            ReportWs = xlWorkBook.Sheets("Sheet8")
            With ReportWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityInventoryExclusionWsName
                ' Column D gets the same text format and centring as column B on the sheet above.
                .Range("D2", "D10000").NumberFormat = "@"
                .Range("D2", "D10000").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Tab.ColorIndex = 44
            End With

            Dim userdefineWs As Microsoft.Office.Interop.Excel.Worksheet
            userdefineWs = xlWorkBook.Sheets("Sheet9")
            With userdefineWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strUserDefPercentageWsName

                ' Six decimal places with thousands separators: 0.5 shows as 0.500000, and 1234.5
                ' shows as 1,234.500000.
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0.000000"
                .Tab.ColorIndex = 44
            End With

            orgHierarchyWs = xlWorkBook.Sheets("Sheet10")
            With orgHierarchyWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strAdjVarAccWsName

                ' The variable name differs from the sheet name it is given. Here column A gets
                ' text and centring, and columns C to D get whole-number separators.
                .Range("A2", "A10000").NumberFormat = "@"
                .Range("A2", "A10000").HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range("C2", "D10000").NumberFormat = "###,###,###,###,###,###"
                .Tab.ColorIndex = 44
            End With


            EntityListWs = xlWorkBook.Sheets("Sheet11")
            With EntityListWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            InventoryWs = xlWorkBook.Sheets("Sheet12")
            With InventoryWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInventoryListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Inventory List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            CoaWs = xlWorkBook.Sheets("Sheet13")
            With CoaWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account List"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the active window rather than to a sheet, so each sheet
            ' has to be activated in turn for the setting to reach it.
            For Each FMergeExcel In xlWorkBook.Worksheets
                FMergeExcel.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            IntercoWs.Activate()
            IntercoWs.Cells(1, 1).Select()
            ' Freezing at C2 keeps row 1 and columns A to B in view while scrolling.
            gf_FreezePanel("C2", IntercoWs, xlApp, xlWorkBook)

            InventoryWs.Activate()
            InventoryWs.Cells(1, 1).Select()
            ' Freezing at B4 keeps column A and rows 1 to 3 in view. On the list sheets those rows
            ' are the title, the blank row and the first row left over from the export.
            gf_FreezePanel("B4", InventoryWs, xlApp, xlWorkBook)

            CoaWs.Activate()
            CoaWs.Cells(1, 1).Select()
            gf_FreezePanel("B4", CoaWs, xlApp, xlWorkBook)

            ' The interco sheet is selected last, so it is the active sheet when the workbook is
            ' saved and reopened.
            IntercoWs.Select()

            ' Saving writes back to the same .xls path that was opened. Excel is closed straight
            ' afterwards, and the function returns True.
            xlWorkBook.Save()
            gf_KillExcelProcess(xlApp, xlWorkBook)
        Catch ex As Exception
            Dim strMessage As String = ex.Message
            ' The common message for a locked file is replaced with a shorter one saying the Excel
            ' file is already open. Both phrases must appear for the replacement to happen.
            If strMessage.Contains("The process cannot access the file") And strMessage.Contains("because it is being used by another process") Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMessage, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
            ' The function returns False, and alerts are turned off before closing so Excel does
            ' not prompt about the half-formatted workbook.
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlWorkBook)
        End Try

    End Function

End Class
