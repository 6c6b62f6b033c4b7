' Builds one report into a shared master workbook and reports its progress in the form's grid row.
' First, a report-specific initializer picked by the tab code exports the report to an .xls file
' named by sWsDesc. A hidden Excel instance then opens that file, strips its hyperlinks, resets
' gridlines and frozen panes, renames the sheets and saves it. A second Excel instance then opens
' the .xls with the master .xlsx and either appends the sheet or clears and pastes over a
' same-named master sheet. Each Excel instance is quit before the next step, and the .xls may then
' be deleted.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports MelbeTor

Imports DrateTix

Imports System.IO

Imports System.Runtime.InteropServices

Imports Microsoft.Office.Interop
Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region " FSPT "

#Region "Progress Bar"

    ''' <summary>
    ''' Runs one report tab end to end and moves its grid row through 10, 60, 80 and 90 percent.
    ''' sWsDesc names both the exported .xls file and the sheet copied into the master workbook.
    ''' Returns False with sErrorMsg set if the report export or the master file check fails, or
    ''' any step throws.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef RptForm As Rpt_Package_FS_Batch, ByRef sTabCode As String, ByRef sRptDesc As String, _
ByRef sWsDesc As String, ByRef intRow As Integer, _
ByRef sErrorMsg As String) As Boolean

        ' Declared outside Try so the Catch block can quit whichever Excel instance is current. It
        ' is set to Nothing after each planned quit, so the Catch never quits an instance twice.
        Dim appEXL As Microsoft.Office.Interop.Excel.Application = Nothing

        Try

            ' Assigning to the function name sets the default result to True. Every failure path
            ' later overrides it with False.
            gf_InitializeExcel = True

            RptForm.dgvDetails.Rows(intRow).Cells("Status").Value = "Processing " & sRptDesc & " report"
            RptForm.dgvDetails.Rows(intRow).Cells("Progress").Value = 10
            ' DoEvents lets the grid repaint the new status and 10 percent before the long export
            ' call blocks the UI thread.
            Application.DoEvents()

            ' Each case passes the controls whose numeric suffix matches the tab, plus the shared
            ' cboGroup, cboEntity and txtImportLocation. Tab13 and Tab14 use their own group and
            ' entity combos, and Tab16 passes only an entity. A code matching no case exports
            ' nothing, and execution goes on to open whatever .xls already carries the sWsDesc
            ' name.
            Select Case sTabCode

                Case "Tab01"
                    ' Tab01 to Tab03 share one initializer and differ only in the numbered
                    ' controls. The Open below expects it to have written sWsDesc.xls into the
                    ' import folder.
                    gf_InitializeSOFPRpt(RptForm.cboDetails1, RptForm.rdYearToDate1, RptForm.rdAnalysisYearly1, RptForm.rdAnalysisQuarterly1, RptForm.rdAnalysisComparison1, RptForm.cboFromPeriod1, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero1, RptForm.chkShowDetail1, RptForm.cboLevel1, RptForm.cboFormatType1, RptForm.chkCustomDetailTotalOnly1, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab02"
                    gf_InitializeSOFPRpt(RptForm.cboDetails2, RptForm.rdYearToDate2, RptForm.rdAnalysisYearly2, RptForm.rdAnalysisQuarterly2, RptForm.rdAnalysisComparison2, RptForm.cboFromPeriod2, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero2, RptForm.chkShowDetail2, RptForm.cboLevel2, RptForm.cboFormatType2, RptForm.chkCustomDetailTotalOnly2, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab03"
                    gf_InitializeSOFPRpt(RptForm.cboDetails3, RptForm.rdYearToDate3, RptForm.rdAnalysisYearly3, RptForm.rdAnalysisQuarterly3, RptForm.rdAnalysisComparison3, RptForm.cboFromPeriod3, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero3, RptForm.chkShowDetail3, RptForm.cboLevel3, RptForm.cboFormatType3, RptForm.chkCustomDetailTotalOnly3, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab04"
                    ' Tab04 to Tab06 share this initializer, which also takes the compare flag and
                    ' the period-mode radios (year to period, year to quarter, multiple quarterly,
                    ' comparison year to date).
                    gf_InitializeSOPLRpt(RptForm.cboDetails4, RptForm.chkCompare4, RptForm.rdYearToPeriod4, RptForm.rdYearToQuarter4, RptForm.rdYearToDate4, RptForm.rdAnalysisYearly4, RptForm.rdAnalysisQuarterly4, RptForm.rdAnalysisComparison4, RptForm.rdMultipleQuarterly4, RptForm.rdAnalysisComparisonYTD4, RptForm.cboFromPeriod4, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero4, RptForm.chkShowDetail4, RptForm.cboLevel4, RptForm.cboFormatType4, RptForm.chkCustomDetailTotalOnly4, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab05"
                    gf_InitializeSOPLRpt(RptForm.cboDetails5, RptForm.chkCompare5, RptForm.rdYearToPeriod5, RptForm.rdYearToQuarter5, RptForm.rdYearToDate5, RptForm.rdAnalysisYearly5, RptForm.rdAnalysisQuarterly5, RptForm.rdAnalysisComparison5, RptForm.rdMultipleQuarterly5, RptForm.rdAnalysisComparisonYTD5, RptForm.cboFromPeriod5, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero5, RptForm.chkShowDetail5, RptForm.cboLevel5, RptForm.cboFormatType5, RptForm.chkCustomDetailTotalOnly5, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab06"
                    gf_InitializeSOPLRpt(RptForm.cboDetails6, RptForm.chkCompare6, RptForm.rdYearToPeriod6, RptForm.rdYearToQuarter6, RptForm.rdYearToDate6, RptForm.rdAnalysisYearly6, RptForm.rdAnalysisQuarterly6, RptForm.rdAnalysisComparison6, RptForm.rdMultipleQuarterly6, RptForm.rdAnalysisComparisonYTD6, RptForm.cboFromPeriod6, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero6, RptForm.chkShowDetail6, RptForm.cboLevel6, RptForm.cboFormatType6, RptForm.chkCustomDetailTotalOnly6, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab07"
                    ' Tab07 takes the same period options as Tab04 to Tab06 but has no details or
                    ' format-type combo.
                    gf_InitializeOCIRpt(RptForm.chkCompare7, RptForm.rdYearToPeriod7, RptForm.rdYearToQuarter7, RptForm.rdYearToDate7, RptForm.rdAnalysisYearly7, RptForm.rdAnalysisQuarterly7, RptForm.rdAnalysisComparison7, RptForm.rdMultipleQuarterly7, RptForm.rdAnalysisComparisonYTD7, RptForm.cboFromPeriod7, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero7, RptForm.chkShowDetail7, RptForm.cboLevel7, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab08"
                    gf_InitializeSOCIERpt(RptForm.rdYearToPeriod8, RptForm.rdYearToQuarter8, RptForm.rdYearToDate8, RptForm.cboFromPeriod8, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero8, RptForm.chkShowDetail8, RptForm.cboLevel8, RptForm.cboDetails8, RptForm.chkOCIAbovePL8, RptForm.chkHideAdjBalBf8, RptForm.chkHidePYA8, RptForm.chkHideOCI8, RptForm.chkHideOwnerTranx8, RptForm.chkVariance8, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab09"
                    ' Tab09 is driven by combos only: a recon description, level, option type and
                    ' period.
                    gf_InitializeSOCFRpt(RptForm.cboCFReconDesc9, RptForm.cboLevel9, RptForm.cboGroup, RptForm.cboEntity, RptForm.cboOptionType9, RptForm.cboPeriod9, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab10"
                    gf_InitializeDiscRpt(RptForm.chkCompare10, RptForm.rdYearToPeriod10, RptForm.rdYearToQuarter10, RptForm.rdYearToDate10, RptForm.rdAnalysisYearly10, RptForm.rdAnalysisQuarterly10, RptForm.rdAnalysisComparison10, RptForm.rdMultipleQuarterly10, RptForm.rdAnalysisComparisonYTD10, RptForm.cboFromPeriod10, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero10, RptForm.chkShowDetail10, RptForm.cboLevel10, RptForm.chkCustomDetailTotalOnly10, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab11"
                    ' Tab11 and Tab12 share the segment initializer, each with its own industry,
                    ' location and asset radios.
                    gf_InitializeSgmtRpt(RptForm.rdIndustries11, RptForm.rdLocation11, RptForm.rdAssets11, RptForm.cboFromPeriod11, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero11, RptForm.chkShowDetail11, RptForm.cboLevel11, RptForm.rdMainGroup11, RptForm.cboFormatType11, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab12"
                    gf_InitializeSgmtRpt(RptForm.rdIndustries12, RptForm.rdLocation12, RptForm.rdAssets12, RptForm.cboFromPeriod12, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero12, RptForm.chkShowDetail12, RptForm.cboLevel12, RptForm.rdMainGroup12, RptForm.cboFormatType12, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab13"
                    ' Tab13 takes a from/to year and a from/to period range instead of a single
                    ' period.
                    gf_InitializeJrListRpt(RptForm.cboFromYear13, RptForm.cboToYear13, RptForm.cboFromPeriod13, RptForm.cboToPeriod13, RptForm.cboGroup13, RptForm.cboEntity13, RptForm.cboAggGroup13, RptForm.cboAggEntity13, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab14"
                    gf_InitializeJrCOARpt(RptForm.cboView14, RptForm.cboFromYear14, RptForm.cboToYear14, RptForm.cboFromPeriod14, RptForm.cboToPeriod14, RptForm.cboGroup14, RptForm.cboEntity14, RptForm.cboAgrGroup14, RptForm.cboAgrEntity14, RptForm.chkAllGroup14, RptForm.chkExcludeAutoReversal14, RptForm.chkChangePLDivtoRE14, RptForm.cboSortBy14, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab15"
                    gf_InitializeNCIRpt(RptForm.cboFromPeriod15, RptForm.cboGroup, RptForm.cboEntity, RptForm.chkRemoveZero15, RptForm.chkShowDetail15, RptForm.cboLevel15, RptForm.rbtnDirect15, RptForm.rbtnEffective15, RptForm.rbtnFixed15, RptForm.cboPercentageShareholding15, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

                Case "Tab16"
                    gf_InitializeAssoRpt(RptForm.cboFromPeriod16, RptForm.cboEntity16, RptForm.chkRemoveZero16, RptForm.chkShowDetail16, RptForm.txtImportLocation, sWsDesc, sErrorMsg)

            End Select
            ' A report that failed to export has set sErrorMsg; stop before the .xls is opened.
            If sErrorMsg <> "" Then Return False

            ' The export step is done, so progress moves to 60 for the formatting pass.
            RptForm.dgvDetails.Rows(intRow).Cells("Status").Value = "Format the exported " & sRptDesc & " report Excel file"
            RptForm.dgvDetails.Rows(intRow).Cells("Progress").Value = 60

            Dim IndexMaster As Integer
            appEXL = New Microsoft.Office.Interop.Excel.Application
            ' The path is plain concatenation: a folder of Reports and an sWsDesc of SOFP give
            ' Reports\SOFP.xls. The same expression is reused below to save, reopen and delete
            ' this file.
            Dim _xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = appEXL.Workbooks.Open(RptForm.txtImportLocation.Text & "\" & sWsDesc & ".xls")
            appEXL.Visible = False
            ' Styles are indexed from 1 to Count. Clearing IncludeFont on each one means applying
            ' a style no longer changes font formatting.
            For IndexMaster = 1 To _xlWorkbook.Styles.Count()
                _xlWorkbook.Styles.Item(IndexMaster).IncludeFont = False
            Next

            Dim toDel As Excel.Range
            Dim ws As Excel.Worksheet
            Dim TmpInt As Integer
            Dim sCell As String

            'Removing Hyperlink
            For Each ws2 As Excel.Worksheet In _xlWorkbook.Worksheets

                ' Hyperlinks are removed only in columns A to C, rows 4 to 5500, on every sheet.
                ' Afterwards toDel is left on the column A range, which the scan below reads.
                toDel = ws2.Range("C4", "C5500")
                toDel.Hyperlinks.Delete()
                toDel = ws2.Range("B4", "B5500")
                toDel.Hyperlinks.Delete()
                toDel = ws2.Range("A4", "A5500")
                toDel.Hyperlinks.Delete()

                'Set the grid line and disable the freezing of the panes
                ws2.Activate()
                ' ActiveWindow affects only the activated sheet, which is why ws2 is activated
                ' first. Zero split rows and columns removes any existing split or freeze.
                appEXL.ActiveWindow.SplitRow = 0
                appEXL.ActiveWindow.SplitColumn = 0
                appEXL.ActiveWindow.DisplayGridlines = True

                ' Scans indexes 0 to 10 of the A4:A5500 range for the first cell whose fill
                ' ColorIndex is 15. Cells indexes are relative to A4, so index 2 is A5.
                For TmpInt = 0 To 10 Step 1

                    If toDel.Cells(TmpInt, Type.Missing).Interior.ColorIndex = 15 Then

                        If toDel.Cells(TmpInt + 1, Type.Missing).Interior.ColorIndex = 15 Then
                            ' The + binds tighter than &, so the number is computed first. With a
                            ' match at TmpInt 2 and index 3 also matching, this gives "A8"; a
                            ' match at index 2 alone gives "A7".
                            sCell = "A" & TmpInt + 6
                        Else
                            sCell = "A" & TmpInt + 5
                        End If

                        ws2.Activate()

                        toDel = ws2.Range(sCell, sCell)
                        toDel.Activate()
                        ' Freezing at a column A cell freezes only the rows above that cell.
                        appEXL.ActiveWindow.FreezePanes = True

                        ' Jumps to Line1, just before Next, so only the first match freezes and
                        ' the loop moves on to the next sheet. A sheet with no match is left
                        ' unfrozen.
                        GoTo Line1

                    End If
                Next

Line1:

            Next

            ' This second pass replaces the freeze from the first pass. Each sheet is unfrozen, a
            ' tab-specific anchor cell is selected, and the sheet is refrozen at that cell. For
            ' example, C6 freezes rows 1 to 5 and columns A to B.
            For Each ws In _xlWorkbook.Worksheets
                ws.Activate()
                appEXL.ActiveWindow.FreezePanes = False

                Select Case sTabCode

                    Case "Tab01", "Tab02", "Tab03"
                        ' These branches all select C6. They are listed separately only by tab
                        ' group.
                        ws.Range("C6", Type.Missing).Select()

                    Case "Tab04", "Tab05", "Tab06"
                        ws.Range("C6", Type.Missing).Select()

                    Case "Tab07", "Tab08"
                        ws.Range("C6", Type.Missing).Select()

                    Case "Tab10", "Tab11", "Tab12"
                        ws.Range("C6", Type.Missing).Select()

                    Case "Tab13"
                        ' Tab13 unmerges and unwraps A3:I20000 before anchoring at A4, which
                        ' freezes rows 1 to 3 only.
                        ws.Range("A3", "I20000").UnMerge()
                        ws.Range("A3", "I20000").WrapText = False
                        ws.Range("A4", Type.Missing).Select()

                    Case "Tab09", "Tab14"
                        ws.Range("B4", Type.Missing).Select()

                    Case "Tab15"
                        ' IV65536 is the last cell of a legacy .xls sheet (256 columns, 65536
                        ' rows), so wrap is cleared sheet-wide. Fill is removed from row 6 down,
                        ' below the frozen header.
                        ws.Range("A1", "IV65536").WrapText = False
                        ws.Range("A6", "IV65536").Interior.ColorIndex = 0

                        ws.Range("C6", Type.Missing).Select()

                    Case "Tab16"
                        ws.Range("A1", "IV65536").WrapText = False
                        ws.Range("A7", "IV65536").Interior.ColorIndex = 0

                        ws.Range("C7", Type.Missing).Select()

                End Select

                ' Sheet names must be unique within a workbook, so this relies on the export
                ' holding a single sheet. A second sheet given the same name makes Excel raise an
                ' error, which ends in the Catch. The Sheets.Item(sWsDesc) lookups later depend on
                ' this rename.
                ws.Name = sWsDesc

                '  Freeze the panes for every tab
                appEXL.ActiveWindow.FreezePanes = True

            Next

            'Make first worksheet as active
            ws = _xlWorkbook.Sheets(1)
            ' Selecting the first sheet makes it the one shown when the file is next opened.
            ws.Select()

            ' Make sure Excel does not show the SaveAs dialog.
            appEXL.DisplayAlerts = False
            ' Save the file.
            _xlWorkbook.SaveAs(RptForm.txtImportLocation.Text & "\" & sWsDesc & ".xls")
            ' Quit Excel and release the COM object
            gf_KillExcelProcess(appEXL, _xlWorkbook)
            ' Cleared so the Catch does not try to quit this already released instance.
            appEXL = Nothing

            RptForm.dgvDetails.Rows(intRow).Cells("Status").Value = "Copy the worksheet contained in the exported " & sRptDesc & " report Excel file to the master Excel workbook."
            ' Progress reaches 80 once the formatted .xls has been saved.
            RptForm.dgvDetails.Rows(intRow).Cells("Progress").Value = 80

            ' The master workbook lives in the same import folder as the .xls, named by
            ' txtFileName with an .xlsx extension.
            Dim sFilePath As String = RptForm.txtImportLocation.Text & "\" & RptForm.txtFileName.Text & ".xlsx"

            ' On False, sErrorMsg keeps the message set by the check. The function returns before
            ' a second Excel instance is started, so nothing is left to release.
            If gf_ValidateExcelFileIsOpen(sFilePath, sErrorMsg) = False Then
                gf_InitializeExcel = False
                Exit Function
            End If

            ' Both workbooks are opened in this one instance because Worksheet.Copy(After:=...)
            ' can target only a workbook in the same Excel application.
            appEXL = New Microsoft.Office.Interop.Excel.ApplicationClass
            appEXL.Visible = False
            _xlWorkbook = appEXL.Workbooks.Open(RptForm.txtImportLocation.Text & "\" & sWsDesc & ".xls")

            Dim _xlWorkbook_ As Microsoft.Office.Interop.Excel.Workbook
            _xlWorkbook_ = appEXL.Workbooks.Open(RptForm.txtImportLocation.Text & "\" & RptForm.txtFileName.Text & ".xlsx")

            ' Turn off alerts so that we do not see the Save As dialog.
            appEXL.DisplayAlerts = False

            Dim SheetExists As Boolean = False

            For Each _xlWorksheet As Excel.Worksheet In _xlWorkbook_.Worksheets
                ' Excel treats sheet names as case-insensitive, so the comparison ignores case as
                ' well.
                If _xlWorksheet.Name.Equals(sWsDesc, StringComparison.OrdinalIgnoreCase) Then
                    SheetExists = True
                    Exit For
                End If
            Next

            ' Holds the master's sheet count taken before any sheet is copied in.
            Dim intWsID As Integer = _xlWorkbook_.Worksheets.Count

            Dim sWsID_ As String = ""

            Dim xlToDeleteSheet As Microsoft.Office.Interop.Excel.Worksheet

            If SheetExists Then

                xlToDeleteSheet = _xlWorkbook_.Sheets.Item(sWsDesc)
                ' A hidden sheet cannot be activated, and the paste below activates it, so it is
                ' made visible first.
                xlToDeleteSheet.Visible = Excel.XlSheetVisibility.xlSheetVisible

                ' The last row and the last column's letter name form the end of the range to
                ' clear. For example, a column name of X and a row of 40 give A1:X40.
                Dim LastRow_ As Integer = pclsAutomationCOA.gf_FindLastRow(appEXL, _xlWorkbook_, xlToDeleteSheet, sWsDesc)
                Dim LastColumn_ As Integer = pclsAutomationCOA.gf_FindLastColumn(appEXL, _xlWorkbook_, xlToDeleteSheet, sWsDesc)
                Dim LastColumnName_ As String = pclsAutomationCOA.GetExcelColumnName(LastColumn_)

                ' An empty sheet (a zero row or column) is left alone. Clear removes both the
                ' contents and the formats.
                If LastRow_ <> 0 And LastColumn_ <> 0 Then
                    xlToDeleteSheet.Range("A1", LastColumnName_ & LastRow_).Clear()
                End If

            End If

            ' Found by the name set in the formatting pass.
            Dim xlSheetImport As Microsoft.Office.Interop.Excel.Worksheet = _xlWorkbook.Sheets.Item(sWsDesc)

            'If the Report Summary Sheet Doesn't Exist - 25 Oct 2021
            If SheetExists = False Then
                ' A new sheet is appended after the master's last sheet. The copy keeps the name
                ' sWsDesc, so a later run finds it through SheetExists.
                xlSheetImport.Copy(After:=_xlWorkbook_.Sheets(_xlWorkbook_.Sheets.Count))
            End If

            'If the Report Summary Sheet Exists - 25 Oct 2021
            If SheetExists Then

                ' An existing master sheet is refilled in place rather than replaced, so it keeps
                ' its position in the master workbook.
                Dim xlCopySheet As Microsoft.Office.Interop.Excel.Worksheet = _xlWorkbook.Sheets(sWsDesc)

                Dim LastRow As Integer = pclsAutomationCOA.gf_FindLastRow(appEXL, _xlWorkbook, xlCopySheet, sWsDesc)
                Dim LastColumn As Integer = pclsAutomationCOA.gf_FindLastColumn(appEXL, _xlWorkbook, xlCopySheet, sWsDesc)
                Dim LastColumnName As String = pclsAutomationCOA.GetExcelColumnName(LastColumn)

                ' Copy with no destination puts the range on the clipboard. Paste writes at the
                ' active cell of the active sheet, which is why the workbook and sheet are
                ' activated and A1 is selected before pasting.
                xlCopySheet.Range("A1", LastColumnName & LastRow).Copy()

                _xlWorkbook_.Activate()
                xlToDeleteSheet.Activate()

                xlToDeleteSheet.Cells(1, 1).Select()
                xlToDeleteSheet.Paste()
                ' Reselecting A1 collapses the pasted selection, so the sheet is saved with only
                ' A1 selected.
                xlToDeleteSheet.Cells(1, 1).Select()

            End If

            If SheetExists Then
                If intWsID = 1 AndAlso sWsID_ <> "" Then
                    Dim xlDelSheet As Microsoft.Office.Interop.Excel.Worksheet = _xlWorkbook_.Sheets.Item(sWsID_)

                    'Start - Delete Worksheet
                    '(2) Remove the 1st sheets in the Export file
                    xlDelSheet.Delete()
                    'End - Delete Worksheet
                End If
            End If

            '3. Save As the master workbook as a xlsx file
            ' Make sure Excel does not show the SaveAs dialog.
            appEXL.DisplayAlerts = False

            ' Save the master file.
            _xlWorkbook_.SaveAs(RptForm.txtImportLocation.Text & "\" & RptForm.txtFileName.Text & ".xlsx")

            ' Quit Excel and release the COM object
            gf_Kill2ExcelProcess(appEXL, _xlWorkbook, _xlWorkbook_)
            ' gf_Kill2ExcelProcess receives both workbooks opened in this instance. Clearing
            ' appEXL stops the Catch from quitting it again.
            appEXL = Nothing

            ' When chkDoNotRemove is checked, the intermediate .xls is kept and progress stays at
            ' 80.
            If RptForm.chkDoNotRemove.Checked = False Then

                RptForm.dgvDetails.Rows(intRow).Cells("Status").Value = "Remove the exported " & sRptDesc & " report Excel file"
                RptForm.dgvDetails.Rows(intRow).Cells("Progress").Value = 90

                ' The delete is skipped when the .xls is absent.
                If System.IO.File.Exists(RptForm.txtImportLocation.Text & "\" & sWsDesc & ".xls") Then
                    System.IO.File.Delete(RptForm.txtImportLocation.Text & "\" & sWsDesc & ".xls")
                End If

            End If

        Catch ex As Exception
            ' Any COM, file or Excel error ends here, and its message is returned to the caller
            ' through sErrorMsg.
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
            ' Quits any Excel instance still open so its workbooks are not left locked.
            If appEXL IsNot Nothing Then
                ' Alerts are turned off before gf_KillExcelProcess so Excel raises no save prompts
                ' for workbooks still open. Nothing is passed for the workbook because the failure
                ' point is unknown.
                appEXL.DisplayAlerts = False
                gf_KillExcelProcess(appEXL, Nothing)
            End If
        End Try

    End Function

#End Region

#End Region

End Class
