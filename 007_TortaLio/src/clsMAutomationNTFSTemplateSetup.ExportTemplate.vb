' Exports the template chosen in cboTemplate to an .xls workbook in the folder given by
' txtDefaultLoc. The shared data tables are cleared and rebuilt by the two initializers before
' pclsWNTATemplateSetup.gf_ExecuteExcel renders the report into the file, along with the shared
' lDSExport. The file is then reopened through Excel interop so that each of its fourteen
' generated sheets can be renamed, trimmed of header rows, tab-coloured and given frozen panes. It
' is then saved, Excel is closed, and an audit trail entry is written.
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsExtended
Imports CustomControlDataGrid
Imports FMergeControl
Imports System.Text.RegularExpressions
Imports System.IO
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports Microsoft.VisualBasic.FileIO


Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

#Region "Template Management"
    '3 Aug 2010
    Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        ' The result stays True unless the user declines to overwrite, any step throws, or the
        ' audit insert fails.
        gf_ExportTemplate = True
        Dim wBooks As Excel.Workbook
        Dim wSheet As Excel.Worksheet
        ' Excel is started here, outside the Try, so every exit path below can close it through
        ' gf_KillExcelProcess.
        Dim xlApp As New Excel.ApplicationClass
        Dim iDataGrid As DrateTix.FMerge_DataGridViewEntry
        Dim lstrQuestionPath As String = txtDefaultLoc.Text.Trim
        Dim lstrExportName As String
        Dim strDialogMsg As DialogResult
        Dim strTemplatePath As String = ""

        Dim lojRpt As New ReportViewer
        Dim RDLCName As String = "NTFSTemplateReportV2.rdlc"
        Dim DataSName As String = "DS_Temp_Rpt_QuanliyingSummary"
        Dim DataFolderName As String = "TemplateReport"
        Dim strCompany As String = "ABC"

        Try
            gf_ClearDatatable()
            iDataGrid = New DrateTix.FMerge_DataGridViewEntry

            gf_InitializeDesignDGV(iDataGrid, cboTemplate)
            gf_InitializeExcel(iDataGrid, cboTemplate)

            '3 Aug 2010
            'Determine template name
            lstrExportName = txtFileName.Text.Trim
            If lstrExportName = "" Then
                ' With an empty file name, template text "A" and group "G", the name becomes "NTFS
                ' Template Setup_A_G".
                lstrExportName = String.Concat("NTFS Template Setup_", cboTemplate.Text, "_", FMergeBusiness.clsData.GroupName)
            Else
                Dim CheckName = lstrExportName
                ' .xlsx is stripped before .xls, and each only when it ends the name, so letters
                ' elsewhere in the name are kept.
                CheckName = Regex.Replace(CheckName, "\.xlsx$", "", RegexOptions.IgnoreCase)
                ' For example, "Report.xls.xlsx" first loses ".xlsx" and then ".xls", leaving
                ' "Report".
                CheckName = Regex.Replace(CheckName, "\.xls$", "", RegexOptions.IgnoreCase)
                lstrExportName = CheckName
            End If
            ' This runs on both the default and the user-typed name, before that name is used to
            ' build the path for the existence check, the export and the open.
            gs_ReplaceFileNameNotAllowSpecialChar(lstrExportName)
            '3 Aug 2010

            If File.Exists(String.Concat(lstrQuestionPath, "\", lstrExportName, ".xls")) Then
                strDialogMsg = gclsError.gf_DialogResult("OverWriteExcel")
                If Not strDialogMsg = DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    xlApp.DisplayAlerts = False
                    ' No workbook has been opened yet, so wBooks is still Nothing when Excel is
                    ' closed on this path.
                    gf_KillExcelProcess(xlApp, wBooks)
                    gf_ExportTemplate = False
                    Exit Function

                End If
            End If

            ' This writes the report file that is opened on the next line; if no file appears at
            ' that path, Open throws and the Catch block reports the error.
            pclsWNTATemplateSetup.gf_ExecuteExcel(True, lojRpt, lDSExport, DataFolderName, DataSName, RDLCName, lstrExportName, strCompany, strTemplatePath, lstrQuestionPath)

            wBooks = xlApp.Workbooks.Open(String.Concat(lstrQuestionPath, "\", lstrExportName, ".xls"))

            'Setup sheet Template 
            Dim wksTemplate As Excel.Worksheet = wBooks.Sheets.Item("Sheet1")
            wksTemplate.Range("A1", "A1").Select()
            wksTemplate.Name = strTemplateWsName
            wksTemplate.Tab.ColorIndex = 6

            'Setup sheet Design 
            Dim wksDesign As Excel.Worksheet = wBooks.Sheets.Item("Sheet2")
            ' Row 2 is deleted before row 1 so that both original header rows go; deleting row 1
            ' first would shift the third row up into row 2.
            wksDesign.Range("A2", "A2").EntireRow.Delete()
            wksDesign.Range("A1", "A1").EntireRow.Delete()
            wksDesign.Range("A1", "A1").EntireColumn.Delete()
            wksDesign.Name = strDesignWsName
            wksDesign.Tab.ColorIndex = 53

            'Setup Account Worksheet
            Dim wksAccount As Excel.Worksheet = wBooks.Sheets.Item("Sheet3")
            wksAccount.Range("A1", "A1").EntireRow.Delete()
            wksAccount.Name = strAccountWsName
            wksAccount.Tab.ColorIndex = 54

            'Setup Dynamic Forex Worksheet
            Dim wksDynForex As Excel.Worksheet = wBooks.Sheets.Item("Sheet4")
            wksDynForex.Range("A1", "A1").EntireRow.Delete()
            wksDynForex.Name = strDynForexWsName
            wksDynForex.Tab.ColorIndex = 54

            'Setup Forex Column Worksheet
            Dim wksColForex As Excel.Worksheet = wBooks.Sheets.Item("Sheet5")
            wksColForex.Range("A1", "A1").EntireRow.Delete()
            wksColForex.Name = strColForexWsName
            wksColForex.Tab.ColorIndex = 54

            Dim wksDynForm As Excel.Worksheet = wBooks.Sheets.Item("Sheet6")
            wksDynForm.Range("A1", "A1").EntireRow.Delete()
            wksDynForm.Name = strDynFormulaName
            wksDynForm.Tab.ColorIndex = 54

            Dim wksRow As Excel.Worksheet = wBooks.Sheets.Item("Sheet7")
            wksRow.Range("A1", "A1").EntireRow.Delete()
            wksRow.Name = strRowFormulaName
            wksRow.Tab.ColorIndex = 54

            Dim wksCol As Excel.Worksheet = wBooks.Sheets.Item("Sheet8")
            wksCol.Range("A1", "A1").EntireRow.Delete()
            wksCol.Name = strColFormulaName
            wksCol.Tab.ColorIndex = 54

            Dim wksUserInput As Excel.Worksheet = wBooks.Sheets.Item("Sheet9")
            wksUserInput.Range("A1", "A1").EntireRow.Delete()
            wksUserInput.Select()
            wksUserInput.Range("A1").Select()
            wksUserInput.Name = strUserInputWsName
            wksUserInput.Tab.ColorIndex = 54

            Dim wksUserInput_Min_Max As Excel.Worksheet = wBooks.Sheets.Item("Sheet10")
            wksUserInput_Min_Max.Range("A1", "A1").EntireRow.Delete()
            wksUserInput_Min_Max.Select()
            wksUserInput_Min_Max.Range("A1").Select()
            wksUserInput_Min_Max.Name = strUserInput_Min_MaxWsName
            wksUserInput_Min_Max.Tab.ColorIndex = 54

            'Setup sheet Category
            Dim wksCategory As Excel.Worksheet = wBooks.Sheets.Item("Sheet11")
            wksCategory.Range("A1", "A1").EntireRow.Delete()
            wksCategory.Name = strNTFSSubCatWsName

            Dim wksTransaction As Excel.Worksheet = wBooks.Sheets.Item("Sheet12")
            wksTransaction.Range("A1", "A1").EntireRow.Delete()
            wksTransaction.Name = strNTFSSubTranxWsName

            Dim wksOption As Excel.Worksheet = wBooks.Sheets.Item("Sheet13")
            wksOption.Range("A1", "A1").EntireRow.Delete()
            wksOption.Name = strOptionWsName

            Dim wksCOA As Excel.Worksheet = wBooks.Sheets.Item("Sheet14")
            wksCOA.Range("A1", "A1").EntireRow.Delete()
            wksCOA.Name = strCOAWsName

            ' DisplayGridlines belongs to the active window, so each sheet must be activated
            ' first; the Design sheet is skipped and keeps whatever gridline setting it already
            ' has.
            For Each wSheet In wBooks.Worksheets
                If wSheet.Name <> strDesignWsName Then
                    wSheet.Activate()
                    xlApp.ActiveWindow.DisplayGridlines = True
                End If
            Next
            '------------------------------>>27 Aug 2012
            'Edited because of Freeze Panel
            wksAccount.Select()
            wksAccount.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksAccount, xlApp, wBooks)
            wksDynForex.Select()
            wksDynForex.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksDynForex, xlApp, wBooks)
            wksColForex.Select()
            wksColForex.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksColForex, xlApp, wBooks)
            wksDynForm.Select()
            wksDynForm.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksDynForm, xlApp, wBooks)
            wksRow.Select()
            wksRow.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksRow, xlApp, wBooks)
            wksCol.Select()
            wksCol.Cells(1, 1).Select()
            gf_FreezePanel("E2", wksCol, xlApp, wBooks)
            wksUserInput.Select()
            wksUserInput.Cells(1, 1).Select()
            gf_FreezePanel("F2", wksUserInput, xlApp, wBooks)
            wksUserInput_Min_Max.Select()
            wksUserInput_Min_Max.Cells(1, 1).Select()
            gf_FreezePanel("F2", wksUserInput_Min_Max, xlApp, wBooks)
            '------------------------------<<27 Aug 2012
            wksTemplate.Select()

            wBooks.Save()
            ' Excel is closed before the audit insert, so a failed insert returns False even
            ' though the file is already saved.
            gf_KillExcelProcess(xlApp, wBooks)
            If gf_AuditTrialInsert(sFormName, lstrQuestionPath, lstrExportName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            Dim errorMessage As String = ex.Message
            '13 Aug 2012
            If (errorMessage.Contains("The process cannot access the file")) And (errorMessage.Contains("because it is being used by another process")) Then
                errorMessage = "The process cannot access to the Excel file because it is already open"
            End If
            '13 Aug 2012
            gclsError.gf_ErrorHandler(errorMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)

            gf_ExportTemplate = False
            ' Alerts are turned off before closing so that Excel raises no prompt about unsaved
            ' changes. wBooks may still be Nothing if the failure came before the workbook was
            ' opened.
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, wBooks)
            Exit Function
        End Try
    End Function

#End Region

End Class
