' Copies the contents of one worksheet from an export workbook into the sheet with the same name
' in a target workbook, then rewrites its header cells and column widths according to a data
' format code. The sheet name comes from the first table of the setup DataSet, where the row whose
' DataFormat equals the code supplies it through its Description column. Each workbook is opened
' in its own Excel instance. The target is cleared before the paste, kept on manual calculation
' while it is changed, and switched back to automatic just before it is saved. On success and on
' failure both instances are closed through gf_KillExcelProcess, and on failure blnContinue is set
' to False so the caller can stop.
Imports Microsoft.Office.Interop

Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData

#Region "Update Worksheet"
    ''' <summary>
    ''' All arguments are ByRef, but blnContinue is the only one this body assigns; it is written
    ''' only in the Catch branch and is left as the caller passed it on success.
    ''' </summary>
    Private Function gf_UpdateWorkSheetSegment(ByRef sDataFormat As String, ByRef strLocation As String, ByRef sExportLocation As String, ByRef sExportFileName As String, ByRef blnContinue As Boolean, ByRef lDSSetup As DataSet) As Boolean
        ' appl holds the target workbook at strLocation, which is the one that is cleared,
        ' rewritten and saved.
        Dim appl As Excel.Application = New Excel.ApplicationClass
        Dim lWb As Excel.Workbook
        ' applExcel is a second instance that holds only the export workbook. The copy below has
        ' no Destination argument, so data moves from this instance to appl through the clipboard.
        Dim applExcel As Excel.Application = New Excel.ApplicationClass
        Dim lWbExport As Excel.Workbook
        Dim lLastColNum As Integer, lLastRowNum As Integer
        Dim lColName As String
        Dim lMasterColumnCount As Integer, iCtr As Integer, lMasterRowCount As Integer, sSheetName As String = ""
        Dim lWsSource As Excel.Worksheet
        Dim lWsExport As Excel.Worksheet

        Try
            sSheetName = ""
            iCtr = 0

            ' With remote requests ignored, other programs asking Excel to open a file are not
            ' routed into this automated instance while it is working.
            appl.IgnoreRemoteRequests = True
            lWb = appl.Workbooks.Open(strLocation)
            appl.Calculation = Excel.XlCalculation.xlCalculationManual

            ' The export path is folder, backslash, name and a fixed ".xls" extension, e.g. "Out"
            ' and "Seg" give "Out\Seg.xls".
            lWbExport = applExcel.Workbooks.Open(sExportLocation & "\" & sExportFileName & ".xls")

            With lDSSetup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dtrMapping As DataRow()

                            ' The filter text is built by concatenation. Codes are compared as
                            ' strings in DataFormat, like the digit codes used in the Select Case
                            ' blocks below. If no row matches, nothing in the target changes, but
                            ' the success path still runs and saves it.
                            dtrMapping = .Select("DataFormat = '" & sDataFormat & "'")

                            If dtrMapping.Length > 0 Then
                                ' Only the first matching row is used, so a duplicate DataFormat
                                ' row is ignored.
                                sSheetName = dtrMapping(0)("Description")

                                ' Sheets(name) raises an error if no sheet has that name, which
                                ' sends control to the Catch block. The sheet is made visible in
                                ' case it was hidden in the target.
                                lWsSource = lWb.Sheets(sSheetName)
                                lWsSource.Visible = Excel.XlSheetVisibility.xlSheetVisible
                                ' The last used row and column are found in the target sheet
                                ' before anything is written, so the clear covers everything the
                                ' sheet held before this run.
                                lMasterRowCount = pclsAutomationCOA.gf_FindLastRow(appl, lWb, lWsSource, sSheetName)
                                lMasterColumnCount = pclsAutomationCOA.gf_FindLastColumn(appl, lWb, lWsSource, sSheetName)
                                ' lColName is joined with the row count to form the far corner of
                                ' the range, so "A1" to lColName & lMasterRowCount spans the whole
                                ' used block.
                                lColName = pclsAutomationCOA.GetExcelColumnName(lMasterColumnCount)

                                ' The clear is skipped when either count is zero. Clear removes
                                ' values and formats, so nothing left over from a previous run
                                ' stays beside the pasted data.
                                If lMasterRowCount <> 0 And lMasterColumnCount <> 0 Then
                                    lWsSource.Range("A1", lColName & lMasterRowCount).Clear()
                                End If

                                ' The export workbook must also have a sheet with the same
                                ' Description name, or the call raises an error and goes to Catch.
                                lWsExport = lWbExport.Sheets(sSheetName)

                                ' lColName is reused here for the export sheet. lLastColNum is
                                ' kept because the width loops further down run up to it.
                                lLastRowNum = pclsAutomationCOA.gf_FindLastRow(applExcel, lWbExport, lWsExport, sSheetName)
                                lLastColNum = pclsAutomationCOA.gf_FindLastColumn(applExcel, lWbExport, lWsExport, sSheetName)
                                lColName = pclsAutomationCOA.GetExcelColumnName(lLastColNum)
                                If lLastRowNum <> 0 And lLastColNum <> 0 Then
                                    ' When the export sheet is empty, nothing is copied and the
                                    ' target sheet stays cleared. The formatting steps that follow
                                    ' still run.
                                    lWsExport.Range("A1", lColName & lLastRowNum).Copy

                                    ' Worksheet.Paste writes at the current selection of the
                                    ' active sheet, so the workbook, the sheet and cell A1 are
                                    ' activated first. The pasted block then starts at A1 as it
                                    ' does in the export.
                                    lWb.Activate()
                                    lWsSource.Activate()
                                    lWsSource.Cells(1, 1).Select()
                                    lWsSource.Paste()
                                End If

                                ' Merged title cells are split first so that each header cell can
                                ' take its own text. The range follows the number of header
                                ' columns each family gets below: A1:H1 for eight, A1:J1 for ten,
                                ' and the two rows A1:D2 for the cash-flow codes.
                                Select Case sDataFormat
                                    Case "3100", "3160", "3230", "3250", "3270"
                                        lWsSource.Range("A1", "H1").UnMerge()
                                    Case "3320", "3350", "3380"
                                        lWsSource.Range("A1", "J1").UnMerge()
                                    Case "5200", "5500", "5620", "5630"
                                        lWsSource.Range("A1", "D2").UnMerge()
                                End Select

                                ' The pasted headings are overwritten with fixed labels. Format
                                ' 5200 writes its labels to row 2, and the others write to row 1;
                                ' the A1:D2 unmerge covers both rows.
                                Select Case sDataFormat
                                    Case "3100", "3160", "3230", "3250", "3270"
                                        lWsSource.Cells(1, 1).value = "L2/Segment Discl Code"
                                        lWsSource.Cells(1, 2).value = "L2/Segment Discl Description"
                                        lWsSource.Cells(1, 3).value = "L3/Discl Header Code"
                                        lWsSource.Cells(1, 4).value = "L3/Discl Header Description"
                                        lWsSource.Cells(1, 5).value = "L4/Discl Item Code"
                                        lWsSource.Cells(1, 6).value = "L4/Discl Item Description"
                                        lWsSource.Cells(1, 7).value = "Inter-Segment"
                                        ' Only the eighth label changes within this family, and it
                                        ' names the period basis. 3100 and 3160 share "Date
                                        ' (YTD)".
                                        Select Case sDataFormat
                                            Case "3100", "3160"
                                                lWsSource.Cells(1, 8).value = "Date (YTD)"
                                            Case "3230"
                                                lWsSource.Cells(1, 8).value = "Period (YTD)"
                                            Case "3250"
                                                lWsSource.Cells(1, 8).value = "Period (Monthly)"
                                            Case "3270"
                                                lWsSource.Cells(1, 8).value = "Period (Quarterly)"
                                        End Select
                                    Case "3320", "3350", "3380"
                                        lWsSource.Cells(1, 1).value = "L2/Segment Discl Code"
                                        lWsSource.Cells(1, 2).value = "L2/Segment Discl Description"
                                        lWsSource.Cells(1, 3).value = "L3/Discl Header Code"
                                        lWsSource.Cells(1, 4).value = "L3/Discl Header Description"
                                        lWsSource.Cells(1, 5).value = "L4/Discl Item Code"
                                        lWsSource.Cells(1, 6).value = "L4/Discl Item Description"
                                        lWsSource.Cells(1, 7).value = "Inter-Segment"
                                        lWsSource.Cells(1, 8).value = "Segment Type"
                                        lWsSource.Cells(1, 9).value = "Industry/Location"
                                        ' The inner Select lists the same codes as its outer Case,
                                        ' so column 10 is always labelled "Period (YTD)" for this
                                        ' family.
                                        Select Case sDataFormat
                                            Case "3320", "3350", "3380"
                                                lWsSource.Cells(1, 10).value = "Period (YTD)"
                                        End Select
                                    Case "5200", "5500", "5620", "5630"
                                        Select Case sDataFormat
                                            Case "5500", "5620", "5630"
                                                lWsSource.Cells(1, 1).value = "CF Tranx Header / CF Items"
                                                lWsSource.Cells(1, 2).value = "CF Tranx/L4 Code"
                                                lWsSource.Cells(1, 3).value = "CF Tranx/L4 Desc"
                                                lWsSource.Cells(1, 4).value = "Type of Closing Balance"
                                            Case "5200"
                                                lWsSource.Cells(2, 1).value = "CF Tranx Header / CF Items"
                                                lWsSource.Cells(2, 2).value = "CF Tranx/L4 Code"
                                                lWsSource.Cells(2, 3).value = "CF Tranx/L4 Desc"
                                                lWsSource.Cells(2, 4).value = "Type of Closing Balance"
                                        End Select
                                End Select

                                ' The widths are fixed per format family. The 4xxx, 5700, 5800 and
                                ' 6xxx codes get widths only; no unmerge, header rewrite or
                                ' extra-column widening is done for them.
                                Select Case sDataFormat
                                    Case "3100", "3160", "3230", "3250", "3270"
                                        lWsSource.Columns(1).ColumnWidth = 8
                                        lWsSource.Columns(2).ColumnWidth = 30
                                        lWsSource.Columns(3).ColumnWidth = 10
                                        lWsSource.Columns(4).ColumnWidth = 30
                                        lWsSource.Columns(5).ColumnWidth = 10
                                        lWsSource.Columns(6).ColumnWidth = 30
                                        lWsSource.Columns(7).ColumnWidth = 18
                                        lWsSource.Columns(8).ColumnWidth = 16
                                    Case "3320", "3350", "3380"
                                        lWsSource.Columns(1).ColumnWidth = 8
                                        lWsSource.Columns(2).ColumnWidth = 30
                                        lWsSource.Columns(3).ColumnWidth = 10
                                        lWsSource.Columns(4).ColumnWidth = 30
                                        lWsSource.Columns(5).ColumnWidth = 10
                                        lWsSource.Columns(6).ColumnWidth = 30
                                        lWsSource.Columns(7).ColumnWidth = 18
                                        lWsSource.Columns(8).ColumnWidth = 21
                                        lWsSource.Columns(9).ColumnWidth = 21
                                        lWsSource.Columns(10).ColumnWidth = 16
                                    ' The 4xxx family sets widths for twenty columns, alternating
                                    ' 10-wide code columns with 28-wide text columns.
                                    Case "4100", "4220", "4250", "4260", _
                                         "4315", "4335", "4365", "4430", _
                                         "4460", "4480", "4525", "4545", _
                                         "4575", "4620", "4650", "4680", _
                                         "4715", "4765", "4785"
                                        lWsSource.Columns(1).ColumnWidth = 10
                                        lWsSource.Columns(2).ColumnWidth = 28
                                        lWsSource.Columns(3).ColumnWidth = 10
                                        lWsSource.Columns(4).ColumnWidth = 28
                                        lWsSource.Columns(5).ColumnWidth = 28
                                        lWsSource.Columns(6).ColumnWidth = 10
                                        lWsSource.Columns(7).ColumnWidth = 28
                                        lWsSource.Columns(8).ColumnWidth = 28
                                        lWsSource.Columns(9).ColumnWidth = 10
                                        lWsSource.Columns(10).ColumnWidth = 28
                                        lWsSource.Columns(11).ColumnWidth = 28
                                        lWsSource.Columns(12).ColumnWidth = 10
                                        lWsSource.Columns(13).ColumnWidth = 28
                                        lWsSource.Columns(14).ColumnWidth = 28
                                        lWsSource.Columns(15).ColumnWidth = 28
                                        lWsSource.Columns(16).ColumnWidth = 10
                                        lWsSource.Columns(17).ColumnWidth = 10
                                        lWsSource.Columns(18).ColumnWidth = 10
                                        lWsSource.Columns(19).ColumnWidth = 28
                                        lWsSource.Columns(20).ColumnWidth = 12
                                    Case "5200", "5500", "5620", "5630"
                                        lWsSource.Columns(1).ColumnWidth = 30
                                        lWsSource.Columns(2).ColumnWidth = 11
                                        lWsSource.Columns(3).ColumnWidth = 30
                                        lWsSource.Columns(4).ColumnWidth = 15
                                    Case "5700"
                                        lWsSource.Columns(1).ColumnWidth = 30
                                        lWsSource.Columns(2).ColumnWidth = 30
                                        lWsSource.Columns(3).ColumnWidth = 11
                                        lWsSource.Columns(4).ColumnWidth = 30
                                        lWsSource.Columns(5).ColumnWidth = 11
                                        lWsSource.Columns(6).ColumnWidth = 10
                                        lWsSource.Columns(7).ColumnWidth = 10
                                        lWsSource.Columns(8).ColumnWidth = 12
                                        lWsSource.Columns(9).ColumnWidth = 12
                                        lWsSource.Columns(10).ColumnWidth = 12
                                    Case "5800"
                                        lWsSource.Columns(1).ColumnWidth = 30
                                        lWsSource.Columns(2).ColumnWidth = 11
                                        lWsSource.Columns(3).ColumnWidth = 30
                                        lWsSource.Columns(4).ColumnWidth = 11
                                        lWsSource.Columns(5).ColumnWidth = 30
                                        lWsSource.Columns(6).ColumnWidth = 11
                                        lWsSource.Columns(7).ColumnWidth = 30
                                        lWsSource.Columns(8).ColumnWidth = 11
                                        lWsSource.Columns(9).ColumnWidth = 30
                                        lWsSource.Columns(10).ColumnWidth = 10
                                        lWsSource.Columns(11).ColumnWidth = 10
                                        lWsSource.Columns(12).ColumnWidth = 12
                                        lWsSource.Columns(13).ColumnWidth = 12
                                        lWsSource.Columns(14).ColumnWidth = 12
                                    Case "6120", "6130", "6250", "6280"
                                        lWsSource.Columns(1).ColumnWidth = 22
                                        lWsSource.Columns(2).ColumnWidth = 22
                                        lWsSource.Columns(3).ColumnWidth = 11
                                        lWsSource.Columns(4).ColumnWidth = 30
                                        lWsSource.Columns(5).ColumnWidth = 30
                                        lWsSource.Columns(6).ColumnWidth = 30
                                        lWsSource.Columns(7).ColumnWidth = 30
                                        lWsSource.Columns(8).ColumnWidth = 10
                                        lWsSource.Columns(9).ColumnWidth = 10
                                        lWsSource.Columns(10).ColumnWidth = 12
                                        lWsSource.Columns(11).ColumnWidth = 12
                                        lWsSource.Columns(12).ColumnWidth = 12
                                End Select

                                ' The columns after the fixed ones are widened to 16 up to the
                                ' last column found on the export sheet. For example, format 3230
                                ' with an export last column of 12 widens columns 9 to 12. When
                                ' lLastColNum is below the start value, as with an empty export
                                ' sheet where it is 0, the loop does not run.
                                Select Case sDataFormat
                                    Case "3100", "3160", "3230", "3250", "3270"
                                        For iCtr = 9 To lLastColNum
                                            lWsSource.Columns(iCtr).ColumnWidth = 16
                                        Next
                                    Case "3320", "3350", "3380"
                                        For iCtr = 11 To lLastColNum
                                            lWsSource.Columns(iCtr).ColumnWidth = 16
                                        Next
                                    Case "5200", "5500", "5620", "5630"
                                        For iCtr = 5 To lLastColNum
                                            lWsSource.Columns(iCtr).ColumnWidth = 16
                                        Next
                                End Select

                                ' Each listed family ends with the target sheet selected at A1, so
                                ' that sheet and cell are the active selection when the workbook
                                ' is saved. Codes not listed here leave the selection where the
                                ' paste put it.
                                Select Case sDataFormat
                                    Case "3100", "3160", "3230", "3250", "3270"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "3320", "3350", "3380"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "4100", "4220", "4250", "4260", _
                                         "4315", "4335", "4365", "4430", _
                                         "4460", "4480", "4525", "4545", _
                                         "4575", "4620", "4650", "4680", _
                                         "4715", "4765", "4785"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "5500", "5620", "5630"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "5200"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "5700", "5800"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                    Case "6120", "6130", "6250", "6280"
                                        lWsSource.Select()
                                        lWsSource.Cells(1, 1).Select()
                                End Select
                            End If
                        End If
                    End With
                End If
            End With

            ' Alerts are turned off so closing the export workbook raises no prompt. The export
            ' workbook is closed without being saved here.
            applExcel.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(applExcel, lWbExport)
            ' Automatic calculation is restored before the save, so the stored file recalculates
            ' normally when opened later.
            appl.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            ' The target is saved only on this path, after every formatting step has finished.
            lWb.Save()
            appl.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(appl, lWb)
        Catch ex As Exception
            ' The error is only shown to the user. blnContinue is then set to False so that the
            ' caller can see the step failed.
            MsgBox(ex.Message)
            blnContinue = False
            ' Cleanup runs in the same order as on success: export instance first, then the target
            ' instance.
            applExcel.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(applExcel, lWbExport)
            ' The target is not saved after a failure, so the file keeps its previous contents
            ' even if the clear had already run.
            If lWb IsNot Nothing Then lWb.Saved = True
            ' Alerts are off here as well, so closing a target that was changed but not saved does
            ' not prompt.
            appl.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(appl, lWb)
        End Try
    End Function

#End Region

End Class
