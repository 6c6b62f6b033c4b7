' Opens an exported .xls workbook through Excel interop and turns its thirteen default sheets into
' named listing and setup sheets. It also fills a caller's table with valid data source and data
' format pairs read from the system parameter table, and looks up one country code for the current
' group. Sheet names come from the class's str...WSName fields, and the group comes from GroupId.
' gf_ChangeWorksheetName only works while the workbook still has sheets literally named "Sheet1"
' to "Sheet13". gf_RetrieveSourceFormat needs a table that already has the four columns it writes.
Imports FMergeBusiness.clsConnection
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsFileReadWrite
Imports FMergeBusiness.clsExtended

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData


    ''' <summary>
    ''' Builds the file name as strExportPath &amp; "\" &amp; strFileName &amp; ".xls", renames each
    ''' default sheet, formats it, and saves in place. It returns True on success. On failure it
    ''' rethrows instead of returning False, so callers must catch. Neither ByRef argument is
    ''' changed.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' Starts a separate Excel instance. gf_KillExcelProcess is called for it on both the
        ' success and failure paths, so any new exit path needs that call too.
        Dim objExcelApp As New Excel.ApplicationClass
        Dim objWorkBook As Excel.Workbook

        Dim ExcelWSSheet1 As Excel.Worksheet
        Dim ExcelWSSheet2 As Excel.Worksheet
        Dim ExcelWSSheet3 As Excel.Worksheet
        Dim ExcelWSSheet4 As Excel.Worksheet
        Dim ExcelWSSheet5 As Excel.Worksheet
        Dim ExcelWSSheet6 As Excel.Worksheet
        Dim ExcelWSSheet7 As Excel.Worksheet
        Dim ExcelWSSheet8 As Excel.Worksheet
        Dim ExcelWSSheet9 As Excel.Worksheet
        Dim ExcelWSSheet10 As Excel.Worksheet
        Dim ExcelWSSheet11 As Excel.Worksheet
        Dim ExcelWSSheet12 As Excel.Worksheet
        Dim ExcelWSSheet13 As Excel.Worksheet


        Try
            ' For example, strExportPath "Exports" and strFileName "Setup" open
            ' "Exports\Setup.xls". A wrong path makes Open throw, and the catch below handles it.
            objWorkBook = objExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' Sheets are found by their default names, so this must run before anything else
            ' renames them. If a name is missing, Item throws. Unlike the other sheets, Sheet1
            ' keeps its first row.
            ExcelWSSheet1 = objWorkBook.Sheets.Item("Sheet1")
            With ExcelWSSheet1
                .Name = strDEETemptSetupWSName
                ' The automatic colour index clears any tab colour, which sets the main sheet
                ' apart from the coloured setup tabs.
                .Tab.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With

            ExcelWSSheet2 = objWorkBook.Sheets.Item("Sheet2")
            With ExcelWSSheet2
                ' Listing sheets follow delete, insert, title, insert. Deleting row 1 moves the
                ' old row 2 up. Inserting at A1 pushes it to row 2, and the title goes into row 1.
                ' Inserting at A2 pushes it to row 3. The result is a title in row 1, a blank row
                ' 2, and data starting at what was originally row 2.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strSourceFormatListWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                ' Without this, the long title would wrap inside A1 and make the row tall. With
                ' wrap off, the title spills across the empty cells to its right.
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "DEnE Data Source and Data Format Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)

            End With

            ' This sheet follows the same delete, title and blank-row pattern as Sheet2, only with
            ' its own name and title text.
            ExcelWSSheet3 = objWorkBook.Sheets.Item("Sheet3")
            With ExcelWSSheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strSetupOption_ListWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "DEnE Setup Option Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
            End With

            ' Setup sheets (4, 5, 9, 11, 12 and 13) only lose their first row, get renamed, and
            ' get tab colour index 54. They get no title rows.
            ExcelWSSheet4 = objWorkBook.Sheets.Item("Sheet4")
            With ExcelWSSheet4
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnEBudgetSetupWSName
                .Tab.ColorIndex = 54
            End With

            ExcelWSSheet5 = objWorkBook.Sheets.Item("Sheet5")
            With ExcelWSSheet5
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnESegmentSetupWSName
                .Tab.ColorIndex = 54
            End With

            ExcelWSSheet6 = objWorkBook.Sheets.Item("Sheet6")
            With ExcelWSSheet6
                .Range("A1", "A1").EntireRow.Delete()

                ' Sheets 6, 7, 8 and 10 are listing sheets like Sheet2. Each one gets the same
                ' title row and blank row above its data.
                .Name = strBizSegmentWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "Business Segment Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
            End With

            ExcelWSSheet7 = objWorkBook.Sheets.Item("Sheet7")
            With ExcelWSSheet7
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strCustSegmentWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "Customer Location Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
            End With

            ExcelWSSheet8 = objWorkBook.Sheets.Item("Sheet8")
            With ExcelWSSheet8
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strAssetSegmentWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "Assets Location Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
            End With

            ExcelWSSheet9 = objWorkBook.Sheets.Item("Sheet9")
            With ExcelWSSheet9
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnENTFSSetupWSName
                .Tab.ColorIndex = 54
            End With


            ' The rename order does not matter here, because each lookup still uses the untouched
            ' default name "SheetN", not a name already assigned.
            ExcelWSSheet10 = objWorkBook.Sheets.Item("Sheet10")
            With ExcelWSSheet10
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strNTFSTemplateListWSName
                ' Insert 2 rows for title and blank row
                .Range("A1", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
                .Range("A1", Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2", Type.Missing).EntireRow.Insert(Type.Missing, Type.Missing)
            End With

            ExcelWSSheet11 = objWorkBook.Sheets.Item("Sheet11")
            With ExcelWSSheet11
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnECFSetupWSName
                .Tab.ColorIndex = 54
            End With

            ExcelWSSheet12 = objWorkBook.Sheets.Item("Sheet12")
            With ExcelWSSheet12
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnEInterCoSetupWSName
                .Tab.ColorIndex = 54
            End With

            ' This is the last expected default sheet. A workbook with fewer than thirteen sheets
            ' fails at the first missing name, and the rows and names changed before that point
            ' are not saved.
            ExcelWSSheet13 = objWorkBook.Sheets.Item("Sheet13")
            With ExcelWSSheet13
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strDEnEJrSetupWSName
                .Tab.ColorIndex = 54
            End With

            ' DisplayGridlines belongs to the window, not to the sheet. Each worksheet must
            ' therefore be activated before the setting applies to it.
            For Each dSheet As Excel.Worksheet In objWorkBook.Worksheets
                dSheet.Activate()
                objExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the first sheet before saving means the workbook opens on the main setup
            ' sheet, not on the last one activated in the loop.
            ExcelWSSheet1.Select()
            ' Alerts are turned off so Save and the later shutdown do not stop on an interactive
            ' Excel prompt.
            objExcelApp.DisplayAlerts = False
            objWorkBook.Save()
            gf_KillExcelProcess(objExcelApp, objWorkBook)
            gf_ChangeWorksheetName = True

        Catch ex As Exception
            ' The same shutdown call as the success path is made here, so the Excel instance
            ' started above is handled even when a sheet lookup or edit fails.
            objExcelApp.DisplayAlerts = False
            gf_KillExcelProcess(objExcelApp, objWorkBook)
            ' A bare Throw keeps the original exception and stack trace for the caller. No changes
            ' are saved on this path.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Appends one row per valid source/format pair to dtblSourceFormat. The table must already
    ''' have the columns SourceCode, SourceDesc, FormatCode and FormatDesc, or the assignments below
    ''' throw. Existing rows are kept. It returns True even when no rows are found, and False after
    ''' reporting any error.
    ''' </summary>
    Private Function gf_RetrieveSourceFormat(ByRef dtblSourceFormat As DataTable) As Boolean

        Dim dsSetup As DataSet
        Dim strSQLString As String
        Dim dtblSourceRow As DataRow
        Try
            dsSetup = New DataSet

            ' Each UNION ALL block pairs one source ParameterID (100, 120, 130, 150, 170, 300,
            ' 200, 220, 400, 500, 600) with its fixed format codes by CROSS JOIN. A source adds no
            ' rows if it is missing as a DataExtractExportSource parameter. The final INNER JOIN
            ' keeps only format codes that exist as DataExtractExportDataFormat parameters and
            ' adds their descriptions. For example, source '130' gives at most two rows, for
            ' '1420' and '1430', and only one if '1430' has no format parameter. To add a format
            ' to a source, add another SELECT to that source's list. Sorting is by string, but all
            ' source codes have three characters and all format codes have four, so '170' still
            ' sorts before '200'.
            strSQLString = ";WITH tblTemp(SourceCode, SourceDesc, FormatCode) AS " _
                    & " ( " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '100') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '1120' AS FormatCode UNION ALL SELECT '1160' UNION ALL " _
                    & "          SELECT '1220' UNION ALL SELECT '1225' UNION ALL SELECT '1228' UNION ALL " _
                    & "          SELECT '1250' UNION ALL SELECT '1255' UNION ALL SELECT '1259' UNION ALL " _
                    & "          SELECT '1270' UNION ALL SELECT '1276' UNION ALL SELECT '1278') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '120') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '1130' AS FormatCode UNION ALL SELECT '1170' UNION ALL " _
                    & "          SELECT '1320' UNION ALL SELECT '1330' UNION ALL SELECT '1360') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '130') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '1420' AS FormatCode UNION ALL SELECT '1430') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '150') X " _
                    & "          CROSS JOIN " _
                    & "          (SELECT '1140' AS FormatCode UNION ALL SELECT '1180' UNION ALL " _
                    & "           SELECT '1520' UNION ALL SELECT '1525' UNION ALL SELECT '1528' UNION ALL  " _
                    & "           SELECT '1550' UNION ALL SELECT '1555' UNION ALL SELECT '1559') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '170') X  " _
                    & "          CROSS JOIN  " _
                    & "         (SELECT '1760' AS FormatCode UNION ALL SELECT '1770' UNION ALL " _
                    & "          SELECT '1780') Y )  " _
                    & "     UNION ALL  " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode  " _
                    & "     FROM  " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '300') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '3100' AS FormatCode UNION ALL SELECT '3160' UNION ALL " _
                    & "          SELECT '3230' UNION ALL SELECT '3250' UNION ALL SELECT '3270' UNION ALL  " _
                    & "          SELECT '3320' UNION ALL SELECT '3350' UNION ALL SELECT '3380') Y)  " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '200') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '2120' AS FormatCode UNION ALL SELECT '2160' UNION ALL " _
                    & "          SELECT '2220' UNION ALL SELECT '2225' UNION ALL SELECT '2228' UNION ALL " _
                    & "          SELECT '2250' UNION ALL SELECT '2255' UNION ALL SELECT '2259' UNION ALL " _
                    & "          SELECT '2270' UNION ALL SELECT '2276' UNION ALL SELECT '2278') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '220') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '2130' AS FormatCode UNION ALL SELECT '2170' UNION ALL " _
                    & "          SELECT '2320' UNION ALL SELECT '2330' UNION ALL SELECT '2360') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '400') X " _
                    & "          CROSS JOIN  " _
                    & "          (SELECT '4100' AS FormatCode UNION ALL SELECT '4220' UNION ALL  " _
                    & "           SELECT '4250' UNION ALL SELECT '4260' UNION ALL SELECT '4315' UNION ALL  " _
                    & "           SELECT '4335' UNION ALL SELECT '4365' UNION ALL SELECT '4430' UNION ALL  " _
                    & "           SELECT '4460' UNION ALL SELECT '4480' UNION ALL SELECT '4525' UNION ALL  " _
                    & "           SELECT '4545' UNION ALL SELECT '4575' UNION ALL SELECT '4620' UNION ALL  " _
                    & "           SELECT '4650' UNION ALL SELECT '4680' UNION ALL SELECT '4715' UNION ALL  " _
                    & "           SELECT '4765' UNION ALL SELECT '4785') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '500') X " _
                    & "          CROSS JOIN " _
                    & "         (SELECT '5200' AS FormatCode UNION ALL SELECT '5500' UNION ALL " _
                    & "          SELECT '5620' UNION ALL SELECT '5630' UNION ALL SELECT '5700' UNION ALL " _
                    & "          SELECT '5800') Y) " _
                    & "     UNION ALL " _
                    & "     SELECT ParameterID AS SourceCode, Description AS SourceDesc, FormatCode " _
                    & "     FROM " _
                    & "         ((SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)  " _
                    & "           WHERE ParameterType = 'DataExtractExportSource' AND ParameterID = '600') X " _
                    & "          CROSS JOIN  " _
                    & "          (SELECT '6120' AS FormatCode UNION ALL SELECT '6130' UNION ALL  " _
                    & "           SELECT '6250' UNION ALL SELECT '6280') Y) " _
                    & "     )  " _
                    & " SELECT SourceCode, SourceDesc, FormatCode, Description AS FormatDesc " _
                    & " FROM tblTemp A INNER JOIN M_SystemParameter B WITH (NOLOCK) ON FormatCode = ParameterID " _
                    & " WHERE ParameterType = 'DataExtractExportDataFormat' " _
                    & " ORDER BY SourceCode, FormatCode "

            ' This method uses gf_NewExecuteDataset, while gf_CountrySysCode uses
            ' gf_ExecuteDataset. Keep the helper as it is when editing each method.
            dsSetup = gf_NewExecuteDataset(strSQLString)

            ' If no table or no rows come back, nothing is added, but the method still reports
            ' success.
            If dsSetup.Tables.Count > 0 Then
                With dsSetup.Tables(0)
                    If .Rows.Count > 0 Then
                        ' If an error occurs midway, the rows added so far stay in the table,
                        ' and the error is reported.
                        For i As Integer = 0 To .Rows.Count - 1
                            ' NewRow takes the caller's table schema. Values are then copied by
                            ' column name from the result set, whose column aliases match those
                            ' names.
                            dtblSourceRow = dtblSourceFormat.NewRow

                            dtblSourceRow("SourceCode") = .Rows(i)("SourceCode")
                            dtblSourceRow("SourceDesc") = .Rows(i)("SourceDesc")
                            dtblSourceRow("FormatCode") = .Rows(i)("FormatCode")
                            dtblSourceRow("FormatDesc") = .Rows(i)("FormatDesc")

                            ' Rows are added one at a time. If a later row fails, the rows already
                            ' added stay in the caller's table.
                            dtblSourceFormat.Rows.Add(dtblSourceRow)
                        Next

                    End If
                End With
            End If
            gf_RetrieveSourceFormat = True
        Catch ex As Exception
            ' Unlike gf_ChangeWorksheetName, this method does not rethrow. The exception goes to
            ' gclsError's handler and the caller only sees False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveSourceFormat = False
        End Try
    End Function

    ''' <summary>
    ''' Maps iType to a column of M_GroupProfile_Extra (1 DisSegCountry, 2 UnallocatedCountry, 3
    ''' UnclassifiedCountry, 4 AdjustmentCountry). It returns that column's value for the current
    ''' GroupId, and "0" when there is no row or any error.
    ''' </summary>
    Private Function gf_CountrySysCode(ByRef iType As Integer) As String
        Try
            Dim strSQLString As String = ""
            Dim dsType As DataSet = New DataSet
            ' This default covers a missing table or an empty result, where the lookup below never
            ' assigns a value.
            gf_CountrySysCode = "0"

            ' For an iType outside 1 to 4, the column name stays empty and the query becomes
            ' "SELECT  FROM ...". If that raises an error, the catch returns "0".
            Select Case iType
                Case 1 'Disposal Segment Country
                    strSQLString = "DisSegCountry"
                Case 2
                    strSQLString = "UnallocatedCountry"
                Case 3
                    strSQLString = "UnclassifiedCountry"
                Case 4
                    strSQLString = "AdjustmentCountry"
            End Select

            ' Only the fixed column names from the Select Case are joined in unquoted. GroupId is
            ' quoted, with any single quote doubled, so "A'B" is sent as 'A''B'.
            Dim strGroupSQL As String = "SELECT " & strSQLString & " FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "'"
            dsType = gf_ExecuteDataset(strGroupSQL)

            If dsType.Tables.Count > 0 Then
                With dsType.Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first column of the first row is used, and it is converted to
                        ' String on assignment. A NULL in that column cannot convert, so it ends
                        ' in the catch and gives "0".
                        gf_CountrySysCode = .Rows(0)(0)
                    End If
                End With
            End If
        Catch ex As Exception
            ' Every failure gives the same "0" as a missing row, and nothing is reported. Callers
            ' cannot tell a stored "0" apart from an error.
            gf_CountrySysCode = "0"
        End Try
    End Function


End Class
