' Builds worksheets in an Excel workbook through Office interop. The trial-balance routine copies
' columns A and B from a source sheet and adds a header row. It then fills two Debit-minus-Credit
' columns with formulas that look up each row's column-A key on the 'Current' sheet and on a named
' previous-period sheet. The working-rate routine appends two sheets and turns the first into a
' data sheet via gf_ExportDataWorkSheet. It passes that sheet and the DataSet it returns to
' gf_ExportRateWorkSheet to build the second; both are placed next to existing _W and _S sheets,
' frozen at B6 and protection-checked.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop


Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_LookUp
Imports ValsaNo.clsFileHelper
Imports RalviRel.clsExcelHelper
Imports ValsaNo.clsTextHelper


Imports Microsoft.Office.Interop.Excel
Partial Public Class clsW_BatchNTFS_Tranx
    Inherits FMergeBusiness.clsData
#Region "excel"

#Region "ExportDataTable do it MY self(More Stable)"
    Private Function gf_ExportTBWorkSheet(ByRef lDSExport As DataSet, ByRef xlWorkSheet As Excel.Worksheet,
                                          ByRef sString As String, ByRef sPreviousPeriodColumnDesc As String, ByRef xlWorkSheet2 As Excel.Worksheet, ByRef sFormulaOption As String) As Boolean

        Dim lDataTable As System.Data.DataTable
        Dim lDataSet1 As New DataSet

        ' Declared as Object because it holds the last data row number first and is later reused
        ' to hold the DataTable, whose Columns are then reached late-bound.
        Dim iRowCount As Object
        Dim iTBDataset As Integer

        Try
            lDataSet1 = lDSExport
            If lDataSet1.Tables.Count > 0 Then
                lDataTable = lDataSet1.Tables(0)
                If lDataTable.Rows.Count > 0 Then
                    ' Adding one turns the row count into the last data row, because the source
                    ' sheet has a header in row 1; with 10 rows the copied range is A2:B11.
                    iRowCount = lDataTable.Rows.Count
                    iRowCount += 1
                    xlWorkSheet2.Range("A2", "B" & iRowCount & "").Copy()

                    ' Paste has no destination, so the data lands at the target sheet's current
                    ' selection; inserting row 1 afterwards pushes it down to make room for the
                    ' header.
                    xlWorkSheet.Paste()
                    xlWorkSheet.Rows(1).insert()
                    ' Option "100" totals every matching row with SUMIF, so duplicate keys are
                    ' summed; any other value takes only the first VLOOKUP match and shows 0 when
                    ' the key is missing.
                    If sFormulaOption = "100" Then
                        ' Written to the whole range at once, the relative $A2 shifts per row in
                        ' Excel, so row 7 compares $A7. The ranges on the other sheets end at this
                        ' table's last row, so those sheets are assumed to be no longer.
                        xlWorkSheet.Range("C2:C" & iRowCount & "").Formula = "=SUMIF('Current'!$A$2:$A$" & iRowCount & ",$A2, 'Current'!$C$2:$C$" & iRowCount & ") - " & _
                                                                             "SUMIF('Current'!$A$2:$A$" & iRowCount & ",$A2, 'Current'!$D$2:$D$" & iRowCount & ")"
                        ' iTBDataset is still zero here, so the second SUMIF's criterion also
                        ' becomes $A2.
                        xlWorkSheet.Range("D2:D" & iRowCount & "").Formula = "=SUMIF('" & sString & "'!$A$2:$A$" & iRowCount & ",$A2, '" & sString & "'!$C$2:$C$" & iRowCount & ") - " & _
                                                                             "SUMIF('" & sString & "'!$A$2:$A$" & iRowCount & ",$A" & iTBDataset + 2 & ", '" & sString & "'!$D$2:$D$" & iRowCount & ")"
                    Else
                        xlWorkSheet.Range("C2:C" & iRowCount & "").Formula = "=IF(ISERROR(VLOOKUP($A2,Current!$A$2:$D$" & iRowCount & ",3,FALSE)-" & _
                                                                             "VLOOKUP($A2,Current!$A$2:$D$" & iRowCount & ",4,FALSE)),0," & _
                                                                             "VLOOKUP($A2,Current!$A$2:$D$" & iRowCount & ",3,FALSE)-VLOOKUP($A2,Current!$A$2:$D$" & iRowCount & ",4,FALSE))"
                        xlWorkSheet.Range("D2:D" & iRowCount & "").Formula = "=IF(ISERROR(VLOOKUP($A2,'" & sString & "'!$A$2:$D$" & iRowCount & ",3,FALSE)-" & _
                                                                             "VLOOKUP($A2,'" & sString & "'!$A$2:$D$" & iRowCount & ",4,FALSE)),0," & _
                                                                             "VLOOKUP($A2,'" & sString & "'!$A$2:$D$" & iRowCount & ",3,FALSE)-" & _
                                                                             "VLOOKUP($A2,'" & sString & "'!$A$2:$D$" & iRowCount & ",4,FALSE))"
                    End If

                End If
                ' Formats and headers are applied whenever a table exists, even when it has no
                ' rows and nothing was pasted.
                xlWorkSheet.Columns(3).NumberFormat = "###,###,###,###,###,##0.00"
                xlWorkSheet.Columns(4).NumberFormat = "###,###,###,###,###,##0.00"

                If lDataTable.Columns.Count > 0 Then
                    For iTBDataset = 0 To 3
                        Select Case iTBDataset
                            Case 0, 1
                                ' Only the first two headers come from the DataTable's columns;
                                ' columns 3 and 4 get fixed captions.
                                xlWorkSheet.Cells(1, (iTBDataset + 1)) = lDataTable.Columns(iTBDataset).ToString

                            Case 2
                                xlWorkSheet.Cells(1, (iTBDataset + 1)) = "Current Period Debit - Credit"

                            Case 3
                                xlWorkSheet.Cells(1, (iTBDataset + 1)) = sPreviousPeriodColumnDesc & "  Debit - Credit"
                        End Select

                        xlWorkSheet.Rows(1).Font.Bold = True

                    Next

                End If

                lDataTable = Nothing
            End If
            lDataSet1 = Nothing

            lDataSet1 = lDSExport

            If lDataSet1.Tables.Count > 0 Then


                iRowCount = lDataSet1.Tables(0)
                ' Autofits one worksheet column for each column in the DataTable.
                For iTBDataset = 0 To iRowCount.Columns.Count - 1
                    xlWorkSheet.Columns(iTBDataset + 1).autofit()
                Next
            End If
            lDataSet1 = Nothing
            ' If an exception is caught, control skips this Return and the function returns the
            ' Boolean default False with no message; with no tables it still returns True.
            Return True
        Catch ex As Exception

        Finally

        End Try
    End Function
