' Refreshes sheets in one Excel workbook with data from an exported .xls workbook, driven by a
' setup DataSet whose first table gives a data-format code and a sheet name per row. Two separate
' Excel instances are started, one for the target workbook at strLocation and one for the export
' file. For each qualifying row, the target sheet is cleared and the same-named export sheet's
' used range is copied through the clipboard and pasted at A1. Format-specific unmerging, header
' labels and column widths follow. The export instance is shut down first; then the target
' workbook is saved with automatic calculation restored and its instance is shut down.
Imports Microsoft.Office.Interop.Excel

Imports FMergeBusiness
Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Returns True only when every row is processed and both shutdowns finish; on any exception
    ''' the result keeps its default False. Of the ByRef arguments, only blnContinue is written
    ''' back, set to False on error.
    ''' </summary>
    Private Function gf_UpdateWorkSheet(ByRef strLocation As String, ByRef sExportLocation As String, ByRef sExportFileName As String, ByRef blnContinue As Boolean, ByRef lDSSetup As DataSet) As Boolean

        ' xlApp, xlWB and xlWS belong to the target workbook; xlAppExt1, xlBook and xlWSExt1
        ' belong to the export workbook. Each Application declared As New starts its own Excel
        ' instance, so data moves between the two workbooks only through the clipboard.
        Dim xlWB As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWS As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook

        Dim xlWSExt1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlAppExt1 As New Microsoft.Office.Interop.Excel.Application

        Dim iRow2 As Integer
        Dim iCol2 As Integer
        Dim iLastRow As Integer
        Dim iLastCol As Integer
        Dim iCounterTmp As Integer

        Dim strDataFormat As String
        Dim strRangeEndCol, strRangeEndCol1 As String
        Dim strSheetName As String
        Dim iCounter As Integer

        Try

            strDataFormat = ""
            strSheetName = ""
            iCounterTmp = 0

            ' With remote DDE requests ignored, documents opened by other programs are not routed
            ' into this automation instance while it works.
            xlApp.IgnoreRemoteRequests = True

            xlWB = xlApp.Workbooks.Open(strLocation, , , , , , , , , , , , , , )

            ' Manual calculation keeps each clear and paste from triggering a recalculation; it is
            ' switched back to automatic before saving on both the success and error paths.
            xlApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual

            ' The export file path is sExportLocation, a backslash, sExportFileName and .xls; if
            ' that file is missing, Open throws and the Catch block runs.
            xlBook = xlAppExt1.Workbooks.Open(sExportLocation & "\" & sExportFileName & ".xls", , , , , , , , , , , , , , )

            With lDSSetup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For iCounter = 0 To .Rows.Count - 1
                                strDataFormat = .Rows(iCounter)("DataFormat")
                                strSheetName = .Rows(iCounter)("Description")

                                ' This is a string comparison, not a numeric one: "1420" and
                                ' "1780" pass and "1790" fails, and "999" also fails because '9'
                                ' sorts after '1'. Rows that fail are skipped entirely.
                                If strDataFormat <= "1780" Then

                                    ' Sheet names come from the Description column, and a name
                                    ' absent from either workbook throws and ends the whole run.
                                    ' The sheet is made visible because a hidden sheet cannot be
                                    ' activated for the paste below.
                                    xlWS = xlWB.Sheets.Item(strSheetName)
                                    xlWS.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible

                                    xlWSExt1 = xlBook.Sheets(strSheetName)
                                    ' The target sheet's old extent is measured only to know how
                                    ' much to clear.
                                    iLastRow = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWB, xlWS, strSheetName)
                                    iLastCol = pclsAutomationCOA.gf_FindLastColumn(xlApp, xlWB, xlWS, strSheetName)
                                    strRangeEndCol = pclsAutomationCOA.GetExcelColumnName(iLastCol)

                                    ' A zero from either finder means there is nothing to clear.
                                    ' For example, if the column name comes back as F and the last
                                    ' row is 40, A1:F40 loses its values and formats, so no stale
                                    ' cells outlive shorter new data.
                                    If iLastRow <> 0 And iLastCol <> 0 Then
                                        xlWS.Range("A1", strRangeEndCol & CStr(iLastRow)).Clear()
                                    End If

                                    ' The export sheet's extent sets the copy range, and iCol2 is
                                    ' reused later to size columns 7 onward.
                                    iRow2 = pclsAutomationCOA.gf_FindLastRow(xlAppExt1, xlBook, xlWSExt1, strSheetName)
                                    iCol2 = pclsAutomationCOA.gf_FindLastColumn(xlAppExt1, xlBook, xlWSExt1, strSheetName)
                                    strRangeEndCol1 = pclsAutomationCOA.GetExcelColumnName(iCol2)

                                    If iRow2 <> 0 And iCol2 <> 0 Then
                                        ' Worksheet.Paste with no destination pastes at the active
                                        ' sheet's selection, so the target workbook and sheet are
                                        ' activated and A1 is selected first. Dropping or
                                        ' reordering these steps would paste into whatever sheet
                                        ' happened to be active.
                                        xlWSExt1.Range("A1", strRangeEndCol1 & CStr(iRow2)).Copy()

                                        xlWB.Activate()
                                        xlWS.Activate()
                                        xlWS.Cells(1, 1).Select()
                                        xlWS.Paste()
                                    End If

                                    ' Unmerging A1:F2 splits any merged cells there, so each of
                                    ' the six header cells written next can hold its own label.
                                    Select Case strDataFormat

                                        Case "1120", "1130", "1220", "1225", "1228", "1250", "1255", "1259", "1270", "1276", "1278", "1320",
                                            "1330", "1360", "1160", "1170" 'Coa version release 3.3
                                            xlWS.Range("A1", "F2").UnMerge()


                                        Case "1140", "1180", "1520", "1525", "1528", "1550", "1555", "1559" 'Coa version release 3.3
                                            xlWS.Range("A1", "F2").UnMerge()

                                    End Select

                                    ' There are two header layouts: L2 to L4 code and description,
                                    ' and the OCI and transaction layout. Formats 1160, 1170 and
                                    ' 1180 write their labels into row 2 instead of row 1,
                                    ' overwriting what the paste put there.
                                    Select Case strDataFormat
                                        Case "1120", "1130", "1220", "1225", "1228", "1250", "1255", "1259", "1270", "1276", "1278", "1320",
                                        "1330", "1360"
                                            xlWS.Cells(1, 1).value = "L2 Code"
                                            xlWS.Cells(1, 2).value = "L2 Description"
                                            xlWS.Cells(1, 3).value = "L3 Code"
                                            xlWS.Cells(1, 4).value = "L3 Description"
                                            xlWS.Cells(1, 5).value = "L4 Code"
                                            xlWS.Cells(1, 6).value = "L4 Description"
                                        Case "1160", "1170"
                                            xlWS.Cells(2, 1).value = "L2 Code"
                                            xlWS.Cells(2, 2).value = "L2 Description"
                                            xlWS.Cells(2, 3).value = "L3 Code"
                                            xlWS.Cells(2, 4).value = "L3 Description"
                                            xlWS.Cells(2, 5).value = "L4 Code"
                                            xlWS.Cells(2, 6).value = "L4 Description"
                                        Case "1140", "1520", "1525", "1528", "1550", "1555", "1559" 'not in coa
                                            xlWS.Cells(1, 1).value = "OCI Type"
                                            xlWS.Cells(1, 2).value = "Main Transaction Code"
                                            xlWS.Cells(1, 3).value = "Main Transaction Desc"
                                            xlWS.Cells(1, 4).value = "Sub Transaction Code"
                                            xlWS.Cells(1, 5).value = "Sub Transaction Desc"
                                            xlWS.Cells(1, 6).value = "Type"
                                        Case "1180"
                                            xlWS.Cells(2, 1).value = "OCI Type"
                                            xlWS.Cells(2, 2).value = "Main Transaction Code"
                                            xlWS.Cells(2, 3).value = "Main Transaction Desc"
                                            xlWS.Cells(2, 4).value = "Sub Transaction Code"
                                            xlWS.Cells(2, 5).value = "Sub Transaction Desc"
                                            xlWS.Cells(2, 6).value = "Type"
                                    End Select
                                    ' Fixed widths are set per layout. Codes 1760 to 1780 size 13
                                    ' columns and 1420/1430 size 21, and those five codes get no
                                    ' unmerge or headers. A code that passes the 1780 test but
                                    ' matches no case is only cleared and pasted.
                                    Select Case strDataFormat
                                        Case "1120", "1130", "1220", "1225", "1228", "1250", "1255", "1259", "1270", "1276", "1278", "1320",
                                        "1330", "1360", "1160", "1170"

                                            xlWS.Columns(1).ColumnWidth = 8
                                            xlWS.Columns(2).ColumnWidth = 30
                                            xlWS.Columns(3).ColumnWidth = 10
                                            xlWS.Columns(4).ColumnWidth = 30
                                            xlWS.Columns(5).ColumnWidth = 10
                                            xlWS.Columns(6).ColumnWidth = 30

                                        Case "1140", "1180", "1520", "1525", "1528", "1550", "1555", "1559" 'not in coa

                                            xlWS.Columns(1).ColumnWidth = 30
                                            xlWS.Columns(2).ColumnWidth = 11
                                            xlWS.Columns(3).ColumnWidth = 30
                                            xlWS.Columns(4).ColumnWidth = 11
                                            xlWS.Columns(5).ColumnWidth = 30
                                            xlWS.Columns(6).ColumnWidth = 15

                                        Case "1760", "1770", "1780"
                                            xlWS.Columns(1).ColumnWidth = 30
                                            xlWS.Columns(2).ColumnWidth = 14
                                            xlWS.Columns(3).ColumnWidth = 14
                                            xlWS.Columns(4).ColumnWidth = 30
                                            xlWS.Columns(5).ColumnWidth = 11
                                            xlWS.Columns(6).ColumnWidth = 30
                                            xlWS.Columns(7).ColumnWidth = 11
                                            xlWS.Columns(8).ColumnWidth = 30
                                            xlWS.Columns(9).ColumnWidth = 11
                                            xlWS.Columns(10).ColumnWidth = 30
                                            xlWS.Columns(11).ColumnWidth = 11
                                            xlWS.Columns(12).ColumnWidth = 30
                                            xlWS.Columns(13).ColumnWidth = 12

                                        Case "1420", "1430" ' not in coa

                                            xlWS.Columns(1).ColumnWidth = 10
                                            xlWS.Columns(2).ColumnWidth = 22
                                            xlWS.Columns(3).ColumnWidth = 22
                                            xlWS.Columns(4).ColumnWidth = 10
                                            xlWS.Columns(5).ColumnWidth = 10
                                            xlWS.Columns(6).ColumnWidth = 11
                                            xlWS.Columns(7).ColumnWidth = 12
                                            xlWS.Columns(8).ColumnWidth = 22
                                            xlWS.Columns(9).ColumnWidth = 13
                                            xlWS.Columns(10).ColumnWidth = 13
                                            xlWS.Columns(11).ColumnWidth = 13
                                            xlWS.Columns(12).ColumnWidth = 12
                                            xlWS.Columns(13).ColumnWidth = 22
                                            xlWS.Columns(14).ColumnWidth = 12
                                            xlWS.Columns(15).ColumnWidth = 12
                                            xlWS.Columns(16).ColumnWidth = 20
                                            xlWS.Columns(17).ColumnWidth = 20
                                            xlWS.Columns(18).ColumnWidth = 20
                                            xlWS.Columns(19).ColumnWidth = 20
                                            xlWS.Columns(20).ColumnWidth = 20
                                            xlWS.Columns(21).ColumnWidth = 20
                                    End Select

                                    Select Case strDataFormat
                                        Case "1120", "1130", "1220", "1225", "1228", "1250", "1255", "1259", "1270", "1276", "1278", "1320",
                                        "1330", "1360", "1160", "1170"

                                            ' Columns beyond the six fixed ones, up to the export
                                            ' sheet's last column, get width 16. For example,
                                            ' iCol2 = 10 widens columns 7 to 10, while an iCol2 of
                                            ' 6 or less leaves the loop body unrun.
                                            For iCounterTmp = 7 To iCol2

                                                xlWS.Columns(iCounterTmp).ColumnWidth = 16
                                            Next

                                        Case "1140", "1180", "1520", "1525", "1528", "1550", "1555", "1559" 'not in coa

                                            For iCounterTmp = 7 To iCol2
                                                xlWS.Columns(iCounterTmp).ColumnWidth = 16
                                            Next

                                    End Select
                                    ' Every listed case does the same thing: it selects the sheet
                                    ' and A1, so the sheet is saved with its cursor at the
                                    ' top-left. Codes in no case keep the selection left by the
                                    ' paste.
                                    Select Case strDataFormat
                                        Case "1120", "1130", "1220", "1225", "1228", "1250", "1255", "1259", "1270", "1276", "1278", "1320",
                                        "1330", "1360", "1140", "1520", "1525", "1528", "1550", "1555", "1559"

                                            xlWS.Select()
                                            xlWS.Cells(1, 1).Select()

                                        Case "1160", "1170", "1180"

                                            xlWS.Select()
                                            xlWS.Cells(1, 1).Select()

                                        Case "1760", "1770", "1780"
                                            xlWS.Select()
                                            xlWS.Cells(1, 1).Select()

                                        Case "1420", "1430"
                                            xlWS.Select()
                                            xlWS.Cells(1, 1).Select()
                                    End Select

                                End If

                            Next iCounter

                        End If
                    End With

                End If
            End With

            ' The export workbook is not saved here. Alerts are turned off so that closing it
            ' raises no dialog that could halt an unattended run.
            xlAppExt1.DisplayAlerts = False

            clsExtended.gf_KillExcelProcess(xlAppExt1, xlBook)

            ' Calculation is restored before Save because the mode is stored with the workbook;
            ' otherwise the file would reopen in manual mode.
            xlApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic

            xlWB.Save()

            xlApp.DisplayAlerts = False

            ' The target instance is shut down after its save, and only then is the result set to
            ' True.
            clsExtended.gf_KillExcelProcess(xlApp, xlWB)

            gf_UpdateWorkSheet = True

        Catch ex As Exception
            ' Any failure in opening, copying or formatting lands here. The caller sees it through
            ' blnContinue and the False result, after the user dismisses the message.
            MsgBox(ex.Message)
            blnContinue = False

            xlAppExt1.DisplayAlerts = False

            clsExtended.gf_KillExcelProcess(xlAppExt1, xlBook)

            ' xlWB is Nothing when the target file failed to open, so there is nothing to restore
            ' or save. If it did open, the sheets already refreshed before the error are kept by
            ' this save.
            If xlWB IsNot Nothing Then
                xlApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                xlWB.Save()
            End If

            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlWB)
        End Try
    End Function
End Class
