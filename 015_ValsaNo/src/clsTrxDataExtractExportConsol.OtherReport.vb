' Renders a dataset to an Excel file through a local report definition, then reopens that workbook
' with Excel interop and reshapes it. Sheet1 is renamed to a code, and Sheet2 to Sheet16 lose
' their first row and are renamed to the following codes; every sheet then gets gridlines and a
' selection on A1. A setup dataset maps each code (DataFormat) to a display name (Description). A
' sheet whose code has a setup row takes that name, and any other sheet is deleted before the
' workbook is saved. Success or failure comes back as the Boolean result, with the reason in the
' ByRef error text and a cleared continue flag.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
imports System.io
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConst

Partial Public Class clsTrxDataExtractExportConsol
	Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Expects lDSSetup.Tables(0) to carry DataFormat and Description columns, and sExportFileName
    ''' to have no extension, because ".xls" is appended when opening. On any exception it returns
    ''' False and sets blnContinue to False. On success blnContinue is left as the caller passed it.
    ''' </summary>
    Private Function gf_ProcessReportOther(ByRef lDataSet As DataSet, ByRef sLocation As String, ByRef sExportFileName As String, ByRef blnContinue As Boolean, ByRef sErrorMsg As String, ByRef lDSSetup As DataSet) As Boolean
        ' Excel is started here, outside the Try, so a failure to start it reaches the caller as
        ' an exception rather than as a False result.
        Dim exApp As Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim exBook As Excel.Workbook
        Dim exSheet As Excel.Worksheet
        Dim rpvReportViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sReportPath, sDatasetName, sTemplateReport, sReportName As String

        ' Each variable name is one step behind the code its sheet receives: exSheet2110 becomes
        ' "2120", exSheet2120 becomes "2130", and so on up to exSheet2330, which becomes "2360".
        Dim exSheet2120, exSheet2130, exSheet2160, exSheet2170, exSheet2220, exSheet2225, exSheet2228, exSheet2250, exSheet2255 As Excel.Worksheet
        Dim exSheet2259, exSheet2270, exSheet2276, exSheet2278, exSheet2320, exSheet2330 As Excel.Worksheet

        Dim exSheet2110 As Excel.Worksheet

        Dim iSheet As Integer
        Dim sSheetName As String
        Dim arrRow() As DataRow

        Dim result As Boolean

        Try
            result = True
            sErrorMsg = ""
            Dim sDSN As String = ""

            rpvReportViewer = New Microsoft.Reporting.WinForms.ReportViewer

            ' The dataset name must match the one declared inside this report definition, or
            ' rendering fails.
            sReportPath = "DataExtractexportConsolUpdateExcelReportOther.rdlc"
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            sTemplateReport = "TemplateReport"
            sReportName = "ABC"

            ' The Open below looks for sLocation\sExportFileName.xls, so the workbook must exist
            ' there once this call returns.
            Call pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rpvReportViewer, lDataSet, sTemplateReport, sDatasetName, sReportPath, sExportFileName, sReportName, sDSN, sLocation)

            exBook = exApp.Workbooks.Open(sLocation & "\" & sExportFileName & ".xls")
            ' Sheet1 keeps its first row, unlike every later sheet.
            exSheet2110 = exBook.Sheets.Item("Sheet1")
            With exSheet2110
                .Name = "2120"
            End With

            exSheet2120 = exBook.Sheets.Item("Sheet2")
            With exSheet2120
                ' Removes the whole top row, so the remaining rows shift up by one.
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2130"
            End With

            exSheet2130 = exBook.Sheets.Item("Sheet3")
            With exSheet2130
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2160"
            End With

            exSheet2160 = exBook.Sheets.Item("Sheet4")
            With exSheet2160
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2170"
            End With

            exSheet2170 = exBook.Sheets.Item("Sheet5")
            With exSheet2170
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2220"
            End With

            exSheet2220 = exBook.Sheets.Item("Sheet6")
            With exSheet2220
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2225"
            End With

            exSheet2225 = exBook.Sheets.Item("Sheet7")
            With exSheet2225
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2228"
            End With

            exSheet2228 = exBook.Sheets.Item("Sheet8")
            With exSheet2228
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2250"
            End With

            exSheet2250 = exBook.Sheets.Item("Sheet9")
            With exSheet2250
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2255"
            End With

            exSheet2255 = exBook.Sheets.Item("Sheet10")
            With exSheet2255
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2259"
            End With


            exSheet2259 = exBook.Sheets.Item("Sheet11")
            With exSheet2259
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2270"
            End With

            exSheet2270 = exBook.Sheets.Item("Sheet12")
            With exSheet2270
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2276"
            End With

            exSheet2276 = exBook.Sheets.Item("Sheet13")
            With exSheet2276
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2278"
            End With

            exSheet2278 = exBook.Sheets.Item("Sheet14")
            With exSheet2278
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2320"
            End With

            exSheet2320 = exBook.Sheets.Item("Sheet15")
            With exSheet2320
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2330"
            End With

            exSheet2330 = exBook.Sheets.Item("Sheet16")
            With exSheet2330
                .Range("A1", "A1").EntireRow.Delete
                .Name = "2360"
            End With

            ' Gridlines belong to the window rather than to the sheet, so each sheet is activated
            ' first so that ActiveWindow refers to it.
            For Each exSheet In exBook.Worksheets
                exSheet.Activate()
                exApp.ActiveWindow.DisplayGridlines = True
            Next

            ' A cell can only be selected on the active sheet, so each sheet is selected before
            ' its A1.
            exSheet2110.Select()
            exSheet2110.Cells(1, 1).Select()

            exSheet2120.Select()
            exSheet2120.Cells(1, 1).Select()

            exSheet2130.Select()
            exSheet2130.Cells(1, 1).Select()

            exSheet2160.Select()
            exSheet2160.Cells(1, 1).Select()

            exSheet2170.Select()
            exSheet2170.Cells(1, 1).Select()

            exSheet2220.Select()
            exSheet2220.Cells(1, 1).Select()

            exSheet2225.Select()
            exSheet2225.Cells(1, 1).Select()

            exSheet2228.Select()
            exSheet2228.Cells(1, 1).Select()

            exSheet2250.Select()
            exSheet2250.Cells(1, 1).Select()


            exSheet2255.Select()
            exSheet2255.Cells(1, 1).Select()

            exSheet2259.Select()
            exSheet2259.Cells(1, 1).Select()

            exSheet2270.Select()
            exSheet2270.Cells(1, 1).Select()

            exSheet2276.Select()
            exSheet2276.Cells(1, 1).Select()

            exSheet2278.Select()
            exSheet2278.Cells(1, 1).Select()

            exSheet2320.Select()
            exSheet2320.Cells(1, 1).Select()

            exSheet2330.Select()
            exSheet2330.Cells(1, 1).Select()

            sSheetName = ""
            ' The setup checks sit inside the loop. If the setup has no table or no rows, nothing
            ' is renamed or deleted, and every sheet keeps its numeric code.
            For iSheet = 1 To 16
                sSheetName = ""

                If lDSSetup.Tables.Count > 0 Then
                    If lDSSetup.Tables(0).Rows.Count > 0 Then
                        ' Pairs the loop index with the code given earlier and with the matching
                        ' sheet variable, e.g. iSheet = 2 gives "2130" and exSheet2120.
                        Select Case iSheet
                            Case 1
                                sSheetName = "2120"
                                exSheet = exSheet2110
                            Case 2
                                sSheetName = "2130"
                                exSheet = exSheet2120
                            Case 3
                                sSheetName = "2160"
                                exSheet = exSheet2130
                            Case 4
                                sSheetName = "2170"
                                exSheet = exSheet2160
                            Case 5
                                sSheetName = "2220"
                                exSheet = exSheet2170
                            Case 6
                                sSheetName = "2225"
                                exSheet = exSheet2220
                            Case 7
                                sSheetName = "2228"
                                exSheet = exSheet2225
                            Case 8
                                sSheetName = "2250"
                                exSheet = exSheet2228
                            Case 9
                                sSheetName = "2255"
                                exSheet = exSheet2250
                            Case 10
                                sSheetName = "2259"
                                exSheet = exSheet2255
                            Case 11
                                sSheetName = "2270"
                                exSheet = exSheet2259
                            Case 12
                                sSheetName = "2276"
                                exSheet = exSheet2270
                            Case 13
                                sSheetName = "2278"
                                exSheet = exSheet2276
                            Case 14
                                sSheetName = "2320"
                                exSheet = exSheet2278
                            Case 15
                                sSheetName = "2330"
                                exSheet = exSheet2320
                            Case 16
                                sSheetName = "2360"
                                exSheet = exSheet2330
                        End Select

                        ' With code "2130" the filter reads DataFormat = '2130'. If several rows
                        ' match, only the first one is used below.
                        arrRow = lDSSetup.Tables(0).Select("DataFormat = '" & sSheetName & "'")

                        If arrRow.Length > 0 Then
                            ' Excel rejects a sheet name that is too long, holds forbidden
                            ' characters or repeats an existing name. Such a Description raises an
                            ' exception, which ends the loop in the Catch.
                            exSheet.Name = CStr(arrRow(0).Item("Description"))
                        Else
                            ' Turning alerts off stops Excel asking for confirmation before
                            ' deleting, which would otherwise halt the automated session. Alerts
                            ' stay off from here on.
                            exApp.DisplayAlerts = False
                            exSheet.Delete()
                        End If
                    End If
                End If
            Next

            ' Saves over the same .xls file that was opened.
            exBook.Save()
            gf_KillExcelProcess(exApp, exBook)
        Catch ex As Exception
            sErrorMsg = ex.Message
            ' Both fragments must appear before the shorter message replaces the file-lock text.
            ' Any other exception message is passed back unchanged.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            result = False

            ' Alerts are turned off again here because the failure may have come before the delete
            ' step set them. exBook is still Nothing if the failure happened before the workbook
            ' was opened.
            exApp.DisplayAlerts = False
            gf_KillExcelProcess(exApp, exBook)
        End Try

        ' True only when every step above completed without an exception.
        Return result
    End Function


End Class