#End Region

    Private Function gf_GenerateDataWorkingRateWorksheet(ByRef xlApp As Microsoft.Office.Interop.Excel.Application,
                                               ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook,
                                               ByRef xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet,
                                               ByRef strTemplateName As String,
                                               ByRef sPassword As String,
                                               ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                               ByRef sEntity As String, ByRef iFinNote As Integer,
                                               ByRef strImportLocation As String,
                                               ByRef chkHideWs As System.Windows.Forms.CheckBox,
                                               ByRef bProtected As Boolean, ByRef lMainDataSet As DataSet, ByRef icolumn As Integer,
                                               ByRef iWorksheetNo As Integer,
                                               ByRef chkHideExRateSheet As System.Windows.Forms.CheckBox,
                                               ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox,
                                               ByRef sErrorMsg As String, ByRef lDSExport As DataSet, ByRef chkExistingData As System.Windows.Forms.CheckBox) As Boolean

        Dim strCellRange As String
        Dim lExportDS As DataSet
        Dim xlWorkSheet_DataSheet As Excel.Worksheet
        Dim i As Integer

        Try
            gf_GenerateDataWorkingRateWorksheet = True
            ' The two new sheets are appended after the last worksheet. They are later found by
            ' the default names "sheet" plus iWorksheetNo+1 and +2, so iWorksheetNo must match the
            ' sheet count before this call.
            For i = 1 To 2
                xlWorkBook.Sheets.Add(, xlWorkBook.Worksheets(xlWorkBook.Worksheets.Count))
            Next

            ' EXPORT DATA
            xlWorkSheet = xlWorkBook.Sheets("sheet" & iWorksheetNo + 1 & "")
            ' Keeps the data sheet because xlWorkSheet is reassigned to the rate sheet below, and
            ' the rate sheet builder needs both.
            xlWorkSheet_DataSheet = xlWorkSheet
            xlWorkSheet.Name = strTemplateName
            lExportDS = gf_ExportDataWorkSheet(strTemplateName, cboPeriod, xlWorkSheet, sEntity, iFinNote, xlApp, icolumn, lMainDataSet, chkShowHiddenDesc, lDSExport, chkExistingData)
            ' A sheet named with the template name plus "_W" must already exist, or Move throws
            ' and the function reports failure.
            xlWorkSheet.Move(Before:=xlWorkBook.Sheets(strTemplateName & "_W"))

            strCellRange = "B6"
            gf_FreezePanel(strCellRange, xlWorkSheet_DataSheet, xlApp, xlWorkBook)
            pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, xlWorkSheet_DataSheet, sPassword, Nothing)

            xlWorkSheet = xlWorkBook.Sheets("sheet" & iWorksheetNo + 2 & "")
            xlWorkSheet.Name = strTemplateName & "_R"
            ' Must follow the data-sheet export, since it consumes lExportDS and the populated
            ' data sheet.
            gf_ExportRateWorkSheet(xlWorkSheet, iFinNote, lExportDS, xlWorkSheet_DataSheet, icolumn, chkHideExRateSheet)
            xlWorkSheet.Move(After:=xlWorkBook.Sheets(strTemplateName & "_S"))

            strCellRange = "B6"
            gf_FreezePanel(strCellRange, xlWorkSheet, xlApp, xlWorkBook)
            pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, xlWorkSheet, sPassword, Nothing)


        Catch ex As Exception
            ' Any failure leaves the sheets added or renamed so far in the workbook; only the
            ' message and False are returned.
            sErrorMsg = ex.Message
            gf_GenerateDataWorkingRateWorksheet = False
        Finally

        End Try
    End Function

#End Region

End Class
