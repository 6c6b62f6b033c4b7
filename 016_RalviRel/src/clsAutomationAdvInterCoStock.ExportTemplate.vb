' Builds an Excel import template for inventory code setup. gf_ExportTemplate first calls
' gf_ClearDatatable so the class-level export tables start empty with a fixed column layout. It
' then has a report engine write an .xls file into the chosen folder, and reopens that file
' through Excel interop to rename, retitle and format its five sheets. It returns False when the
' user declines an overwrite, when any step throws, or when the audit-trail insert fails; the
' first two paths shut Excel down through gf_KillExcelProcess.
Imports System.Text.RegularExpressions
Imports Excel = Microsoft.Office.Interop.Excel
Imports DrateTix
Imports FMergeBusiness

Partial Public Class clsAutomationAdvInterCoStock
    Inherits clsData


    ''' <summary>
    ''' Empties the five export tables and redefines their string columns. Columns are cleared as
    ''' well as rows because DataTable rejects a duplicate column name, so a second export would
    ''' otherwise fail on the first Add. Any exception is swallowed, so a table left half-built is
    ''' not reported here.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()
            dtExportJV.Rows.Clear()
            dtExportJV.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()
            With dtExportMain
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))

                .Columns.Add("SalesCOACode", GetType(String))
                .Columns.Add("SalesCOADesc", GetType(String))

                .Columns.Add("PurchaseCOACode", GetType(String))
                .Columns.Add("PurchaseCOADesc", GetType(String))

                .Columns.Add("InventoryCOACode", GetType(String))
                .Columns.Add("InventoryCOADesc", GetType(String))

                .Columns.Add("UnrealProfCOACode", GetType(String))
                .Columns.Add("UnrealProfCOADesc", GetType(String))

                .Columns.Add("DeferTaxCOACode", GetType(String))
                .Columns.Add("DeferTaxCOADesc", GetType(String))

                .Columns.Add("TaxExpenCOACode", GetType(String))
                .Columns.Add("TaxExpenCOADesc", GetType(String))

                .Columns.Add("NCIBSCOACode", GetType(String))
                .Columns.Add("NCIBSCOADesc", GetType(String))

                .Columns.Add("NCIISCOACode", GetType(String))
                .Columns.Add("NCIISCOADesc", GetType(String))
            End With
            ' The entity table repeats the main layout with a leading Entity column, but keeps
            ' only the first four COA code/description pairs.
            With dtExportEntity
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))

                .Columns.Add("SalesCOACode", GetType(String))
                .Columns.Add("SalesCOADesc", GetType(String))

                .Columns.Add("PurchaseCOACode", GetType(String))
                .Columns.Add("PurchaseCOADesc", GetType(String))

                .Columns.Add("InventoryCOACode", GetType(String))
                .Columns.Add("InventoryCOADesc", GetType(String))

                .Columns.Add("UnrealProfCOACode", GetType(String))
                .Columns.Add("UnrealProfCOADesc", GetType(String))
            End With
            With dtExportJV
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))

                .Columns.Add("InvestmentJVEquity", GetType(String))
                .Columns.Add("InvestmentJVEquityDesc", GetType(String))

                .Columns.Add("ShareOfJVEquity", GetType(String))
                .Columns.Add("ShareOfJVEquityDesc", GetType(String))

                .Columns.Add("TaxOfJVEquity", GetType(String))
                .Columns.Add("TaxOfJVEquityDesc", GetType(String))

            End With
            With dtExportCOAList
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With
            With dtExportEntityList
                .Columns.Add("Description", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True on success. Reads the folder and file name from the two text boxes and passes
    ''' chkWithRecord.Checked on to gf_InitializeExcel.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox _
                                      , ByRef chkDefaultName As CheckBox, ByRef chkWithRecord As CheckBox, ByRef sFormName As String) As Boolean
        ' The Excel instance is created at declaration, outside the Try, so a failure to start
        ' Excel reaches the caller instead of the Catch handler below.
        Dim objExcel As Excel.Application = New Excel.ApplicationClass
        Dim objWorkBook As Excel.Workbook
        Dim objWorkSheet As Excel.Worksheet

        Dim MyResult As DialogResult
        Dim rvTempt As Microsoft.Reporting.WinForms.ReportViewer
        Dim strTemplate As String
        Dim strReptName As String
        Dim strSourceFileName As String
        Dim strDesFileName As String
        Dim strCustomFolder As String
        Dim strAccessCode As String
        Dim strCriteria As String
        Dim wsSheet1 As Excel.Worksheet
        Dim wsSheet2 As Excel.Worksheet
        Dim wsSheet3 As Excel.Worksheet
        Dim wsSheet4 As Excel.Worksheet
        Dim wsSheet5 As Excel.Worksheet
        Try
            ' The result starts as True; each failure path below overwrites it with False.
            gf_ExportTemplate = True
            strCustomFolder = txtDefaultLoc.Text.Trim
            strCriteria = ""
            rvTempt = New Microsoft.Reporting.WinForms.ReportViewer
            strTemplate = "InventoryCodeSetup.rdlc"
            strSourceFileName = "DS_Temp_Rpt_QuanliyingSummary"
            strReptName = "TemplateReport"
            strAccessCode = "ABC"
            ' Clear common used table
            gf_ClearDatatable()

            gf_InitializeExcel(chkWithRecord.Checked)
            ' Get File name
            strDesFileName = txtFileName.Text.Trim
            ' An empty name falls back to a fixed prefix plus GroupName, so a group "G1" gives
            ' "Inventory Code Setup template_G1".
            If strDesFileName = "" Then
                strDesFileName = "Inventory Code Setup template_" & GroupName
            Else
                Dim temp As String
                temp = strDesFileName
                ' Each extension is removed only at the end of the name. For example, "Stock.XLSX"
                ' becomes "Stock" and is then checked and saved as folder\Stock.xls.
                temp = Regex.Replace(temp, "\.xlsx$", "", RegexOptions.IgnoreCase)
                ' Only one trailing extension goes per pass, so "Stock.xlsx.xls" loses ".xls" here
                ' and stays "Stock.xlsx".
                temp = Regex.Replace(temp, "\.xls$", "", RegexOptions.IgnoreCase)
                strDesFileName = temp
            End If
            gs_ReplaceFileNameNotAllowSpecialChar(strDesFileName)
            ' This check runs before the report writes anything, so the user is asked only about a
            ' file that existed before this export.
            If System.IO.File.Exists(strCustomFolder & "\" & strDesFileName & ".xls") Then
                MyResult = gclsError.gf_DialogResult("OverWriteExcel")
                ' Any answer other than Yes ends the export. Alerts are turned off so Excel closes
                ' without prompting, and objWorkBook is still Nothing at this point.
                If MyResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel")
                    objExcel.DisplayAlerts = False
                    gf_KillExcelProcess(objExcel, objWorkBook)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            ' The report engine renders the template and writes the .xls to folder\name. The Open
            ' call below depends on the file existing at exactly that path.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rvTempt, lDSExport, strReptName, strSourceFileName, strTemplate, strDesFileName, strAccessCode, strCriteria, strCustomFolder, "")

            objWorkBook = objExcel.Workbooks.Open(strCustomFolder & "\" & strDesFileName & ".xls")

            ' Sheets are found by their default names Sheet1 to Sheet5 as the export produced
            ' them. A missing sheet throws and is handled in the Catch block.
            wsSheet1 = CType(objWorkBook.Sheets.Item("Sheet1"), Excel.Worksheet)
            wsSheet1.Name = strInvCodeSetupWsName
            wsSheet1.Tab.ColorIndex = 6

            wsSheet2 = CType(objWorkBook.Sheets.Item("Sheet2"), Excel.Worksheet)
            With wsSheet2
                ' On sheets 2 to 5 the first row is deleted before renaming, shifting the
                ' remaining content up one row.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInvCodeSetup_EntityWsName
                .Tab.ColorIndex = 4

            End With
            wsSheet3 = CType(objWorkBook.Sheets.Item("Sheet3"), Excel.Worksheet)
            With wsSheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strInvCodeSetup_JVWsName
                .Tab.ColorIndex = 4
            End With

            wsSheet4 = CType(objWorkBook.Sheets.Item("Sheet4"), Excel.Worksheet)
            With wsSheet4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL4WsName
                ' A fresh row 1 takes a bold title. Inserting at A2 afterwards pushes the former
                ' first data row down, leaving row 2 blank and data starting at row 3.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Accounts Level Four Listing"
                .Cells(1, 1).Font.Bold = True


                .Range("A2").EntireRow.Insert()
            End With

            wsSheet5 = CType(objWorkBook.Sheets.Item("Sheet5"), Excel.Worksheet)
            With wsSheet5
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strEntityWsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity Listing"
                .Cells(1, 1).Font.Bold = True


                .Range("A2").EntireRow.Insert()
            End With

            ' Gridlines are a window setting, so each sheet has to be activated in turn before
            ' ActiveWindow applies to it.
            For Each objWorkSheet In objWorkBook.Worksheets
                objWorkSheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next
            ' Sheet1 is selected last so the saved workbook opens on the main setup sheet.
            wsSheet1.Select()
            objWorkBook.Save()
            ' Excel is shut down before the audit insert, so an audit failure returns False with
            ' the file already saved.
            gf_KillExcelProcess(objExcel, objWorkBook)
            ' Insert log for audit trail purpose
            If gf_AuditTrialInsert(sFormName, strCustomFolder, strDesFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            Dim errMessage As String
            errMessage = ex.Message
            ' The sharing-violation text is replaced only when both phrases appear, which happens
            ' when the target workbook is held open elsewhere.
            If errMessage.Contains("The process cannot access the file") And errMessage.Contains("because it is being used by another process") Then
                errMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(errMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
            ' The workbook may still be Nothing here if the failure came before Open. Alerts are
            ' suppressed so closing does not raise a save prompt.
            objExcel.DisplayAlerts = False
            gf_KillExcelProcess(objExcel, objWorkBook)
        End Try
    End Function

End Class
