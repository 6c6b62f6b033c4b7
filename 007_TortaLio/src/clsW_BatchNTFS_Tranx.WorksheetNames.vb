' Opens an exported .xls workbook through Excel interop, renames and formats its first two sheets
' as the current and previous or opening period sheets, and adds a TB sheet that
' gf_ExportTBWorkSheet fills from the export DataSet. It then walks hard-coded ranges of sheet
' positions, backwards. Each sheet whose first cell reads "True" after its top rows are trimmed is
' rebuilt as a working sheet with lookups into TB, or as a special-item sheet that sums its
' matching "_W" sheet. Every other sheet in those ranges is deleted. The number of deletions in
' the first pass shifts the positions scanned in the second, so the passes must run in this order;
' the sheets flagged as template setup data are then frozen, protected and moved, and the workbook
' is saved.
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsExtended
Imports MelbeTor
Imports ValsaNo.clsXMLExtended
Imports ValsaNo.clsColorCombination
Imports ValsaNo.clsString
Imports ValsaNo.clsDateTime
Imports ValsaNo.clsMath
Imports ValsaNo.clsDataGridView
Imports ValsaNo.clsControl

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits FMergeBusiness.clsData

#Region "Generate Export Notes to Financial Report Workbook"


    ''' <summary>
    ''' Returns True once the workbook has been saved and Excel released, and False if any step
    ''' throws. The ByRef parameters are only read, never assigned. The workbook path is built as
    ''' strExportPath &amp; "\" &amp; strFileName &amp; ".xls", so strFileName must not carry its
    ''' own extension.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef strPrevOrOpening As String, ByRef sPreviousPeriodColumnDesc As String, ByRef bProtected As Boolean, ByRef sPassword As String, ByRef lDSExport As DataSet, ByRef sFormulaOption As String) As Boolean
        ' Function for format export notes to account workbook
        Dim bResult As Boolean
        ' A new Excel instance is created for each call and is released through
        ' gf_KillExcelProcess on both the success path and the failure path.
        Dim lappNotesToFinancial As New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim lbookNotesToFinancial As Microsoft.Office.Interop.Excel.Workbook

        Try
            bResult = True
            Dim lintTotal As Integer = 0
            Dim lintSpecialTotal As Integer = 0

            'Open template workbook
            lbookNotesToFinancial = lappNotesToFinancial.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            Dim lsheetNotesToFinancial As Microsoft.Office.Interop.Excel.Worksheet
            Dim lsheetOpeningNotesToAcct As Microsoft.Office.Interop.Excel.Worksheet
            Dim lsheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim lintLoop As Integer


            ' The template must contain sheets named "Sheet1" and "Sheet2"; if either lookup
            ' fails, the exception is caught and the method returns False.
            lsheetNotesToFinancial = lbookNotesToFinancial.Sheets.Item("Sheet1")
            lsheetNotesToFinancial.Range("A1", "A1").Select()
            lsheetNotesToFinancial.Name = "Current"

            ' Wrapping is turned off and columns A and B are set to the text format "@", so codes
            ' entered there stay as text instead of being converted to numbers.
            lsheetNotesToFinancial.Columns(1).WrapText = False
            lsheetNotesToFinancial.Columns(2).WrapText = False
            lsheetNotesToFinancial.Columns(3).WrapText = False
            lsheetNotesToFinancial.Columns(4).WrapText = False

            lsheetNotesToFinancial.Columns(1).NumberFormat = "@"
            lsheetNotesToFinancial.Columns(2).NumberFormat = "@"

            lsheetNotesToFinancial.Rows(1).Font.Bold = True
            With lDSExport
                If .Tables.Count > 0 Then
                    Dim lobjDataTableExportWorking As DataTable = lDSExport.Tables(0)
                    If lobjDataTableExportWorking.Columns.Count > 0 Then
                        ' The upper bound is Columns.Count - 3, but only indexes 0 to 3 write a
                        ' header. With six or more columns, headers A to D are written; with four
                        ' columns, only A and B get headers. The last two DataTable columns never
                        ' get a header here.
                        For lintLoop = 0 To lobjDataTableExportWorking.Columns.Count - 3
                            Select Case lintLoop
                                Case 0, 1
                                    ' Columns A and B take the DataTable's own column names, while
                                    ' C and D get fixed debit and credit captions.
                                    lsheetNotesToFinancial.Cells(1, lintLoop + 1) = lobjDataTableExportWorking.Columns(lintLoop).ToString
                                Case 2, 3
                                    Dim strColumnChar As String = "Current Period "
                                    If lintLoop = 2 Then strColumnChar = strColumnChar & "Debit"
                                    If lintLoop = 3 Then strColumnChar = strColumnChar & "Credit"
                                    lsheetNotesToFinancial.Cells(1, lintLoop + 1) = strColumnChar
                            End Select
                        Next lintLoop
                    End If

                    'Clear up Server memory
                    lobjDataTableExportWorking = Nothing

                End If
            End With


            ' Column Autofit
            For lintLoop = 0 To 3
                ' Autofit runs after the headers are written, so the widths fit the new captions.
                lsheetNotesToFinancial.Columns(lintLoop + 1).autofit()
            Next

            ' Format sheet 2, opening

            lsheetOpeningNotesToAcct = lbookNotesToFinancial.Sheets.Item("Sheet2")
            ' The template's first row is removed, so the headers below are written into what was
            ' row 2.
            lsheetOpeningNotesToAcct.Range("A1", "A1").EntireRow.Delete()
            ' strPrevOrOpening becomes the sheet name and is used again later to find this sheet,
            ' both for gf_ExportTBWorkSheet and for placing TB after it.
            lsheetOpeningNotesToAcct.Name = strPrevOrOpening

            lsheetOpeningNotesToAcct.Columns(1).WrapText = False
            lsheetOpeningNotesToAcct.Columns(2).WrapText = False
            lsheetOpeningNotesToAcct.Columns(3).WrapText = False
            lsheetOpeningNotesToAcct.Columns(4).WrapText = False

            lsheetOpeningNotesToAcct.Columns(1).NumberFormat = "@"
            lsheetOpeningNotesToAcct.Columns(2).NumberFormat = "@"

            lsheetOpeningNotesToAcct.Rows(1).Font.Bold = True



            With lDSExport
                If .Tables.Count > 0 Then
                    Dim lobjDataTableExportWorking As DataTable = lDSExport.Tables(0)
                    If lobjDataTableExportWorking.Columns.Count > 0 Then
                        For lintLoop = 0 To lobjDataTableExportWorking.Columns.Count - 3
                            Select Case lintLoop
                                Case 0, 1
                                    lsheetOpeningNotesToAcct.Cells(1, lintLoop + 1) = lobjDataTableExportWorking.Columns(lintLoop).ToString
                                Case 2, 3
                                    ' The caption here comes from the caller, unlike the fixed
                                    ' "Current Period" text on the first sheet; a space is added
                                    ' before Debit or Credit.
                                    Dim strColumnChar As String = sPreviousPeriodColumnDesc
                                    If lintLoop = 2 Then strColumnChar = strColumnChar & " Debit"
                                    If lintLoop = 3 Then strColumnChar = strColumnChar & " Credit"
                                    lsheetOpeningNotesToAcct.Cells(1, lintLoop + 1) = strColumnChar
                            End Select
                        Next lintLoop
                    End If

                    'Clear up Server memory
                    lobjDataTableExportWorking = Nothing

                End If


            End With

            'autofit
            For lintLoop = 0 To 3
                lsheetOpeningNotesToAcct.Columns(lintLoop + 1).autofit()
            Next

            'Freeze Panel
            gf_FreezePanel("C2", lsheetNotesToFinancial, lappNotesToFinancial, lbookNotesToFinancial)
            gf_FreezePanel("C2", lsheetOpeningNotesToAcct, lappNotesToFinancial, lbookNotesToFinancial)

            ' A blank sheet is appended after the last worksheet. The lookup of "Sheet1" below can
            ' only match a sheet other than the original one, because that sheet was renamed
            ' "Current".
            lbookNotesToFinancial.Sheets.Add(Type.Missing, lbookNotesToFinancial.Worksheets.Item(lbookNotesToFinancial.Worksheets.Count), Type.Missing, Type.Missing)

            ' Sheet naming changes - TB at position 1 , Opening at position 2 
            Dim lsheetPrevNotesToFinancial As Microsoft.Office.Interop.Excel.Worksheet
            lsheetPrevNotesToFinancial = lbookNotesToFinancial.Sheets.Item(strPrevOrOpening)
            Dim lsheetBlankNotesToFinancial As Microsoft.Office.Interop.Excel.Worksheet
            lsheetBlankNotesToFinancial = lbookNotesToFinancial.Sheets.Item("Sheet1")
            lsheetBlankNotesToFinancial.Name = "TB"

            ' TB receives the export data and a reference to the previous or opening sheet. The
            ' working-sheet formulas below read TB columns A, C and D.
            gf_ExportTBWorkSheet(lDSExport, lsheetBlankNotesToFinancial, strPrevOrOpening, sPreviousPeriodColumnDesc, lsheetPrevNotesToFinancial, sFormulaOption)

            gf_FreezePanel("C2", lsheetBlankNotesToFinancial, lappNotesToFinancial, lbookNotesToFinancial)
            pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, lsheetBlankNotesToFinancial, sPassword, Nothing)

            ' This part is for Special Item's Back up worksheet working space.
            If lbookNotesToFinancial.Worksheets.Count > 100 Then

                ' This loop runs only when the workbook has more than 100 sheets, and it visits
                ' positions 62 down to 3. Going backwards means that deleting a sheet does not
                ' shift the positions still to be visited.
                For lintLoop = 62 To 3 Step -1
                    lsheet = lbookNotesToFinancial.Worksheets.Item(lintLoop)
                    lsheet.Activate()
                    With lsheet
                        'Delete remaining row up
                        .Range("A1", "A1").EntireRow.Delete()
                        ' The row holding the template's top cells is dropped and column H removed
                        ' before the sheet is renamed from the new A1. The next row deletion then
                        ' leaves the "True" flag in A1 for the test below.
                        .Range("H4").EntireColumn.Delete()
                        .Name = .Cells(1, 1).value

                        ' Delete first 2 rows of TB
                        .Range("A1", "A1").EntireRow.Delete()
                        If .Cells(1, 1).value = "True" Then

                            .Range("A1", "A1").EntireRow.Delete()
                            .Range("A1", "A1").EntireRow.Delete()
                            .Rows(1).Font.Bold = True

                            ' Put in Column Header

                            .Cells(1, 1) = "Cell"
                            .Cells(1, 2) = "Column Header"
                            .Cells(1, 3) = "Row Header"
                            .Cells(1, 4) = "Code"
                            .Cells(1, 5) = "Description"
                            .Cells(1, 6) = "B/F or C/F"
                            .Cells(1, 7) = "L4 Code"
                            .Cells(1, 8) = "Current Period"
                            .Cells(1, 9) = "Current YTD"
                            .Cells(1, 10) = "Previous YTD"

                            ' Selecting for the last row of the data
                            Dim strWorksheetName As String = lsheet.Name
                            ' Single quotes are doubled so the name can sit inside the quoted
                            ' literal of the DataTable.Select filter.
                            strWorksheetName = strWorksheetName.Replace("'", "''")

                            Dim lDRTemp() As DataRow = lDSExport.Tables.Item(lDSExport.Tables.IndexOf("dtExportWorking")).Select("Notes_Main_Description = '" & strWorksheetName & "'")
                            ' Row 1 holds the headers, so data ends one row below the match count;
                            ' for example, 7 matching rows in dtExportWorking put the data in rows
                            ' 2 to 8.
                            Dim lintMaxRowOfData As Integer = lDRTemp.Length + 1

                            ' Format the worksheet
                            .Range("A2:G" & lintMaxRowOfData & "").WrapText = False

                            If sFormulaOption = "100" Then
                                .Range("I2:I" & lintMaxRowOfData & "").Formula = "=SUMIF('TB'!$A$2:$A$10000,$D2, 'TB'!$C$2:$C$10000)"
                                .Range("J2:J" & lintMaxRowOfData & "").Formula = "=SUMIF('TB'!$A$2:$A$10000,$D2, 'TB'!$D$2:$D$10000)"
                            Else
                                .Range("I2:I" & lintMaxRowOfData & "").Formula = "=IF(ISERROR(VLOOKUP($D2,TB!$A$1:$D$20000,3,FALSE)),0,VLOOKUP($D2,TB!$A$1:$D$20000,3,FALSE))"
                                .Range("J2:J" & lintMaxRowOfData & "").Formula = "=IF(ISERROR(VLOOKUP($D2,TB!$A$1:$D$20000,4,FALSE)),0,VLOOKUP($D2,TB!$A$1:$D$20000,4,FALSE))"
                            End If

                            ' Column H shows J (previous YTD) when column F reads
                            ' "BroughtForward", and I (current YTD) otherwise.
                            .Range("H2:H" & lintMaxRowOfData & "").Formula = "=IF(F2=""BroughtForward"", J2,I2)"

                            ' Format the same as data sheet on current year column
                            .Columns(8).NumberFormat = "###,###,###,###,###,##0.00"
                            .Columns(9).NumberFormat = "###,###,###,###,###,##0.00"
                            .Columns(10).NumberFormat = "###,###,###,###,###,##0.00"

                            ' Columns F and G are hidden but kept, because the formulas in H read
                            ' F and the special-item sheets sum over these sheets' columns G and
                            ' H.
                            .Columns(6).EntireColumn.Hidden = True
                            .Columns(7).EntireColumn.Hidden = True

                            .Activate()
                            .Range("H2").Select()
                            For lintIndex As Integer = 1 To 11
                                .Columns(lintIndex).autofit()
                            Next

                        Else
                            ' Alerts are switched off only around the delete, to suppress Excel's
                            ' confirmation prompt, and then switched back on.
                            lappNotesToFinancial.DisplayAlerts = False

                            lsheet.Delete()

                            lappNotesToFinancial.DisplayAlerts = True
                            ' The count of deleted working sheets drives the start and end
                            ' positions of the special-item pass below.
                            lintTotal = lintTotal + 1
                        End If
                    End With

                Next lintLoop

            End If

            ' Positions 122 to 63 are shifted down by the deletions above; for example, after 5
            ' deletions the loop runs from 117 to 58.
            If lbookNotesToFinancial.Worksheets.Count > 4 Then
                ' Formatting the worksheet
                For lintLoop = (122 - lintTotal) To 63 - lintTotal Step -1
                    lsheet = lbookNotesToFinancial.Worksheets.Item(lintLoop)
                    lsheet.Activate()
                    With lsheet

                        'Delete remaining row up
                        .Range("A1", "A1").EntireRow.Delete()
                        .Range("H4").EntireColumn.Delete()
                        .Name = .Cells(1, 1).value

                        ' Delete first 2 rows of TB
                        .Range("A1", "A1").EntireRow.Delete()
                        If .Cells(1, 1).value = "True" Then

                            .Range("A1", "A1").EntireRow.Delete()
                            .Range("A1", "A1").EntireRow.Delete()

                            ' Initial Value

                            Dim strWorksheetName As String = lsheet.Name
                            Dim strFinancialStatementName As String = strWorksheetName
                            ' The last two characters of the sheet name are dropped to find the
                            ' paired working sheet, which carries the same stem plus "_W". For
                            ' example, a sheet named "Tax__" sums over "Tax_W". A name shorter
                            ' than two characters makes Substring throw, and the method returns
                            ' False.
                            strFinancialStatementName = strFinancialStatementName.Substring(0, strFinancialStatementName.Length - 2)
                            ' Special Items double quote the '
                            strWorksheetName = strWorksheetName.Replace("'", "''")

                            Dim lDRTemp() As DataRow = lDSExport.Tables.Item(lDSExport.Tables.IndexOf("dtExportSpecial")).Select("Notes_Main_Description = '" & strWorksheetName & "'")
                            Dim lintMaxRowOfData As Integer = lDRTemp.Length + 1

                            '<<patch>> Delete column B to F for blank TB
                            .Range("B1", "F10000").Delete()

                            .Rows(1).Font.Bold = True

                            ' Each row sums column H of the "_W" sheet wherever that sheet's
                            ' column G equals this row's B, and rounds the total to whole units.
                            .Range("C2:C" & lintMaxRowOfData & "").Formula = "=ROUND(SUMIF('" + strFinancialStatementName + "_W'!$G$2:$G$10000,$B2, '" + strFinancialStatementName + "_W'!$H$2:$H$10000),0)"

                            .Range("A2:B" & lintMaxRowOfData & "").WrapText = False

                            ' Format the same as data sheet on current year column
                            .Columns(3).NumberFormat = "###,###,###,###,###,##0.00"

                            .Cells(1, 1) = "Cell"
                            .Cells(1, 2) = "L4 Code"
                            .Cells(1, 3) = "Current Period"

                            For lintIndex As Integer = 1 To 3
                                .Columns(lintIndex).autofit()
                            Next

                        Else

                            lappNotesToFinancial.DisplayAlerts = False

                            lsheet.Delete()

                            lappNotesToFinancial.DisplayAlerts = True
                            lintSpecialTotal = lintSpecialTotal + 1
                        End If
                    End With
                Next lintLoop

            End If

            ' TB is placed directly after the previous or opening sheet, so its final position
            ' depends on where that sheet sits.
            lsheetBlankNotesToFinancial.Move(Type.Missing, lbookNotesToFinancial.Sheets.Item(strPrevOrOpening))

            For Each lsheetTemp As Microsoft.Office.Interop.Excel.Worksheet In lbookNotesToFinancial.Worksheets
                lsheetTemp.Activate()
                lappNotesToFinancial.ActiveWindow.DisplayGridlines = True
            Next

            Dim lobjDataTableRowHeader As New DataTable
            ' ToTable with distinct set to True gives one row per sheet. The filter then keeps
            ' only the sheets flagged as template setup data.
            lobjDataTableRowHeader = lDSExport.Tables.Item(lDSExport.Tables.IndexOf("dtExportWorking")).DefaultView.ToTable(True, "Notes_Main_Description", "bIsTemplateSetupData", "Number")
            If lobjDataTableRowHeader.Rows.Count > 0 Then
                Dim larrDRTemp() As DataRow = lobjDataTableRowHeader.Select("bIsTemplateSetupData = 'True'")
                If larrDRTemp.Length > 0 Then
                    Dim strWorksheetName As String

                    For lintLoop = 0 To larrDRTemp.Length - 1
                        strWorksheetName = larrDRTemp(lintLoop).Item("Notes_Main_Description")
                        ' The lookup is by name, so each flagged description must match a sheet
                        ' that survived the passes above; otherwise the exception ends the method
                        ' with False.
                        lsheet = lbookNotesToFinancial.Worksheets.Item(strWorksheetName)
                        lsheet.Activate()
                        gf_FreezePanel("F2", lsheet, lappNotesToFinancial, lbookNotesToFinancial)
                        pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, lsheet, sPassword, Nothing)

                    Next lintLoop

                End If
            End If

            Dim lobjDataTableSpecial As New DataTable
            lobjDataTableSpecial = lDSExport.Tables.Item(lDSExport.Tables.IndexOf("dtExportSpecial")).DefaultView.ToTable(True, "Notes_Main_Description", "bIsTemplateSetupData", "Number")
            If lobjDataTableSpecial.Rows.Count > 0 Then
                Dim larrDRTemp() As DataRow = lobjDataTableSpecial.Select("bIsTemplateSetupData = 'True'")
                If larrDRTemp.Length > 0 Then
                    Dim strWorksheetName As String
                    Dim strFinancialStatementName As String

                    For lintLoop = 0 To larrDRTemp.Length - 1
                        strWorksheetName = larrDRTemp(lintLoop).Item("Notes_Main_Description")
                        ' For Special Items change the '..._Item__' to '..._Item_W'
                        strFinancialStatementName = strWorksheetName
                        ' The same two-character trim as in the special-item pass finds the paired
                        ' "_W" sheet, and the special sheet is then moved to sit right after it.
                        strFinancialStatementName = strFinancialStatementName.Substring(0, strFinancialStatementName.Length - 2)

                        lsheet = lbookNotesToFinancial.Worksheets.Item(strWorksheetName)
                        lsheet.Activate()

                        lsheet.Move(Type.Missing, lbookNotesToFinancial.Sheets.Item(strFinancialStatementName + "_W"))

                        gf_FreezePanel("A2", lsheet, lappNotesToFinancial, lbookNotesToFinancial)
                        pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, lsheet, sPassword, Nothing)

                    Next lintLoop

                End If

            End If

            'select the first worksheet

            lsheetNotesToFinancial.Select()
            'Clear up Server memory

            lappNotesToFinancial.DisplayAlerts = False
            lbookNotesToFinancial.Save()
            gf_KillExcelProcess(lappNotesToFinancial, lbookNotesToFinancial)

        Catch ex As Exception
            ' On failure the workbook is not saved. Alerts are turned off before the same cleanup
            ' call, so closing Excel does not stop on a prompt.
            bResult = False
            lappNotesToFinancial.DisplayAlerts = False
            gf_KillExcelProcess(lappNotesToFinancial, lbookNotesToFinancial)
        End Try

        Return bResult

    End Function

#End Region

End Class
