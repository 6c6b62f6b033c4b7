' Builds a trial-balance Excel file from a dataset by rendering an embedded RDLC report through a
' ReportViewer, then reopens the written file with Excel interop to highlight a
' rounding-difference row and format its columns. It also holds permission checks that hand the
' current user group to clsData's save, delete and process validators. A folder-matching routine
' pairs the .xls/.xlsx files in an import folder with grid rows by entity short description.
' gf_ExportOutput drives the export: it fills a table made by gf_CreateTableColumn, calls
' gf_ExecuteExcel, which calls gf_ExecuteReport, and then reopens the file at a path rebuilt the
' same way gf_ExecuteExcel built it. Export failures reach the caller as False, and a failed
' render also shows in the grid row's Status and Progress cells.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel.clsTools
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop

Partial Public Class clsTrxTBRawDataConveter : Inherits clsData

#Region "TB Export Functions"

    'AI Export output to Excel function
    Private Function gf_ExportOutput(ByRef TBDataset As DataSet, ByRef strExportLocation As String, ByRef sFileName As String, ByRef sPrefix As String, _
                                     ByRef intRoundingDiffRow As Integer, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowNo As Integer) As Boolean
        ' Returns True only when the render and the Excel post-processing both succeed. A failed
        ' render paints the grid row red with the ExcelFileOpened message and zero progress, while
        ' a failed post-processing step only returns False. A positive intRoundingDiffRow is
        ' shifted down one sheet row before highlighting.
        Try
            Dim blnSuccess As Boolean = True


            Dim dsDataset As New DataSet()

            ' The loop below writes Debit and Credit by name, so the table built here must already
            ' carry those columns; only the first two columns are renamed.
            gf_CreateTableColumn(dsDataset)

            'Rename the Column name
            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        .Columns(0).ColumnName = "COA"
                        .Columns(1).ColumnName = "Level4"
                    End With
                End If
            End With

            'Add all data into dataset before export to excel 
            With TBDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iIndexRow As Integer

                            Dim nRowAdded As DataRow

                            For iIndexRow = 0 To .Rows.Count - 1

                                nRowAdded = dsDataset.Tables(0).NewRow

                                ' Only COA, Level4, Debit and Credit are copied, in source row
                                ' order; any other source columns are left out of the report
                                ' table.
                                nRowAdded("COA") = IsDBStrNull(.Rows(iIndexRow).Item("COA"))
                                nRowAdded("Level4") = IsDBStrNull(.Rows(iIndexRow).Item("Level4"))

                                nRowAdded("Debit") = IsDBNumberNull(.Rows(iIndexRow).Item("Debit"))

                                nRowAdded("Credit") = IsDBNumberNull(.Rows(iIndexRow).Item("Credit"))

                                dsDataset.Tables(0).Rows.Add(nRowAdded)
                            Next
                        End If
                    End With
                End If
            End With

            'Export Excel
            Try
                ' An empty worksheet argument makes gf_ExecuteExcel write to location\[prefix -
                ' ]name.xls. sFileName goes in by reference, so it comes back already normalised
                ' to end in .xls before the path is rebuilt below.
                gf_ExecuteExcel(dsDataset, strExportLocation, _
                    sFileName, "", sPrefix)

            Catch ex As Exception
                ' Any exception from rendering or writing the file, not only a locked file, is
                ' reported with this message.
                dgvDetails.Rows(iRowNo).Cells("Status").Value = clsError.resourcesError.GetString("ExcelFileOpened")
                dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.Red

                Return False
            End Try


            'Rounding Diff 
            Dim xlApp As Excel.Application = Nothing
            Dim xlWorkBook As Excel.Workbook = Nothing
            Try

                xlApp = New Excel.ApplicationClass
                Dim xlSheet As Excel.Worksheet
                xlSheet = New Excel.WorksheetClass

                Dim strPath As String = "", strLoadingPath As String
                Dim iIndex As Integer = 0

                ' Example: sFileName "Q1.xls", sPrefix "ABC" and location "C:\Out" give C:\Out\ABC
                ' - Q1.xls, which is the exact file gf_ExecuteExcel just wrote.
                iIndex = sFileName.IndexOf(".xls")
                If iIndex = -1 Then
                    sFileName = sFileName & ".xls"
                End If
                strPath = strExportLocation & "\" & If(sPrefix <> "", sPrefix & " - ", "") & sFileName
                xlWorkBook = xlApp.Workbooks.Open(strPath)


                ' The workbook is looked up by its TB sheet name; if no such sheet exists, the
                ' Catch below shuts Excel down and the function returns False.
                xlSheet = xlWorkBook.Sheets("TB")

                If intRoundingDiffRow > 0 Then
                    ' Example: intRoundingDiffRow 12 fills cells A13:D13 with colour index 8; a
                    ' value of 0 or below skips the highlight.
                    xlSheet.Range("A" & intRoundingDiffRow + 1 & ":" & "D" & intRoundingDiffRow + 1).Interior.ColorIndex = 8
                End If


                xlSheet.Columns(1).NumberFormat = "@"
                xlSheet.Columns(2).ColumnWidth = 50

                ' AutoFit recomputes the width from the cell contents, so the fixed width of 50
                ' set just before does not survive.
                xlSheet.Columns(2).autofit()

                ' Only rows 1 to 10000 get the decimal format; any rows past that keep the format
                ' the render gave them.
                xlSheet.Range("C1", "C10000").NumberFormat = FinmergeDecimalFormat
                xlSheet.Range("D1", "D10000").NumberFormat = FinmergeDecimalFormat

                ' With alerts off, SaveAs can overwrite the file that was just opened without
                ' Excel showing a replace prompt.
                xlApp.DisplayAlerts = False


                strLoadingPath = xlWorkBook.Path

                ' A workbook path containing "http" means the file was opened from a web location,
                ' so it is saved in place with Save rather than through SaveAs to strPath.
                If Not strLoadingPath.Contains("http") Then
                    xlWorkBook.SaveAs(strPath, True)
                Else
                    xlWorkBook.Save()
                End If


                ' Called on success and again in the Catch so the Excel instance started above is
                ' shut down either way; an error during that cleanup only sets the result to
                ' False.
                gf_KillExcelProcess(xlApp, xlWorkBook)


            Catch ex As Exception
                Try

                    blnSuccess = False

                    gf_KillExcelProcess(xlApp, xlWorkBook)


                Catch ex2 As Exception
                    blnSuccess = False
                End Try
            End Try
            'Rounding Diff 


            Return blnSuccess

        Catch ex As Exception
            ' Reached by errors outside the inner handlers, such as while copying rows; the grid
            ' row is not updated in that case.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Renders inDataset through TB.rdlc to Excel bytes and writes them to a path returned through
    ''' strPath, while FileName comes back normalised. Example: location "C:\Out", Prefix "ABC",
    ''' FileName "Q1.xlsx", WorkSheet "" gives FileName "Q1.xls" and path C:\Out\ABC - Q1.xls. With
    ''' WorkSheet "TB2" the name is left unchanged, so "Q1" gives C:\Out\ABC - Q1 (TB2).xls.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByVal inDataset As DataSet, ByRef strLocation As String, _
                                    ByRef FileName As String, ByRef WorkSheet As String, ByVal Prefix As String, Optional ByRef strPath As String = "") As Boolean
        Dim bytes As Byte()
        Dim mimeType As String
        Dim encoding As String
        Dim filenameExtension As String
        Dim RptViewer As ReportViewer
        Dim streams As String()
        Dim warnings As Warning() = Nothing
        streams = Nothing
        mimeType = ""
        encoding = ""
        filenameExtension = ""
        RptViewer = New ReportViewer
        ' Title, embedded report and data source name are fixed, so every call renders the TB
        ' layout; the data source name must equal the dataset name declared inside TB.rdlc for
        ' binding to work.
        Dim strRptName As String = "Trial Balance"
        Dim strRdlcName As String = "TB.rdlc"
        Dim strDatasetName As String = "DS_Temp_Rpt_QuanliyingSummary"
        Dim intIndex As Integer = 0
        Dim intIndexXLS As Integer = 0

        Dim FileStream As IO.FileStream

        If WorkSheet = "" Then
            ' IndexOf is case-sensitive, so "Q1.XLS" gets ".xls" appended and becomes
            ' "Q1.XLS.xls". Because ".xlsx" contains ".xls", names ending in .xlsx skip the append
            ' and are rewritten by the Replace below.
            intIndex = FileName.IndexOf(".xls")
            intIndexXLS = FileName.IndexOf(".xlsx")

            If intIndex = -1 Then
                FileName = FileName & ".xls"
            End If

            'File Name cannot save as xlsx due to out of memory when using loop (worksheet issue due to pivot table).
            'Hence, replace .xlsx to .xls
            If intIndexXLS <> -1 Then
                FileName = FileName.Replace(".xlsx", ".xls")

            End If

        End If


        ' Prefix is passed ByVal, so adding the " - " separator does not change the caller's
        ' value.
        If Prefix <> "" Then
            Prefix = Prefix & " - "
        End If
        'File format was replaced by xls

        If WorkSheet = "" Then

            strPath = strLocation & "\" & Prefix & FileName

        Else

            strPath = strLocation & "\" & Prefix & FileName & " (" & WorkSheet & ").xls"


        End If


        gf_ExecuteReport(inDataset, strRptName, strDatasetName, strRdlcName, RptViewer)

        ' The "Excel" renderer produces the older binary workbook format, which matches the .xls
        ' extension the path always ends with here.
        bytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, filenameExtension, streams, warnings)
        ' FileMode.Create replaces any existing file at strPath; if the file is held open
        ' elsewhere the call throws, and gf_ExportOutput reports that as an opened file.
        FileStream = New System.IO.FileStream(strPath, System.IO.FileMode.Create)

        Try
            ' A write error goes to the caller, and the viewer and stream are still released;
            ' Dispose flushes the stream and closes it even when that flush fails.
            FileStream.Write(bytes, 0, bytes.Length)
        Finally
            RptViewer.Dispose()
            FileStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Binds only the first table of inDataset under the source name sDatasetSource and sets both
    ''' ReportName and CompanyName to sReportName. Any exception is shown in a message box and not
    ''' rethrown, so gf_ExecuteExcel still goes on to Render.
    ''' </summary>
    Public Function gf_ExecuteReport(ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, _
                                     ByRef sEmbeddedReportName As String, ByRef RptViewer As ReportViewer) As Boolean
        Try
            Dim prams(2) As ReportParameter
            ' Reset clears data sources and settings left from any earlier report on this viewer
            ' before the new ones are added.
            RptViewer.Reset()


            ' The embedded resource is namespace-qualified, for example "ValsaNo.TB.rdlc".
            RptViewer.LocalReport.ReportEmbeddedResource = "ValsaNo." & sEmbeddedReportName 'RDLC 
            RptViewer.Name = sReportName
            RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))
            prams(0) = New ReportParameter("ReportName", sReportName)
            prams(1) = New ReportParameter("CompanyName", sReportName)

            RptViewer.LocalReport.SetParameters(New ReportParameter() {prams(0), prams(1)})

            RptViewer.RefreshReport()


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

