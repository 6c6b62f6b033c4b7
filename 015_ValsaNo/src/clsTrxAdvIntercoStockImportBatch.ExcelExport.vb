' Exports one grid row's advanced intercompany stock data to an Excel workbook, driven by
' gf_LoadReport. gf_LoadReport passes a fresh DataSet to gf_BuildExportDatatable, and
' gf_InitializeExcel then fills that DataSet's tables Export2 to Export6 from a stored procedure,
' using gs_InitializeExcelDetail for the two tables that share a layout. gf_ExecuteExcel renders
' an embedded RDLC report from that DataSet into an .xls file. gf_LoadReport then reopens the file
' through Excel interop to trim, format and rename its five sheets, saves it, and writes an audit
' entry. The file must be rendered before it is reopened, and failures return False with the
' reason in sErrorMsg.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits FMergeBusiness.clsData
    
    '' Excel Work Sheet name
    
    '' Export data to Excel ''
    Public Function gf_LoadReport(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef strLocation As String, _
                                    ByRef intRow As Integer, _
                                    ByRef cboExportOption As DrateTix.FMerge_LookUp, _
                                    ByRef sFormName As String, _
                                    ByRef chkAllowReimport As CheckBox, _
                                    ByRef sErrorMsg As String) As Boolean

        ' A new Excel instance starts as soon as the function runs, so every exit path, including
        ' the early GoTo returns and the Catch, hands it to clsExtended.gf_KillExcelProcess; on
        ' the early paths objWorkBook is still Nothing.
        Dim objExcel As New Excel.Application
        Dim objWorkBook As Excel.Workbook
        Dim objWorkSheet As Excel.Worksheet
        Dim objRange As Excel.Range
        Dim banMergeDataset As DataSet

        Dim rptViewer As ReportViewer

        Dim sEntityCode As String
        Dim rptFileName As String
        Dim rptDataSetName As String

        Dim sExportOption As String
        Dim strFileName As String
        Dim sPeriod As String

        '' Excel Work Sheet name
        Dim objWsSelling As Excel.Worksheet
        Dim objWsPurchase As Excel.Worksheet
        Dim objWsUnrealProf As Excel.Worksheet
        Dim objWsStock As Excel.Worksheet
        Dim objWsEntity As Excel.Worksheet

        Dim sTempName As String

        Try

            ' The result starts as True and each failure branch sets it to False before leaving.
            gf_LoadReport = True
            sPeriod = ""
            rptViewer = New ReportViewer

            '' Report Viewer Setting
            rptFileName = "AdvInterco_Stock_TemplateReport.rdlc"
            ' gf_ExecuteExcel loads this file as the embedded resource "ValsaNo." plus the name,
            ' and it registers data sources under each table's own TableName in dsExport, so the
            ' RDLC must refer to those table names.
            rptDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            Dim stringReportName As String = "TemplateReport"
            Dim companyName As String = "ABC"

            ' intRow must be a valid row index of dgvDetail; that row supplies the entity code,
            ' the stored file name and the audit description.
            sEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            ' This value is later sent as the Int parameter @ExportOption, so it must be numeric
            ' text or the command fails when it runs.
            sExportOption = cboExportOption.Text("ParameterID")
           
            Dim dsExport As New DataSet
            ' The same dsExport is filled by gf_InitializeExcel and then rendered by
            ' gf_ExecuteExcel, so the tables built here define the report's data.
            Call gf_BuildExportDatatable(dsExport)

            ' On failure sErrorMsg already holds the reason set inside gf_InitializeExcel.
            If gf_InitializeExcel(dsExport, sExportOption, cboPeriod, sEntityCode, sErrorMsg) = False Then
                objExcel.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                gf_LoadReport = False
                GoTo GoEXIT
            End If
            
            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            ' When the row has no stored file name, a name is built from the entity short name,
            ' CurrentYear and the selected fiscal period.
            If strFileName = "" Then
                strFileName = "Inventory Template_" & pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(sEntityCode) & "_" & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                sTempName = strFileName
                ' Strips a trailing extension without regard to case, because ".xls" is appended
                ' later; e.g. "Stock.xls.xlsx" loses ".xlsx" here and ".xls" on the next line,
                ' leaving "Stock".
                sTempName = System.Text.RegularExpressions.Regex.Replace(sTempName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sTempName = System.Text.RegularExpressions.Regex.Replace(sTempName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = sTempName
            End If
            ' Runs on the final name, which is then used for the existence check, the rendered
            ' file, the reopened workbook and the audit entry.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            '' If file exists, cannot import.
            If System.IO.File.Exists(strLocation & "\" & strFileName & ".xls") Then
                ' An existing file stops the export unless re-import is allowed; when it is
                ' allowed, gf_ExecuteExcel's FileMode.Create overwrites it.
                If chkAllowReimport.Checked = False Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    objExcel.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                    gf_LoadReport = False
                    GoTo GoEXIT
                End If
            End If

            '' Execute report viewer
            Call gf_ExecuteExcel(True, rptViewer, dsExport, stringReportName, rptDataSetName, rptFileName, strFileName, companyName, sPeriod, strLocation)

            ''open excel workbook
            objWorkBook = objExcel.Workbooks.Open(strLocation & "\" & strFileName & ".xls", _
                                                    Type.Missing, Type.Missing, Type.Missing, _
                                                    Type.Missing, Type.Missing, Type.Missing, _
                                                    Type.Missing, Type.Missing, Type.Missing, _
                                                    Type.Missing, Type.Missing, Type.Missing, _
                                                    Type.Missing, Type.Missing)
            ' The rendered workbook is expected to hold sheets named Sheet1 to Sheet5; a missing
            ' one throws and ends in the Catch.
            objWsSelling = objWorkBook.Sheets("Sheet1")
            ' Only the selling sheet loses column K; the other four sheets lose their first row
            ' instead.
            objRange = objWsSelling.Columns("K")
            objRange.Select()
            objRange.Delete()
            objWsSelling.Range("A1", "A1").Select()
            ' Formats only rows 2 to 10000: B as text, E and G as grouped whole numbers, F with
            ' two decimals and J with six; e.g. 1234567.891 in F shows as 1,234,567.89.
            objWsSelling.Range("B2", "B10000").NumberFormat = "@"
            objWsSelling.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            objWsSelling.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWsSelling.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,###"
            objWsSelling.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWsSelling.Name = strSellingWsName

            objWsPurchase = objWorkBook.Sheets("Sheet2")
            ' Deleting row 1 shifts every row up, so the formats below apply to rows after that
            ' shift.
            objWsPurchase.Range("A1", "A1").EntireRow.Delete()
            objWsPurchase.Range("B2", "B10000").NumberFormat = "@"
            objWsPurchase.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            objWsPurchase.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWsPurchase.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,###"
            objWsPurchase.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWsPurchase.Name = strPurchaseWsName

            objWsUnrealProf = objWorkBook.Sheets("Sheet3")
            objWsUnrealProf.Range("A1", "A1").EntireRow.Delete()
            objWsUnrealProf.Range("A2", "A10000").NumberFormat = "@"
            objWsUnrealProf.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,###"
            objWsUnrealProf.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWsUnrealProf.Range("H2", "H10000").NumberFormat = "###,###,###,###,###,###"
            objWsUnrealProf.Range("I2", "I10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWsUnrealProf.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,###"
            objWsUnrealProf.Range("M2", "M10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWsUnrealProf.Name = strUnrealProfWsName

            ' The stock and entity sheets only lose their first row and are renamed; they get no
            ' number formats.
            objWsStock = objWorkBook.Sheets("Sheet4")
            objWsStock.Range("A1", "A1").EntireRow.Delete()
            objWsStock.Name = strStockWsName

            objWsEntity = objWorkBook.Sheets("Sheet5")
            objWsEntity.Range("A1", "A1").EntireRow.Delete()
            objWsEntity.Name = strEntityWsName

            ' Each sheet is activated because DisplayGridlines belongs to the active window, not
            ' to the worksheet.
            For Each objWorkSheet In objWorkBook.Worksheets
                objWorkSheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Reselects the selling sheet so the workbook is saved with it as the active sheet.
            objWsSelling.Select()
            objWorkBook.Save()

            ' Excel is closed before the audit write, so an audit failure leaves the saved file in
            ' place.
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
            Dim strTempYear As String = ""
            Dim strTempPeriod As String = ""
            ' Splits the selected Fin_Period_Code into separate year and period strings for the
            ' audit row.
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strTempYear, strTempPeriod)

            ' Records an "Export" audit entry keyed by form, file name and the row's Description;
            ' if it fails, the function returns False even though the workbook was already
            ' written.
            If clsExtended.gf_AuditTrialInsert(sFormName, strFileName, " ", " ", " ", _
                                           " ", " ", " ", dgvDetail.Rows(intRow).Cells("Description").Value, _
                                           "", " ", strTempYear, strTempPeriod, _
                                           " ", "Export", False, "") = False Then
                gf_LoadReport = False
                GoTo GoEXIT
            End If

' A GoTo from inside the Try lands here and leaves the function without running the Catch.
GoEXIT:
        Catch ex As Exception
            sErrorMsg = ex.Message
            ' Rewrites the file-locked message, e.g. when the target .xls is open in Excel and
            ' FileMode.Create in gf_ExecuteExcel or Workbooks.Open throws.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then sErrorMsg = "The process cannot access to the Excel file because it is already open"
            gf_LoadReport = False
            objExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
        End Try

    End Function

    ''' <summary>
    ''' Runs Movement_AdvInterco_Stock_Export for the group, entity, period and export option, names
    ''' its five result tables by position, and copies each one into the matching Export table of
    ''' dsExport, clearing old rows first so repeated calls do not pile up data.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef dsExport As DataSet, _
                                        ByRef sExportOption As String, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sEntityCode As String, _
                                        ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeExcel = True

            Dim sp1 As SqlParameter
            Dim sp2 As SqlParameter
            Dim sp3 As SqlParameter
            Dim sp4 As SqlParameter
            Dim ExportDs As New DataSet
            Dim siExcelExportRow As DataRow
            Dim i As Integer
            Dim dtSelling As DataTable
            Dim dtPurchase As DataTable
            Dim dtUnrealProf As DataTable
            Dim dtStock As DataTable
            Dim dtEntity As DataTable

            dtSelling = New DataTable
            dtPurchase = New DataTable
            dtUnrealProf = New DataTable
            dtStock = New DataTable
            dtEntity = New DataTable

            ' If a table name is absent, IndexOf returns -1 and Tables(-1) throws into the Catch,
            ' so all five Export tables must exist once any table does.
            With dsExport
                If .Tables.Count > 0 Then
                    dtSelling = .Tables(.Tables.IndexOf("Export2"))
                    dtPurchase = .Tables(.Tables.IndexOf("Export3"))
                    dtUnrealProf = .Tables(.Tables.IndexOf("Export4"))
                    dtStock = .Tables(.Tables.IndexOf("Export5"))
                    dtEntity = .Tables(.Tables.IndexOf("Export6"))
                End If
            End With

            ' Rows are cleared but columns are kept, so the tables hold only this call's data in
            ' the layout the report expects.
            With dtSelling
                .Rows.Clear()
            End With

            With dtPurchase
                .Rows.Clear()
            End With

            With dtUnrealProf
                .Rows.Clear()
            End With

            With dtEntity
                .Rows.Clear()
            End With

            With dtStock
                .Rows.Clear()
            End With

            sp1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            sp2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            sp3 = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sp4 = New SqlParameter("@ExportOption", SqlDbType.Int)

            sp1.Value = GroupId
            ' String values are converted to Int only when the command runs; non-numeric text
            ' fails at that point and lands in the Catch.
            sp2.Value = sEntityCode
            sp3.Value = cboPeriod.Text("Fin_Period_Code")
            sp4.Value = sExportOption

            Dim ExportParameters() As SqlParameter = {sp1, sp2, sp3, sp4}
            ' The five result tables are renamed by position, so the procedure's result order
            ' decides which data goes to which sheet.
            ExportDs = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_AdvInterco_Stock_Export", ExportParameters)

            With ExportDs
                If .Tables.Count > 0 Then
                    ' Any count other than five, including zero, fails with the same message
                    ' before anything is copied.
                    If .Tables.Count = 5 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "AdvInterco_Stock_Sell"
                            If i = 1 Then .Tables(i).TableName = "AdvInterco_Stock_Purchase"
                            If i = 2 Then .Tables(i).TableName = "AdvInterco_Stock_URP"
                            If i = 3 Then .Tables(i).TableName = "AdvInterco_Stock"
                            If i = 4 Then .Tables(i).TableName = "Entity"
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        gf_InitializeExcel = False
                        ' Jumps to the label after End Try, skipping the copies and returning
                        ' False.
                        GoTo GoEXIT
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    gf_InitializeExcel = False
                    GoTo GoEXIT
                End If
            End With

            Dim sTableName As String
            sTableName = "AdvInterco_Stock_Sell"
            ' The sell and purchase results share one column layout, so both go through
            ' gs_InitializeExcelDetail; the URP table has IsBuyer, InventoryAmt, ProfitMargin and
            ' UnrealProfit in place of Value, so it is copied inline below.
            Call gs_InitializeExcelDetail(ExportDs, dtSelling, sTableName)

            sTableName = "AdvInterco_Stock_Purchase"
            Call gs_InitializeExcelDetail(ExportDs, dtPurchase, sTableName)

            With ExportDs
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("AdvInterco_Stock_URP"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                siExcelExportRow = dtUnrealProf.NewRow
                                siExcelExportRow("Entity") = .Rows(i)("Entity")
                                siExcelExportRow("StockCode") = .Rows(i)("StockCode")
                                siExcelExportRow("Stock") = .Rows(i)("Stock")
                                ' Source column names differ here: DealEntity fills DealingEntity
                                ' and IsDEBuyer fills IsBuyer.
                                siExcelExportRow("DealingEntity") = .Rows(i)("DealEntity")
                                siExcelExportRow("IsBuyer") = .Rows(i)("IsDEBuyer")
                                siExcelExportRow("Quantity") = .Rows(i)("Quantity")
                                siExcelExportRow("Price") = .Rows(i)("Price")
                                siExcelExportRow("InventoryAmt") = .Rows(i)("InventoryAmt")
                                siExcelExportRow("ProfitMargin") = .Rows(i)("ProfitMargin")
                                siExcelExportRow("UnrealProfit") = .Rows(i)("UnrealProfit")
                                siExcelExportRow("CurrencyCode") = .Rows(i)("CurrencyCode")
                                siExcelExportRow("Currency") = .Rows(i)("Currency")
                                siExcelExportRow("Rate") = .Rows(i)("Rate")

                                dtUnrealProf.Rows.Add(siExcelExportRow)
                            Next
                        End If
                    End With
                End If
            End With

            With ExportDs
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("AdvInterco_Stock"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                siExcelExportRow = dtStock.NewRow
                                ' The stock list maps the source columns Code and Description to
                                ' StockCode and Stock.
                                siExcelExportRow("StockCode") = .Rows(i)("Code")
                                siExcelExportRow("Stock") = .Rows(i)("Description")

                                dtStock.Rows.Add(siExcelExportRow)
                            Next
                        End If
                    End With
                End If
            End With

            With ExportDs
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("Entity"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                siExcelExportRow = dtEntity.NewRow
                                ' The entity's Description fills the Entity column, beside its
                                ' reference and currency.
                                siExcelExportRow("Entity") = .Rows(i)("Description")
                                siExcelExportRow("EntityReference") = .Rows(i)("EntityReference")
                                siExcelExportRow("CurrencyCode") = .Rows(i)("CurrencyCode")
                                siExcelExportRow("Currency") = .Rows(i)("Currency")

                                dtEntity.Rows.Add(siExcelExportRow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A missing column in the URP, stock or entity copy ends here with the exception
            ' message and a False result.
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try

GoEXIT:
    End Function

    ''' <summary>
    ''' Copies every row of the named table in lDataSet into objDataTable one column at a time,
    ''' mapping DealEntity to DealingEntity; any exception is caught and ignored, so the caller gets
    ''' no error and objDataTable keeps whatever rows were added before it.
    ''' </summary>
    Private Sub gs_InitializeExcelDetail(ByRef lDataSet As DataSet, ByRef objDataTable As DataTable, ByRef sTableName As String)
        Dim i As Integer
        Dim siExcelExportRow As DataRow

        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf(sTableName))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                siExcelExportRow = objDataTable.NewRow
                                siExcelExportRow("Entity") = .Rows(i)("Entity")
                                siExcelExportRow("StockCode") = .Rows(i)("StockCode")
                                siExcelExportRow("Stock") = .Rows(i)("Stock")
                                siExcelExportRow("DealingEntity") = .Rows(i)("DealEntity")
                                siExcelExportRow("Quantity") = .Rows(i)("Quantity")
                                siExcelExportRow("Price") = .Rows(i)("Price")
                                siExcelExportRow("Value") = .Rows(i)("Value")
                                siExcelExportRow("CurrencyCode") = .Rows(i)("CurrencyCode")
                                siExcelExportRow("Currency") = .Rows(i)("Currency")
                                siExcelExportRow("Rate") = .Rows(i)("Rate")

                                objDataTable.Rows.Add(siExcelExportRow)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Renders the embedded RDLC with every table of inDataset as a data source and writes the
    ''' Excel output to strLocation\stringName.xls, returning whether the write succeeded.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As ReportViewer, ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, ByRef sEmbeddedReportName As String, ByRef stringName As String, ByRef sCompanyName As String, Optional ByVal sPeriod As String = "", Optional ByVal strLocation As String = "") As Boolean
        Dim warnings() As Warning = Nothing
        Dim streamIds() As String = Nothing
        Dim mimeType As String = ""
        Dim encoding As String = ""
        Dim extension As String = ""
        Dim bytes() As Byte

        Dim fs As FileStream
        Dim FileLoc As String = strLocation & "\" & stringName & ".xls"
        Dim rp(1) As ReportParameter

        ' Reset clears the data sources and parameters left from any earlier use of the viewer
        ' before new ones are added.
        RptViewer.Reset()
        RptViewer.LocalReport.ReportEmbeddedResource = "ValsaNo." & sEmbeddedReportName
        RptViewer.Name = sReportName

        ' An empty DataSet returns False before any file is written.
        If inDataset.Tables.Count > 0 Then
            For i As Integer = 0 To inDataset.Tables.Count - 1
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(inDataset.Tables.Item(i).TableName, inDataset.Tables(i)))
            Next
        Else
            Return False
        End If

        rp(0) = New ReportParameter("ReportName", sReportName)
        rp(1) = New ReportParameter("CompanyName", sCompanyName)
        ' The RDLC must declare ReportName and CompanyName parameters, or SetParameters throws to
        ' the caller.
        RptViewer.LocalReport.SetParameters(New ReportParameter() {rp(0), rp(1)})

        RptViewer.Refresh()

        ' The "Excel" renderer produces the binary .xls format, which matches the .xls extension
        ' used by FileLoc and by Workbooks.Open in gf_LoadReport.
        bytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, extension, streamIds, warnings)

        ' FileMode.Create overwrites an existing file; the stream is opened outside the Try, so a
        ' locked file's exception goes to gf_LoadReport, which rewrites its message.
        fs = New FileStream(FileLoc, FileMode.Create)
        Try
            fs.Write(bytes, 0, bytes.Length)
            gf_ExecuteExcel = True
        Catch ex As Exception
            gf_ExecuteExcel = False
        Finally
            ' Flushes and disposes the stream and disposes the viewer after both success and
            ' failure, so the viewer created in gf_LoadReport is released here.
            fs.Flush()
            fs.Dispose()
            RptViewer.Dispose()
        End Try
    End Function
End Class
