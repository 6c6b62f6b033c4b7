' Builds an Excel import/export template workbook for one entity and fiscal period. A report
' definition first renders the export data set to an .xls file through the batch class, and Excel
' automation then reopens that file to strip, format and rename its sheets and to add a guide
' sheet. The sheet-name fields and lDSExport are class-level state shared with the initialization
' routine. gf_ClearDatatable and gf_InitializeExcel must run before the render, and a failed
' initialization ends the method. The Excel instance started at the top is shut down through
' gf_KillExcelProcess on each exit path, including the Catch.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports RalviRel

Partial Public Class clsAutomationIntercoOffset
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Used here only for its gf_ExecuteExcel render step, which writes the .xls file that
    ''' gf_ExportTemplate then reopens and reshapes.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Supplies the entity short description that goes into the default export file name.
    ''' </summary>
    Private pclsCommon As FMergeBusiness.clsCommon

    ''' <summary>
    ''' Names given to the renamed listing sheets; strGuideWsName names the guide sheet appended
    ''' after rendering.
    ''' </summary>
    Private strGuideWsName As String
    Private strEntityListWsName As String
    Private strCOAListWsName As String
    Private strCOAAccSelWsName As String
    Private strCOAControlAccWsName As String
    Private strCOAMapWsName As String
    ''' <summary>
    ''' Export data set handed to the report render as its data source.
    ''' </summary>
    Private lDSExport As DataSet

#Region "Export Template"

    ''' <summary>
    ''' Builds the template for the entity in row intRow of dgvDetail and the period in cboPeriod.
    ''' Returns True on success, or False with sErrorMsg set when the file exists and reimport is
    ''' not allowed, when the export data cannot be loaded, on any exception, or when the audit
    ''' insert fails.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef strLocation As String, _
                                      ByRef intRow As Integer, _
                                      ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                      ByRef sFormName As String, _
                                      ByRef chkAllowReimport As System.Windows.Forms.CheckBox, _
                                      ByRef sErrorMsg As String) As Boolean
        Dim blnResult As Boolean
        ' Excel starts before any check, so the early-exit kill calls always have an application
        ' to close; the workbook variable is still Nothing on those paths because it is only
        ' assigned after the render.
        Dim xlsApplication As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlsWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlsWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsRange As Microsoft.Office.Interop.Excel.Range
        Dim report As Microsoft.Reporting.WinForms.ReportViewer
        Dim strReportTemplate As String
        Dim strRptDataSet As String
        Dim PnlLogoTemplate As String
        Dim AddtionalFilter As String
        Dim SubItem As String
        Dim sEntityCode As String
        Dim sEntityDesc As String
        Dim xlsWsEntityList As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsWsCOAList As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsWsCOAAccSelList As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsWsCOAControlAccList As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsWsCOAMapList As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlsSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim sExportFileName As String
        Dim intLoop As Integer
        Dim objEx As Exception
        Dim sExportOption As String

        Try
            blnResult = True
            AddtionalFilter = ""
            ' These fixed report settings are passed unchanged to gf_ExecuteExcel; the
            ' ReportViewer only hosts the local RDLC report.
            report = New Microsoft.Reporting.WinForms.ReportViewer
            strReportTemplate = "Interco_Offset_E_Template.rdlc"
            strRptDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            PnlLogoTemplate = "TemplateReport"
            SubItem = "ABC"
            ' The entity code comes from the selected grid row and is the key for both data
            ' initialization and the short-description lookup.
            sEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            sExportOption = cboExportOption.Text("ParameterID")
            'delete old dataset before population of new data
            Me.gf_ClearDatatable()
            'initialize excel program and establish dataset population
            If Not gf_InitializeExcel(sExportOption, cboPeriod, sEntityCode, sErrorMsg) Then
                clsExtended.gf_KillExcelProcess(xlsApplication, xlsWorkBook)
                Return False
            End If

            ' A file name stored on the grid row takes precedence over the generated default name.
            sExportFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)

            sEntityDesc = ""
            sEntityDesc = pclsCommon.gf_RetrieveEntityShortDesc(sEntityCode)
            If sExportFileName = "" Then
                ' Example: with short description X, the name becomes "Interco BalTrnx Template -
                ' X - " followed by CurrentYear, an underscore and the selected fiscal period.
                sExportFileName = "Interco BalTrnx Template - " & sEntityDesc & " - " & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                Dim strFileName As String = sExportFileName
                ' Strips one trailing extension case-insensitively, because ".xls" is always
                ' appended later. For example, "Data.XLSX" becomes "Data", so a stored .xlsx name
                ' still produces an .xls file.
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = System.Text.RegularExpressions.Regex.Replace(strFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sExportFileName = strFileName
            End If

            ' Sanitizing happens before the existence check, so the check, the render and the
            ' reopen all use the same name.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sExportFileName)

            ' Only the .xls path is tested, which matches the extension reopened below. If the
            ' file exists and reimport is allowed, the render goes ahead over it.
            If System.IO.File.Exists(strLocation & "\" & sExportFileName & ".xls") = True Then
                If chkAllowReimport.Checked = False Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    ' Alerts are turned off so that closing Excel cannot raise a prompt.
                    xlsApplication.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(xlsApplication, xlsWorkBook)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, report, lDSExport, PnlLogoTemplate, strRptDataSet, strReportTemplate, sExportFileName, SubItem, AddtionalFilter, strLocation)

            ' The rendered file is reopened so it can be reshaped with the Excel object model.
            xlsWorkBook = xlsApplication.Workbooks.Open(strLocation & "\" & sExportFileName & ".xls")

            xlsSheet = CType(xlsWorkBook.Sheets.Item("Sheet1"), Microsoft.Office.Interop.Excel.Worksheet)
            xlsRange = xlsSheet.Columns("I")
            xlsRange.Select()
            xlsRange.Delete()
            xlsSheet.Range("A1", "A1").Select()
            xlsSheet.Range("A2", "D10000").NumberFormat = "@"
            xlsSheet.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            xlsSheet.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.000000"
            ' The main sheet must be renamed here, because the guide sheet is later positioned by
            ' looking up this name.
            xlsSheet.Name = strIntercoWsName
            xlsSheet.Tab.ColorIndex = 6

            ' The listing sheets are found by the names the render gave them, Sheet2 through
            ' Sheet6. A missing name throws and ends in the Catch.
            xlsWsEntityList = CType(xlsWorkBook.Sheets.Item("Sheet2"), Microsoft.Office.Interop.Excel.Worksheet)
            With xlsWsEntityList
                ' The first rendered row is deleted, a title row is inserted at row 1 and a blank
                ' spacer at row 2, so the remaining rendered rows start at row 3. The same steps
                ' repeat for each listing sheet below.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlsWsCOAControlAccList = CType(xlsWorkBook.Sheets.Item("Sheet3"), Microsoft.Office.Interop.Excel.Worksheet)
            With xlsWsCOAControlAccList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAControlAccWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Control Ledger Account - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlsWsCOAList = CType(xlsWorkBook.Sheets.Item("Sheet4"), Microsoft.Office.Interop.Excel.Worksheet)
            With xlsWsCOAList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlsWsCOAAccSelList = CType(xlsWorkBook.Sheets.Item("Sheet5"), Microsoft.Office.Interop.Excel.Worksheet)
            With xlsWsCOAAccSelList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAAccSelWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Account Selection - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            xlsWsCOAMapList = CType(xlsWorkBook.Sheets.Item("Sheet6"), Microsoft.Office.Interop.Excel.Worksheet)
            With xlsWsCOAMapList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAMapWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Account Mapping - Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridlines are a window setting, so each sheet must be activated in turn for the
            ' setting to apply to it.
            For Each xlsWorkSheet In xlsWorkBook.Worksheets
                xlsWorkSheet.Activate()
                xlsApplication.ActiveWindow.DisplayGridlines = True
            Next xlsWorkSheet

            ' The guide sheet is added after the last sheet, so the next line can fetch it by the
            ' highest index.
            xlsWorkBook.Sheets.Add(After:=xlsWorkBook.Worksheets(xlsWorkBook.Worksheets.Count))

            Dim xlsWsGuide As Microsoft.Office.Interop.Excel.Worksheet = xlsWorkBook.Worksheets(xlsWorkBook.Worksheets.Count)
            With xlsWsGuide
                ' Guide labels go in bold in column A, with their explanations in column C. Blank
                ' rows separate the topics.
                .Name = strGuideWsName
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Intercompany Balance/Transactions Data Entry"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Import/Export Template"
                .Cells(2, 1).Font.Bold = True

                .Range("A6").EntireRow.WrapText = False
                .Cells(6, 1) = "Entity/Reference Entity"
                .Cells(6, 1).Font.Bold = True
                .Cells(6, 3) = "Select entity from worksheet ""Entity_List"", only one actual entity is allowed in this column but it may appear in multiple rows."

                .Range("A8").EntireRow.WrapText = False
                .Cells(8, 1) = "Account Code"
                .Cells(8, 1).Font.Bold = True
                .Cells(8, 3) = "Select account code from worksheet ""COA_Control_Acc"""

                .Range("A10").EntireRow.WrapText = False
                .Cells(10, 1) = "Account Description"
                .Cells(10, 1).Font.Bold = True
                .Cells(10, 3) = "Select account description from worksheet ""COA_Control_Acc"""

                .Range("A12").EntireRow.WrapText = False
                .Cells(12, 1) = "Dealing Entity"
                .Cells(12, 1).Font.Bold = True
                .Cells(12, 3) = "Dealing entity is the other party whom you sell to/purchase from or owing from/to;"

                .Range("A13").EntireRow.WrapText = False
                .Cells(13, 3) = "Select dealing entity from workshee ""Entity_List"""

                .Range("A15").EntireRow.WrapText = False
                .Cells(15, 1) = "Assets/(Liabilities),(Income)/Expenses"
                .Cells(15, 1).Font.Bold = True
                .Cells(15, 3) = "Assets & Liabilities items, please enter current period balance;"

                .Range("A16").EntireRow.WrapText = False
                .Cells(16, 3) = "Profit/Loss items, please enter current period movement"

                .Range("A18").EntireRow.WrapText = False
                .Cells(18, 1) = "Currency Code & Currency"
                .Cells(18, 1).Font.Bold = True
                .Cells(18, 3) = "Select currency code & currency from ""Entity_List"". If blank, the default currency is"

                .Range("A19").EntireRow.WrapText = False
                .Cells(19, 3) = "based on currency of the selected entity during importing process"

                .Range("A21").EntireRow.WrapText = False
                .Cells(21, 1) = "Exchange Rate (Default exchange rate if blank)"
                .Cells(21, 1).Font.Bold = True
                .Cells(21, 3) = "Please enter exchange rate (System will use default exchange rate in ObreRix if it is blank)"
            End With

            ' Columns A to C are autofitted after all the text is written so that widths match the
            ' longest entries.
            For intLoop = 1 To 3
                xlsWsGuide.Columns(intLoop).autofit()
            Next

            ' This moves the guide in front of the main data sheet, which relies on the rename
            ' done earlier.
            xlsWsGuide.Move(Before:=xlsWorkBook.Sheets(strIntercoWsName))

            ' Freezing at B2 on the main sheet keeps its header row and first column visible while
            ' scrolling.
            clsExtended.gf_FreezePanel("B2", xlsSheet, xlsApplication, xlsWorkBook)

            ' The guide is selected before saving, so the workbook opens on the guide sheet.
            xlsWsGuide.Select()

            xlsWorkBook.Save()

            ' Excel is closed before the audit insert, so the file is released even when that
            ' insert fails.
            clsExtended.gf_KillExcelProcess(xlsApplication, xlsWorkBook)

            'Insert AuditTrail
            If clsExtended.gf_AuditTrialInsert(sFormName, sExportFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                Return False
            End If

        Catch objEx

            sErrorMsg = objEx.Message
            ' Both substrings must match before the sharing-violation message is replaced with a
            ' shorter one about the file already being open.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnResult = False
            ' On failure, alerts are suppressed and Excel is killed so no instance or prompt is
            ' left behind. Any partly written file is left as it is.
            xlsApplication.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlsApplication, xlsWorkBook)


        End Try

        ' True is returned only when every step and the audit insert succeeded; the early exits
        ' return False directly.
        Return blnResult

    End Function

#End Region

End Class