#End Region


    ''' <summary>
    ''' blnIsSave picks the save-permission check, and otherwise the delete-permission check, for
    ''' form code sCode and the current user group. An exception is passed to the error handler and
    ''' the result is False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sCode As String) As Boolean
        Try

            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sCode, clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sCode, clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for form code sCode and the current user group; an exception
    ''' is logged and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try

            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the import inputs, loads the entities of GroupId, lists the spreadsheets in the
    ''' import folder and writes a matching file name into grid rows whose entity short description
    ''' appears as a whole word in a file name. chkAll is set at the start and cleared only when at
    ''' least one match is found.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox, ByRef btnBrowseImport As Button, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef chkAll As CheckBox)

        Try
            ErrorProvider.Clear()

            If gf_Validate(ErrorProvider, txtImportLocation, btnBrowseImport) = False Then
                Exit Sub
            End If

            chkAll.Checked = True

            'Retrieve Data from Entity Main 
            Dim dsEntityMain As New DataSet
            Dim strSql As String = "SELECT Fin_Entity_Main_Code, Short_Description " & _
                                        "FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "WHERE Group_Code = '" & GroupId & "' " & _
                                        "ORDER BY EntityFrontCode "
            dsEntityMain = clsConnection.gf_ExecuteDataset(strSql)

            With dsEntityMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'No Entity found
                        If .Rows.Count = 0 Then
                            ' With no entities for the group, the routine exits without a message
                            ' and chkAll stays checked.
                            Exit Sub
                        End If
                    End With
                End If
            End With


            Dim strFileName As String = ""
            Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(txtImportLocation.Text)
            Dim dtFileName As New DataTable

            With dtFileName
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With

            'Get Files
            Try
                Dim aryFI As IO.FileInfo()

                'Folder to search only have .xls or have .xLs
                aryFI = di.GetFiles("*.xls")
                Dim fi As IO.FileInfo
                For Each fi In aryFI
                    'For xls only
                    If String.Equals(fi.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then

                        Dim drNewRow As DataRow

                        Dim strExt As String
                        strFileName = fi.Name
                        strExt = fi.Extension
                        Dim strFileNameNoExt As String = fi.Name
                        ' Replace removes every occurrence of the extension text, not only the
                        ' trailing one, so "a.xls.xls" becomes "a"; lower-casing pairs with the
                        ' lower-cased entity names used in the match.
                        strFileNameNoExt = strFileNameNoExt.Replace(strExt, "")
                        strFileNameNoExt = strFileNameNoExt.ToLower


                        drNewRow = dtFileName.NewRow

                        drNewRow("FileName") = strFileName
                        drNewRow("ExtName") = strExt
                        drNewRow("FileNameNoExt") = strFileNameNoExt
                        ' Padding with spaces lets the LIKE filters match whole words at the start
                        ' or end too. Example: "Q1 ABC.xls" is stored as " q1 abc ".
                        drNewRow("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                        drNewRow("FullName") = fi.FullName
                        drNewRow("Location") = txtImportLocation.Text

                        dtFileName.Rows.Add(drNewRow)
                    End If
                Next

                'For xlsx only
                Dim aryFIXlsx As IO.FileInfo()

                'Folder to search only have .xlsx
                aryFIXlsx = di.GetFiles("*.xlsx")

                Dim dr As IO.FileInfo
                For Each dr In aryFIXlsx

                    Dim drNewRow As DataRow

                    Dim strExt As String
                    strFileName = dr.Name
                    strExt = dr.Extension
                    Dim strFileNameNoExt As String = dr.Name
                    strFileNameNoExt = strFileNameNoExt.Replace(strExt, "")
                    strFileNameNoExt = strFileNameNoExt.ToLower

                    drNewRow = dtFileName.NewRow

                    drNewRow("FileName") = strFileName
                    drNewRow("ExtName") = strExt
                    drNewRow("FileNameNoExt") = strFileNameNoExt
                    drNewRow("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                    drNewRow("FullName") = dr.FullName
                    drNewRow("Location") = txtImportLocation.Text

                    dtFileName.Rows.Add(drNewRow)
                Next

            Catch ex As Exception
            End Try

            ' Also reached when the folder cannot be read, because listing errors are swallowed
            ' above and leave the table empty.
            If dtFileName.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim intIndex As Integer
            Dim strEntityMainCode As String = ""
            Dim strEntiyMainName As String = ""

            Dim drFileName() As DataRow
            Dim drFileName2() As DataRow

            ' The loop stops at the first checked row, so intSelection only ever holds 0 or 1 and
            ' works as a flag.
            Dim intSelection As Integer = 0
            With dgvDetails
                If .Rows.Count > 0 Then 'Check at lease one select
                    For intIndex = 0 To .Rows.Count - 1
                        If (.Rows(intIndex).Cells("Select").Value = True) Then
                            intSelection = intSelection + 1
                            Exit For
                        End If
                    Next
                End If
            End With


            Dim intSelectCount As Integer = 0
            ' With nothing checked, every row is tried and matched rows are checked; unmatched
            ' rows keep their previous FileName. The other branch tries only checked rows and
            ' clears FileName where no match is found.
            If intSelection = 0 Then    'assume all, 
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intIndex = 0 To .Rows.Count - 1

                            strEntityMainCode = .Rows(intIndex).Cells("Fin_Entity_Main_Code").Value
                            strEntiyMainName = ""

                            drFileName = dsEntityMain.Tables(0).Select("Fin_Entity_Main_Code = '" & strEntityMainCode & "'")
                            If drFileName.Length > 0 Then
                                strEntiyMainName = drFileName(0).Item("Short_Description")
                                gs_ReplaceFileNameNotAllowSpecialChar(strEntiyMainName)
                                strEntiyMainName = strEntiyMainName.ToLower
                                ' Single quotes are doubled so that the name stays one string
                                ' literal inside the Select filter.
                                Dim strFilterName As String = strEntiyMainName.Replace("'", "''")
                                'Add work matching staring from first character and last character
                                drFileName2 = dtFileName.Select("FileNameNoExtWithSpace LIKE '% " & strFilterName & " %' OR " & _
                                                                "FileNameNoExtWithSpace = ' " & strFilterName & " ' OR " & _
                                                                "FileNameNoExtWithSpace LIKE '% " & strFilterName & " '")
                                ' Example: entity "abc" matches " q1 abc " from "Q1 ABC.xls" but
                                ' not " abcd " from "abcd.xls". When several files match, the
                                ' first one wins, and .xls files were added before .xlsx files.
                                If drFileName2.Length > 0 Then
                                    .Rows(intIndex).Cells("FileName").Value = drFileName2(0).Item("FileName") 'Assign Filename
                                    .Rows(intIndex).Cells("Select").Value = True 'Checkbox set to check

                                    intSelectCount = intSelectCount + 1 'total selected
                                End If
                            End If

                        Next
                    End If
                End With

            Else
                'Select base on datagridview
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intIndex = 0 To .Rows.Count - 1
                            'Select 2nd time base on previous selection
                            If (.Rows(intIndex).Cells("Select").Value = True) Then
                                strEntityMainCode = .Rows(intIndex).Cells("Fin_Entity_Main_Code").Value
                                strEntiyMainName = ""

                                drFileName = dsEntityMain.Tables(0).Select("Fin_Entity_Main_Code = '" & strEntityMainCode & "'")
                                If drFileName.Length > 0 Then
                                    strEntiyMainName = drFileName(0).Item("Short_Description")
                                    gs_ReplaceFileNameNotAllowSpecialChar(strEntiyMainName)
                                    strEntiyMainName = strEntiyMainName.ToLower
                                    Dim strFilterName As String = strEntiyMainName.Replace("'", "''")
                                    'Add work matching staring from first character and last character
                                    drFileName2 = dtFileName.Select("FileNameNoExtWithSpace LIKE '% " & strFilterName & " %' OR " & _
                                                                    "FileNameNoExtWithSpace = ' " & strFilterName & " ' OR " & _
                                                                    "FileNameNoExtWithSpace LIKE '% " & strFilterName & " '")
                                    If drFileName2.Length > 0 Then
                                        .Rows(intIndex).Cells("FileName").Value = drFileName2(0).Item("FileName") 'Assign Filename
                                        intSelectCount = intSelectCount + 1 'total selected
                                    Else
                                        .Rows(intIndex).Cells("FileName").Value = "" 'Name not match
                                    End If

                                End If
                            End If
                        Next
                    End If
                End With
            End If

            ' No row matched, so a warning is shown and chkAll stays checked.
            If intSelectCount = 0 Then
                gclsError.gf_ErrorHandler("NoFileNameMatch", , MessageBoxIcon.Warning)
                Exit Sub
            Else
                chkAll.Checked = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub


End Class
