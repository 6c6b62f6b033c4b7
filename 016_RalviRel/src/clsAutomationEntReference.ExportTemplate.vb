' Builds an entity-reference Excel template and returns whether the export succeeded. It clears
' the data tables, starts Excel through gf_InitializeExcel and works out the file name. Before
' overwriting an existing file, it asks the user. It then passes the report viewer, dataset, RDLC
' name and target path to pclsConvertingRuleSetupBatch.gf_ExecuteExcel and opens the .xls at that
' path. Through interop it reshapes nine sheets, saves the workbook and closes Excel with
' gf_KillExcelProcess. Each exit path, whether success, early return or exception, calls
' gf_KillExcelProcess, and an audit row is written only after a successful save.
Imports System.Data
Imports System.IO
Imports GraphLibrary.clsDataConnect
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports System.Text
Imports System.Reflection.Assembly
Imports FMergeBusiness.clsExtended
Imports System.Windows.Forms.Form
Imports DrateTix.FMerge_TextBox
Imports Microsoft.Reporting.WinForms
Partial Public Class clsAutomationEntReference
    Inherits clsData

#Region " Export "

    ''' <summary>
    ''' Of the ByRef controls, only their Text and Checked values are read. The result is True only
    ''' when the workbook was saved and the audit insert succeeded; every other path shows a message
    ''' where needed and returns False.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef chkWithRecord As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean
        ' The Excel instance is created outside the Try so the Catch can still close it.
        ' ExcelTemplateBook stays Nothing until the workbook is opened, so early exits pass
        ' Nothing for it.
        Dim ExcelTemplateApp As New Excel.Application
        Dim ExcelTemplateBook As Excel.Workbook
        Try
            ' Nothing reassigns this flag, so reaching the final Return always yields True.
            Dim lErrorStatus As Boolean = True
            Dim sTemplateLocation As String = txtDefaultLoc.Text.Trim
            Dim RangeFromWordToRemove As Excel.Range

            Dim sRDLCTemplateName As String = "EntityReference.rdlc"
            Dim sDataSetTableName As String = "DS_Temp_Rpt_QuanliyingSummary"

            Dim ReportArea As String = "TemplateReport"
            Dim lRptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sCompanyCode As String = String.Empty
            Dim sGroupCode As String = "ABC"

            ' Data tables are cleared before Excel is initialised, and the with-record checkbox
            ' decides how initialisation runs.
            gf_ClearDatatable()
            If Not gf_InitializeExcel(chkWithRecord.Checked) Then
                gclsError.gf_ErrorHandler("Export failed.", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                gf_KillExcelProcess(ExcelTemplateApp, ExcelTemplateBook)
                Return False
            End If
            Dim lFileName As String = txtFileName.Text.Trim

            If lFileName = "" Then
                ' An empty name falls back to a fixed prefix plus GroupName().
                lFileName = "Reference Entity template_" & GroupName()
            Else
                ' Both patterns match only at the end of the name, so "Report.xlsx" becomes "Report".
                lFileName = System.Text.RegularExpressions.Regex.Replace(lFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Order matters for stacked extensions: "a.xls.xlsx" loses ".xlsx" first and then
                ' ".xls", ending as "a", while "Report.xls" passes the first pattern unchanged.
                lFileName = System.Text.RegularExpressions.Regex.Replace(lFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If

            ' The name is cleaned before any path is built from it, so the existence check and the
            ' open use the same cleaned name.
            gs_ReplaceFileNameNotAllowSpecialChar(lFileName)

            ' Only the .xls path is checked, whatever extension the user typed.
            If File.Exists(sTemplateLocation & "\" & lFileName & ".xls") = True Then
                Dim Dresult As DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                ' Any answer other than Yes cancels the export.
                If Dresult = System.Windows.Forms.DialogResult.Yes Then
                    'Do Nothing
                Else
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                    ExcelTemplateApp.DisplayAlerts = False
                    gf_KillExcelProcess(ExcelTemplateApp, ExcelTemplateBook)
                    Return False
                End If
            End If

            ' lDSExport is a class-level dataset filled elsewhere. The code below expects an .xls
            ' at sTemplateLocation\lFileName after this call.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, lRptViewer, lDSExport, ReportArea, sDataSetTableName, sRDLCTemplateName, lFileName, sGroupCode, sCompanyCode, sTemplateLocation, "")

            ' The workbook is reopened at exactly the path used in the overwrite check.
            ExcelTemplateBook = ExcelTemplateApp.Workbooks.Open(sTemplateLocation & "\" & lFileName & ".xls")

            ' Entity Reference
            Dim ExcelEntityReferenceSheet As Excel.Worksheet
            ' Sheets are looked up by their default names "Sheet1" to "Sheet9". A missing sheet
            ' throws, and the Catch handles it.
            ExcelEntityReferenceSheet = ExcelTemplateBook.Sheets.Item("Sheet1")
            ' Column G is removed from the first sheet only. Later columns shift left.
            RangeFromWordToRemove = ExcelEntityReferenceSheet.Columns("G")
            RangeFromWordToRemove.Select()
            RangeFromWordToRemove.Delete()
            ExcelEntityReferenceSheet.Range("A1", "A1").Select()

            ' Rename Worksheet - Entity Reference
            ExcelEntityReferenceSheet.Name = strEntityReferenceWsName
            ' The first sheet gets a different tab colour index from the others.
            ExcelEntityReferenceSheet.Tab.ColorIndex = 6

            'BisSeg Worksheet
            Dim ExcelBisSegSheet As Excel.Worksheet
            ExcelBisSegSheet = ExcelTemplateBook.Sheets.Item("Sheet2")
            ' Sheets 2 to 4 only lose their first row. They get no title row.
            ExcelBisSegSheet.Range("A1", "A1").EntireRow.Delete()

            ' Rename Worksheet - BisSeg
            ExcelBisSegSheet.Name = strBisSegWsName
            ExcelBisSegSheet.Tab.ColorIndex = 4

            'CL Worksheet
            Dim ExcelCLSHeet As Excel.Worksheet
            ExcelCLSHeet = ExcelTemplateBook.Sheets.Item("Sheet3")
            ExcelCLSHeet.Range("A1", "A1").EntireRow.Delete()
            ' Rename Worksheet - CL
            ExcelCLSHeet.Name = strCLWsName
            ExcelCLSHeet.Tab.ColorIndex = 4

            'CA Worksheet
            Dim ExcelCASHeet As Excel.Worksheet
            ExcelCASHeet = ExcelTemplateBook.Sheets.Item("Sheet4")
            ExcelCASHeet.Range("A1", "A1").EntireRow.Delete()
            ' Rename worksheet - CA
            ExcelCASHeet.Name = strCAWsName
            ExcelCASHeet.Tab.ColorIndex = 4

            'Currency
            Dim ExcelCurrencySheet As Excel.Worksheet
            ExcelCurrencySheet = ExcelTemplateBook.Sheets.Item("Sheet5")
            ' Row trace: deleting row 1 moves old row 2 up to row 1. Inserting at row 1 pushes it
            ' to row 2 under the title. Inserting at row 2 leaves a blank spacer and puts old row
            ' 2 at row 3. Sheets 6 to 9 repeat this pattern with their own titles.
            With ExcelCurrencySheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCurrencyWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Currency Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'Currency Conversion Method ID
            Dim ExcelCurrencyConversionSheet As Excel.Worksheet
            ExcelCurrencyConversionSheet = ExcelTemplateBook.Sheets.Item("Sheet6")
            With ExcelCurrencyConversionSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strConversionWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Currency Conversion Method Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'BIS ID
            Dim ExcelBisListSheet As Excel.Worksheet
            ExcelBisListSheet = ExcelTemplateBook.Sheets.Item("Sheet7")
            With ExcelBisListSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strBisListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Business Segment Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'CL ID
            Dim ExcelCLListSheet As Excel.Worksheet
            ExcelCLListSheet = ExcelTemplateBook.Sheets.Item("Sheet8")
            With ExcelCLListSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCLListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Customer Location Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            'CA ID
            Dim ExcelCAListSheet As Excel.Worksheet
            ExcelCAListSheet = ExcelTemplateBook.Sheets.Item("Sheet9")
            With ExcelCAListSheet
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCAListWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Assets Location Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridlines are a window setting, so each sheet must be activated before the window
            ' flag applies to it.
            For Each ExcelEachSheet As Excel.Worksheet In ExcelTemplateBook.Worksheets
                ExcelEachSheet.Activate()
                ExcelTemplateApp.ActiveWindow.DisplayGridlines = True
            Next

            ' The first sheet is reselected so the saved workbook opens on it rather than on the
            ' last activated sheet.
            ExcelEntityReferenceSheet.Select()
            ExcelTemplateBook.Save()

            ' Excel is closed before the audit insert, so an audit failure below leaves no Excel
            ' process open.
            gf_KillExcelProcess(ExcelTemplateApp, ExcelTemplateBook)

            'LogFile
            If gf_AuditTrialInsert(sFormName, sTemplateLocation, lFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                Return False
            End If

            Return lErrorStatus
        Catch ex As Exception
            Dim sErrorMsg As String
            sErrorMsg = ex.Message
            ' A file-lock error, for example when the target workbook is open in another Excel
            ' window, is reworded into a shorter message. Other errors are shown unchanged.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            ' Alerts are suppressed so that closing a half-modified workbook does not stop on a
            ' save prompt.
            ExcelTemplateApp.DisplayAlerts = False
            gf_KillExcelProcess(ExcelTemplateApp, ExcelTemplateBook)
            Return False
        End Try
    End Function


#End Region
End Class
