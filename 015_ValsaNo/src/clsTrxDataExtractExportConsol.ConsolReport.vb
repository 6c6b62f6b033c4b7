' Takes a dataset, renders it through an RDLC report into an .xls file, then opens that file in
' Excel through COM interop to reshape it. The export yields sheets Sheet1 to Sheet29. Each is
' renamed to a four-digit code, and all but the first lose their top row. Gridlines are switched
' on and the cursor is parked at A1 on every sheet. A setup dataset then decides each sheet's
' final name: a sheet whose code appears in its DataFormat column takes that row's Description,
' and any other sheet is deleted. Finally the workbook is saved and Excel is shut down through a
' shared helper.
Imports FMergeBusiness
Imports RalviRel
Imports FMerge_Ver2_SystemFramework.SystemFramework
Imports DrateTix.ControlTextArea
Imports DrateTix.Tabulation
Imports Microsoft.Office.Interop.Excel
Imports ValsaNo.clsExtendedExtraction
Imports Microsoft.Reporting.WinForms
Imports MelbeTor

Partial Public Class clsTrxDataExtractExportConsol
    Inherits clsData
    ''' <summary>
    ''' Export helper that gf_ProcessReport calls first to produce the .xls file. Nothing in this
    ''' file assigns it, so if it is Nothing the call throws and the Catch reports the failure.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Returns True on success. On any exception inside the Try it returns False, sets blnContinue
    ''' to False and puts the reason in sErrorMsg; blnContinue is never set to True here. sLocation
    ''' and sExportFileName together name the folder and base name of the .xls file. lDSSetup
    ''' supplies the DataFormat and Description columns of its first table.
    ''' </summary>
    Private Function gf_ProcessReport(ByRef lDataSet As DataSet, ByRef sLocation As String, ByRef sExportFileName As String,
                             ByRef blnContinue As Boolean, ByRef sErrorMsg As String, ByRef lDSSetup As DataSet) As Boolean
        ' Success is assumed up front; only the Catch changes the result to False.
        gf_ProcessReport = True
        sErrorMsg = ""
        ' Excel is started before the Try so that the Catch can still reach it for cleanup. An
        ' error while starting Excel is therefore not caught here and goes straight to the caller.
        Dim xlApplication As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim xlWorkBook As Workbook
        Dim xlWorkSheet As Worksheet
        ' Each variable is named after the code its sheet is renamed to. The sheet-number order is
        ' not the code order, because Sheet17 and Sheet18 become 1140 and 1180.
        Dim xlWorkSheet1120 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1130 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1140 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1160 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1170 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1180 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1220 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1225 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1228 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1250 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1255 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1259 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1270 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1276 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1278 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1320 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1330 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1360 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1420 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1430 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1520 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1525 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1528 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1550 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1555 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1559 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1760 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1770 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet1780 As Microsoft.Office.Interop.Excel.Worksheet
        Try
            Dim rprViewer As New ReportViewer
            Dim sRpt As String = "DataExtractexportConsolUpdateExcelReport.rdlc"
            Dim sRptDesign As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sGroupID As String = "TemplateReport"
            Dim sFid As String = "ABC"
            Dim sFilterTxt As String = ""
            ' Renders lDataSet with the named report and writes the export file. The Open call
            ' below relies on this producing sLocation plus "\" plus sExportFileName plus ".xls";
            ' for example, a folder D:\Exports and name Consol give D:\Exports\Consol.xls.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rprViewer, lDataSet, sGroupID, sRptDesign, sRpt, sExportFileName, sFid, sFilterTxt, sLocation)
            xlWorkBook = xlApplication.Workbooks.Open(sLocation & "\" & sExportFileName & ".xls")

            ' Sheets are looked up by their default export names. If the export produced fewer
            ' than 29 sheets, one of these lookups throws and the whole run ends in the Catch.
            ' Sheet1 keeps its first row, while every later sheet has row 1 removed.
            xlWorkSheet1120 = xlWorkBook.Sheets("Sheet1")
            With xlWorkSheet1120
                .Name = "1120"
            End With
            xlWorkSheet1130 = xlWorkBook.Sheets("Sheet2")
            With xlWorkSheet1130
                ' EntireRow.Delete shifts every row below up by one, so the sheet's data then
                ' starts on row 1.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1130"
            End With
            xlWorkSheet1160 = xlWorkBook.Sheets("Sheet3")
            With xlWorkSheet1160
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1160"
            End With
            xlWorkSheet1170 = xlWorkBook.Sheets("Sheet4")
            With xlWorkSheet1170
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1170"
            End With
            xlWorkSheet1220 = xlWorkBook.Sheets("Sheet5")
            With xlWorkSheet1220
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1220"
            End With
            xlWorkSheet1225 = xlWorkBook.Sheets("Sheet6")
            With xlWorkSheet1225
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1225"
            End With
            xlWorkSheet1228 = xlWorkBook.Sheets("Sheet7")
            With xlWorkSheet1228
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1228"
            End With
            xlWorkSheet1250 = xlWorkBook.Sheets("Sheet8")
            With xlWorkSheet1250
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1250"
            End With
            xlWorkSheet1255 = xlWorkBook.Sheets("Sheet9")
            With xlWorkSheet1255
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1255"
            End With
            xlWorkSheet1259 = xlWorkBook.Sheets("Sheet10")
            With xlWorkSheet1259
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1259"
            End With
            xlWorkSheet1270 = xlWorkBook.Sheets("Sheet11")
            With xlWorkSheet1270
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1270"
            End With
            xlWorkSheet1276 = xlWorkBook.Sheets("Sheet12")
            With xlWorkSheet1276
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1276"
            End With
            xlWorkSheet1278 = xlWorkBook.Sheets("Sheet13")
            With xlWorkSheet1278
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1278"
            End With
            xlWorkSheet1320 = xlWorkBook.Sheets("Sheet14")
            With xlWorkSheet1320
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1320"
            End With
            xlWorkSheet1330 = xlWorkBook.Sheets("Sheet15")
            With xlWorkSheet1330
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1330"
            End With
            xlWorkSheet1360 = xlWorkBook.Sheets("Sheet16")
            With xlWorkSheet1360
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1360"
            End With
            ' Sheet17 maps to 1140 rather than following 1360 numerically, and the setup loop
            ' below repeats this exact mapping.
            xlWorkSheet1140 = xlWorkBook.Sheets("Sheet17")
            With xlWorkSheet1140
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1140"
            End With
            xlWorkSheet1180 = xlWorkBook.Sheets("Sheet18")
            With xlWorkSheet1180
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1180"
            End With
            xlWorkSheet1520 = xlWorkBook.Sheets("Sheet19")
            With xlWorkSheet1520
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1520"
            End With
            xlWorkSheet1525 = xlWorkBook.Sheets("Sheet20")
            With xlWorkSheet1525
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1525"
            End With
            xlWorkSheet1528 = xlWorkBook.Sheets("Sheet21")
            With xlWorkSheet1528
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1528"
            End With
            xlWorkSheet1550 = xlWorkBook.Sheets("Sheet22")
            With xlWorkSheet1550
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1550"
            End With
            xlWorkSheet1555 = xlWorkBook.Sheets("Sheet23")
            With xlWorkSheet1555
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1555"
            End With
            xlWorkSheet1559 = xlWorkBook.Sheets("Sheet24")
            With xlWorkSheet1559
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1559"
            End With
            xlWorkSheet1760 = xlWorkBook.Sheets("Sheet25")
            With xlWorkSheet1760
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1760"
            End With
            xlWorkSheet1770 = xlWorkBook.Sheets("Sheet26")
            With xlWorkSheet1770
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1770"
            End With
            xlWorkSheet1780 = xlWorkBook.Sheets("Sheet27")
            With xlWorkSheet1780
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1780"
            End With
            ' The last two export sheets, Sheet28 and Sheet29, become 1420 and 1430.
            xlWorkSheet1420 = xlWorkBook.Sheets("Sheet28")
            With xlWorkSheet1420
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1420"
            End With
            xlWorkSheet1430 = xlWorkBook.Sheets("Sheet29")
            With xlWorkSheet1430
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "1430"
            End With
            ' DisplayGridlines belongs to the window, not the sheet, so each sheet must be
            ' activated before the setting can reach it.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                xlWorkSheet.Activate()
                xlApplication.ActiveWindow.DisplayGridlines = True
            Next
            ' Cells(1, 1).Select only works on the active sheet, so each sheet is selected before
            ' its A1 cell. This leaves every sheet opening at A1, with the last selected sheet
            ' active when the file is saved.
            xlWorkSheet1120.Select()
            xlWorkSheet1120.Cells(1, 1).Select()
            xlWorkSheet1130.Select()
            xlWorkSheet1130.Cells(1, 1).Select()
            xlWorkSheet1160.Select()
            xlWorkSheet1160.Cells(1, 1).Select()
            xlWorkSheet1170.Select()
            xlWorkSheet1170.Cells(1, 1).Select()
            xlWorkSheet1220.Select()
            xlWorkSheet1220.Cells(1, 1).Select()
            xlWorkSheet1225.Select()
            xlWorkSheet1225.Cells(1, 1).Select()
            xlWorkSheet1228.Select()
            xlWorkSheet1228.Cells(1, 1).Select()
            xlWorkSheet1250.Select()
            xlWorkSheet1250.Cells(1, 1).Select()
            xlWorkSheet1255.Select()
            xlWorkSheet1255.Cells(1, 1).Select()
            xlWorkSheet1259.Select()
            xlWorkSheet1259.Cells(1, 1).Select()
            xlWorkSheet1270.Select()
            xlWorkSheet1270.Cells(1, 1).Select()
            xlWorkSheet1276.Select()
            xlWorkSheet1276.Cells(1, 1).Select()
            xlWorkSheet1278.Select()
            xlWorkSheet1278.Cells(1, 1).Select()
            xlWorkSheet1320.Select()
            xlWorkSheet1320.Cells(1, 1).Select()
            xlWorkSheet1330.Select()
            xlWorkSheet1330.Cells(1, 1).Select()
            xlWorkSheet1360.Select()
            xlWorkSheet1360.Cells(1, 1).Select()
            xlWorkSheet1140.Select()
            xlWorkSheet1140.Cells(1, 1).Select()
            xlWorkSheet1180.Select()
            xlWorkSheet1180.Cells(1, 1).Select()
            xlWorkSheet1520.Select()
            xlWorkSheet1520.Cells(1, 1).Select()
            xlWorkSheet1525.Select()
            xlWorkSheet1525.Cells(1, 1).Select()
            xlWorkSheet1528.Select()
            xlWorkSheet1528.Cells(1, 1).Select()
            xlWorkSheet1550.Select()
            xlWorkSheet1550.Cells(1, 1).Select()
            xlWorkSheet1555.Select()
            xlWorkSheet1555.Cells(1, 1).Select()
            xlWorkSheet1559.Select()
            xlWorkSheet1559.Cells(1, 1).Select()
            xlWorkSheet1760.Select()
            xlWorkSheet1760.Cells(1, 1).Select()
            xlWorkSheet1770.Select()
            xlWorkSheet1770.Cells(1, 1).Select()
            xlWorkSheet1780.Select()
            xlWorkSheet1780.Cells(1, 1).Select()
            xlWorkSheet1420.Select()
            xlWorkSheet1420.Cells(1, 1).Select()
            xlWorkSheet1430.Select()
            xlWorkSheet1430.Cells(1, 1).Select()
            '---------Add Flex values ----------
            Dim sDataFormat As String = ""
            Dim iCount As Integer = 1
            Dim drFound() As DataRow
            ' Walks exactly 29 indexes, each tied to one sheet in the same order as the rename
            ' block above. Index 17, for instance, gives code 1140 and sheet xlWorkSheet1140.
            For iCount = 1 To 29
                ' Cleared on each pass so that a code from the previous iteration can never leak
                ' into this lookup.
                sDataFormat = ""
                ' When the setup dataset has no table or no rows, the loop does nothing, so every
                ' sheet keeps its code name and none is deleted.
                If lDSSetup.Tables.Count > 0 Then
                    If lDSSetup.Tables(0).Rows.Count > 0 Then
                        Select Case iCount
                            Case 1
                                sDataFormat = "1120"
                                xlWorkSheet = xlWorkSheet1120
                            Case 2
                                sDataFormat = "1130"
                                xlWorkSheet = xlWorkSheet1130
                            Case 3
                                sDataFormat = "1160"
                                xlWorkSheet = xlWorkSheet1160
                            Case 4
                                sDataFormat = "1170"
                                xlWorkSheet = xlWorkSheet1170
                            Case 5
                                sDataFormat = "1220"
                                xlWorkSheet = xlWorkSheet1220
                            Case 6
                                sDataFormat = "1225"
                                xlWorkSheet = xlWorkSheet1225
                            Case 7
                                sDataFormat = "1228"
                                xlWorkSheet = xlWorkSheet1228
                            Case 8
                                sDataFormat = "1250"
                                xlWorkSheet = xlWorkSheet1250
                            Case 9
                                sDataFormat = "1255"
                                xlWorkSheet = xlWorkSheet1255
                            Case 10
                                sDataFormat = "1259"
                                xlWorkSheet = xlWorkSheet1259
                            Case 11
                                sDataFormat = "1270"
                                xlWorkSheet = xlWorkSheet1270
                            Case 12
                                sDataFormat = "1276"
                                xlWorkSheet = xlWorkSheet1276
                            Case 13
                                sDataFormat = "1278"
                                xlWorkSheet = xlWorkSheet1278
                            Case 14
                                sDataFormat = "1320"
                                xlWorkSheet = xlWorkSheet1320
                            Case 15
                                sDataFormat = "1330"
                                xlWorkSheet = xlWorkSheet1330
                            Case 16
                                sDataFormat = "1360"
                                xlWorkSheet = xlWorkSheet1360
                            Case 17
                                sDataFormat = "1140"
                                xlWorkSheet = xlWorkSheet1140
                            Case 18
                                sDataFormat = "1180"
                                xlWorkSheet = xlWorkSheet1180
                            Case 19
                                sDataFormat = "1520"
                                xlWorkSheet = xlWorkSheet1520
                            Case 20
                                sDataFormat = "1525"
                                xlWorkSheet = xlWorkSheet1525
                            Case 21
                                sDataFormat = "1528"
                                xlWorkSheet = xlWorkSheet1528
                            Case 22
                                sDataFormat = "1550"
                                xlWorkSheet = xlWorkSheet1550
                            Case 23
                                sDataFormat = "1555"
                                xlWorkSheet = xlWorkSheet1555
                            Case 24
                                sDataFormat = "1559"
                                xlWorkSheet = xlWorkSheet1559
                            Case 25
                                sDataFormat = "1760"
                                xlWorkSheet = xlWorkSheet1760
                            Case 26
                                sDataFormat = "1770"
                                xlWorkSheet = xlWorkSheet1770
                            Case 27
                                sDataFormat = "1780"
                                xlWorkSheet = xlWorkSheet1780
                            Case 28
                                sDataFormat = "1420"
                                xlWorkSheet = xlWorkSheet1420
                            Case 29
                                sDataFormat = "1430"
                                xlWorkSheet = xlWorkSheet1430
                        End Select
                        ' Finds the setup rows whose DataFormat equals the current code; for code
                        ' 1225 the filter text is DataFormat = '1225'. The code strings contain no
                        ' quotes, so the expression stays well formed.
                        drFound = lDSSetup.Tables(0).Select("DataFormat = '" & sDataFormat & "'")
                        ' When several setup rows share a code, only the first one's Description
                        ' is used.
                        If drFound.Length > 0 Then
                            ' Renames the sheet to the Description. A DBNull value, a name Excel
                            ' rejects (over 31 characters or containing invalid characters), or a
                            ' name already given to another sheet throws and ends in the Catch. So
                            ' two codes whose Descriptions match fail on the second rename.
                            xlWorkSheet.Name = CStr(drFound(0)("Description"))
                        Else
                            ' Turns off Excel's confirmation prompt, which would otherwise stop
                            ' the unattended Delete. Nothing in this method turns alerts back on.
                            xlApplication.DisplayAlerts = False
                            ' Deletes the sheet of a code that has no setup row. The variable
                            ' still refers to the removed sheet, but nothing later in this method
                            ' uses that sheet again.
                            xlWorkSheet.Delete()
                        End If

                    End If
                End If
            Next iCount
            ' Saves over the same .xls that the export wrote, so the renamed and trimmed sheets
            ' replace the original layout.
            xlWorkBook.Save()
            ' Hands both the application and the workbook to the helper, which ends the Excel
            ' instance started above. The Catch calls the same helper, so Excel is released on
            ' both paths.
            clsExtended.gf_KillExcelProcess(xlApplication, xlWorkBook)
        Catch ex As Exception
            ' Keeps the raw exception text unless it is recognised below.
            sErrorMsg = ex.Message
            ' Both phrases must appear before the file-in-use error is swapped for a friendlier
            ' message. Any other error text is passed back unchanged.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            ' Tells the caller to stop any further steps that depend on this export.
            blnContinue = False
            gf_ProcessReport = False
            ' Suppresses prompts such as a save request so that the forced shutdown is not
            ' blocked.
            xlApplication.DisplayAlerts = False
            ' xlWorkBook is still unassigned if the failure came before or during Open, so the
            ' helper may receive Nothing for the workbook.
            clsExtended.gf_KillExcelProcess(xlApplication, xlWorkBook)
        End Try
    End Function

End Class
