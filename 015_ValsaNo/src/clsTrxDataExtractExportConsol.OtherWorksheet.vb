' Refreshes a set of worksheets in the workbook at strLocation with data copied from same-named
' sheets in an export workbook, then lays out code and description headers and column widths. Each
' workbook runs in its own Excel instance. Rows of the first table in lDSSetup drive the work:
' DataFormat picks whether and how a sheet is laid out, and Description names the sheet in both
' workbooks. Both instances are closed whether the work succeeds or fails, and on failure
' blnContinue is set to False.
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Imports FMergeBusiness.clsExtended
Imports RalviRel.clsSQL
Imports RalviRel.clsDataTable
Imports RalviRel.clsFile
Imports FMergeControl.ImportExcel
Imports FMergeBusiness.clsAutomation
Imports ValsaNo.ValsaNo_Generic
Imports ValsaNo.pclsAutomationCOA

Partial Public Class clsTrxDataExtractExportConsol : Inherits FMergeBusiness.clsData

    Private Function gf_UpdateWorkSheetOther(ByRef strLocation As String, ByRef sExportLocation As String, ByRef sExportFileName As String, ByRef blnContinue As Boolean, ByRef lDSSetup As DataSet) As Boolean
        ' Separate application objects keep the target and export workbooks in different Excel
        ' instances, so the copy below passes through the clipboard between them.
        Dim oExcelApp As New excel.Application
        Dim oExcelAppExport As New excel.Application
        Dim oWkBk As excel.Workbook
        Dim oWkBkExport As excel.Workbook
        Try

            Dim intLastColumn As Integer
            Dim intLastRow As Integer
            Dim strLastColumn As String
            Dim sFormat As String = ""
            Dim sDescription As String = ""
            Dim intlastcolumnHardDiscount As Integer = 0
            Dim strLastColumnExport As String

            Dim oWkSht As excel.Worksheet
            Dim oWkShtExp As excel.Worksheet

            '------------------------------------------------
            'Activate the sheet
            '-------------------------------------------------
            oExcelApp.IgnoreRemoteRequests = True
            ' Calculation is switched to manual only after the open and stays manual while cells
            ' are cleared, pasted and labelled, so formulas are not recalculated on each edit.
            oWkBk = oExcelApp.Workbooks.Open(strLocation)
            oExcelApp.Calculation = excel.XlCalculation.xlCalculationManual

            oExcelAppExport.IgnoreRemoteRequests = True
            ' The export file name is passed without an extension, and ".xls" is appended here.
            oWkBkExport = oExcelAppExport.Workbooks.Open(sExportLocation & "\" & sExportFileName & ".xls")

            With lDSSetup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i As Integer = 0 To .Rows.Count - 1
                                sFormat = CStr(.Rows(i).Item("DataFormat"))
                                sDescription = CStr(.Rows(i).Item("Description"))

                                ' DataFormat is compared as text, not as a number, so "2170"
                                ' passes because its second character "1" sorts before "3"; rows
                                ' that fail are skipped and their sheet is left as it is.
                                If sFormat <= "2360" Then
                                    ' The sheet is looked up by its Description in the target
                                    ' workbook, and Description must also name a sheet in the
                                    ' export workbook; a missing name raises an error handled by
                                    ' the Catch.
                                    oWkShtExp = oWkBk.Sheets(sDescription)
                                    oWkShtExp.Visible = excel.XlSheetVisibility.xlSheetVisible
                                    intLastRow = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oWkBk, oWkShtExp, sDescription)
                                    intLastColumn = pclsAutomationCOA.gf_FindLastColumn(oExcelApp, oWkBk, oWkShtExp, sDescription)
                                    ' The column number becomes the letter part of the address
                                    ' that bounds the range to clear.
                                    strLastColumn = pclsAutomationCOA.GetExcelColumnName(intLastColumn)
                                    oWkSht = oWkBkExport.Sheets(sDescription)
                                    ' The old content is cleared only when both the last-row and
                                    ' last-column lookups return non-zero.
                                    If (intLastRow <> 0) And (intLastColumn <> 0) Then
                                        oWkShtExp.Range("A1", strLastColumn & intLastRow).Clear()
                                    End If

                                    ' intLastRow and intLastColumn are reused and now describe the
                                    ' export sheet; from here on, intLastColumn bounds the paste
                                    ' and the width loop below.
                                    intLastRow = pclsAutomationCOA.gf_FindLastRow(oExcelAppExport, oWkBkExport, oWkSht, sDescription)
                                    intLastColumn = pclsAutomationCOA.gf_FindLastColumn(oExcelAppExport, oWkBkExport, oWkSht, sDescription)
                                    strLastColumnExport = pclsAutomationCOA.GetExcelColumnName(intLastColumn)
                                    If intLastRow <> 0 And intLastColumn <> 0 Then
                                        oWkSht.Range("A1", strLastColumnExport & intLastRow).Copy()

                                        ' Worksheet.Paste drops the clipboard at the current
                                        ' selection, so the target workbook and sheet are
                                        ' activated and A1 is selected first; the pasted block
                                        ' then starts at A1.
                                        oWkBk.Activate()
                                        oWkShtExp.Activate()
                                        oWkShtExp.Cells(1, 1).Select()
                                        oWkShtExp.Paste()
                                    End If

                                    Select Case sFormat
                                        Case "2120", "2130", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2320", "2330", "2360", "2160", "2170"
                                            ' A1:F2 is unmerged so that each header cell written
                                            ' next can hold its own text.
                                            oWkShtExp.Range("A1", "F2").UnMerge()
                                    End Select

                                    Select Case sFormat
                                        Case "2120", "2130", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2320", "2330", "2360"
                                            oWkShtExp.Cells(1, 1).value = "L2 Code"
                                            oWkShtExp.Cells(1, 2).value = "L2 Description"
                                            oWkShtExp.Cells(1, 3).value = "L3 Code"
                                            oWkShtExp.Cells(1, 4).value = "L3 Description"
                                            oWkShtExp.Cells(1, 5).value = "L4 Code"
                                            oWkShtExp.Cells(1, 6).value = "L4 Description"
                                        ' These two formats put their headers in row 2 rather than
                                        ' row 1 and add a seventh heading, "Amount Type".
                                        Case "2160", "2170"
                                            oWkShtExp.Cells(2, 1).value = "L2 Code"
                                            oWkShtExp.Cells(2, 2).value = "L2 Description"
                                            oWkShtExp.Cells(2, 3).value = "L3 Code"
                                            oWkShtExp.Cells(2, 4).value = "L3 Description"
                                            oWkShtExp.Cells(2, 5).value = "L4 Code"
                                            oWkShtExp.Cells(2, 6).value = "L4 Description"
                                            oWkShtExp.Cells(2, 7).value = "Amount Type"
                                    End Select

                                    Select Case sFormat
                                        Case "2120", "2130", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2320", "2330", "2360", "2160", "2170"
                                            ' The same widths apply to every listed format,
                                            ' including column 7, which only formats 2160 and 2170
                                            ' label.
                                            oWkShtExp.Columns(1).ColumnWidth = 8
                                            oWkShtExp.Columns(2).ColumnWidth = 30
                                            oWkShtExp.Columns(3).ColumnWidth = 10
                                            oWkShtExp.Columns(4).ColumnWidth = 30
                                            oWkShtExp.Columns(5).ColumnWidth = 10
                                            oWkShtExp.Columns(6).ColumnWidth = 30
                                            oWkShtExp.Columns(7).ColumnWidth = 15
                                    End Select

                                    Select Case sFormat
                                        Case "2120", "2130", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2320", "2330", "2360", "2160", "2170"
                                            ' Each column from H up to the export sheet's last
                                            ' column is made 16 wide; for example, a last column
                                            ' of 12 widens H through L, and a last column below 8
                                            ' skips the loop.
                                            For intlastcolumnHardDiscount = 8 To intLastColumn
                                                oWkShtExp.Columns(intlastcolumnHardDiscount).ColumnWidth = 16
                                            Next
                                    End Select

                                    Select Case sFormat
                                        Case "2120", "2130", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2320", "2330", "2360"
                                            ' Selecting the sheet and A1 leaves the saved workbook
                                            ' opened at the top-left cell.
                                            oWkShtExp.Select()
                                            oWkShtExp.Cells(1, 1).Select()
                                        Case "2160", "2170"
                                            oWkShtExp.Select()
                                            oWkShtExp.Cells(1, 1).Select()
                                        Case "4100", "4220", "4250", "4260", "4315", "4335", "4365", "4430", "4460", "4480", "4525", "4545", "4575"
                                            oWkShtExp.Select()
                                            oWkShtExp.Cells(1, 1).Select()
                                    End Select
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' Alerts are turned off before the export instance is handed to gf_KillExcelProcess,
            ' so Excel shows no prompts at that point. The export workbook is not saved.
            oExcelAppExport.DisplayAlerts = False
            gf_KillExcelProcess(oExcelAppExport, oWkBkExport)
            ' Automatic calculation is restored before saving, so the target workbook is saved
            ' with that setting.
            oExcelApp.Calculation = excel.XlCalculation.xlCalculationAutomatic

            'Save the workbook and remove all processes
            oWkBk.Save()

            oExcelApp.DisplayAlerts = False
            gf_KillExcelProcess(oExcelApp, oWkBk)

        Catch ex As Exception
            ' The error is shown to the user and signalled to the caller through blnContinue; the
            ' return value of the function is not set on either path.
            MsgBox(ex.Message)
            blnContinue = False

            oExcelAppExport.DisplayAlerts = False
            gf_KillExcelProcess(oExcelAppExport, oWkBkExport)
            ' The target workbook is saved only if it was opened, so any pages already refreshed
            ' before the error are kept.
            If oWkBk IsNot Nothing Then
                oExcelApp.Calculation = excel.XlCalculation.xlCalculationAutomatic

                'Save the workbook and remove all processes
                oWkBk.Save()
            End If

            oExcelApp.DisplayAlerts = False
            gf_KillExcelProcess(oExcelApp, oWkBk)
        End Try
    End Function
End Class
