' Builds the in-memory tables that the template export reads for the notes template picked in
' cboTemplate. The single function takes fourteen named tables of the DataSet ldsExport and
' empties them. It reads the template's header row and turns each exported cell of dgFormula into
' one row of the main table. It then appends formatting-guideline cells and five comment rows.
' Next it runs a series of queries, keyed on the template code, on clsData.GroupId, or on neither
' for the option lists, and copies each result row by row into its export table by column name.
' The shared tables must therefore already carry those columns; the local ldtRowFormatExcel is the
' only table whose columns are built here.
Imports FMergeBusiness
Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

    ''' <summary>
    ''' Fills the export tables of ldsExport from the template selected in cboTemplate and from the
    ''' cells of dgFormula, ready to be written into an Excel workbook. Returns True when every step
    ''' completes; an error in any step is passed on to the caller. As a side effect, the RangeType
    ''' cell in row 0 of the grid is overwritten.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef dgFormula As DrateTix.FMerge_DataGridViewEntry, ByRef cboTemplate As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The result is set first; reaching the end of the Try means success.
            gf_InitializeExcel = True

            ' lintCount walks rows, either grid rows or query rows; lintCountJ walks grid columns
            ' or guideline slots; lintCountK holds the index of the row just appended to
            ' ldtMainExcel, so its cells can be filled after a bare Rows.Add().
            Dim lintCount As Integer
            Dim lintCountJ As Integer
            Dim lintCountK As Integer

            ' One DataSet variable is reused for every query below, and it is set to Nothing after
            ' each result has been copied out.
            Dim ldsFormula As DataSet = New DataSet
            Dim lrowTemp As DataRow
            ' Each table variable starts as a fresh empty DataTable, so it is never Nothing even
            ' when ldsExport holds no tables; in that case the empty tables have no columns, and
            ' the first assignment by column name throws.
            Dim ldtMainExcelTemplate As DataTable = New DataTable
            Dim ldtMainExcel As DataTable = New DataTable
            Dim ldtAccountExcel As DataTable = New DataTable
            Dim ldtForexDynamicExcel As DataTable = New DataTable
            Dim ldtForexColExcel As DataTable = New DataTable
            Dim ldtFormulaDynamicExcel As DataTable = New DataTable
            Dim ldtRowFormulaExcel As DataTable = New DataTable
            Dim ldtColFormulaExcel As DataTable = New DataTable
            Dim ldtUserInputExcel As DataTable = New DataTable
            Dim ldtUIMinMaxExcel As DataTable = New DataTable
            Dim ldtSubCatExcel As DataTable = New DataTable
            Dim ldtSubTranxExcel As DataTable = New DataTable
            Dim dtOption As DataTable = New DataTable
            Dim ldtCOAExcel As DataTable = New DataTable
            ' Unlike the others, this table never comes from ldsExport; it is a scratch lookup,
            ' keyed by sub-transaction code, that only the formatting-guideline loop reads.
            Dim ldtRowFormatExcel As DataTable = New DataTable

            With ldsExport
                ' Tables are fetched by name. IndexOf gives -1 for a name that is not present, and
                ' Item(-1) throws, so once ldsExport has any tables, every one of the fourteen
                ' names below must exist.
                If .Tables.Count > 0 Then
                    ldtMainExcelTemplate = .Tables.Item(.Tables.IndexOf("dtExportTemplate"))
                    ldtMainExcel = .Tables.Item(.Tables.IndexOf("dtExportMain"))
                    ldtAccountExcel = .Tables.Item(.Tables.IndexOf("dtExportAccount"))
                    ldtForexDynamicExcel = .Tables.Item(.Tables.IndexOf("dtExportDynamicForex"))
                    ldtForexColExcel = .Tables.Item(.Tables.IndexOf("dtExportColForex"))
                    ldtFormulaDynamicExcel = .Tables.Item(.Tables.IndexOf("dtExportDynamicFormula"))
                    ldtRowFormulaExcel = .Tables.Item(.Tables.IndexOf("dtExportRowFormula"))
                    ldtColFormulaExcel = .Tables.Item(.Tables.IndexOf("dtExportColFormula"))
                    ldtUserInputExcel = .Tables.Item(.Tables.IndexOf("dtExportUserInput"))
                    ldtUIMinMaxExcel = .Tables.Item(.Tables.IndexOf("dtExportUIMinMax"))
                    ldtSubCatExcel = .Tables.Item(.Tables.IndexOf("dtExportNTFSSubCat"))
                    ldtSubTranxExcel = .Tables.Item(.Tables.IndexOf("dtExportNTFSSubTranx"))
                    dtOption = .Tables.Item(.Tables.IndexOf("dtExportOption"))
                    ldtCOAExcel = .Tables.Item(.Tables.IndexOf("dtExportCOA"))
                End If
            End With

            ' Only rows are removed and the column schema stays, so a repeated call starts from
            ' empty tables instead of appending to the previous export's rows.
            ldtMainExcelTemplate.Rows.Clear()
            ldtMainExcel.Rows.Clear()
            ldtAccountExcel.Rows.Clear()
            ldtForexDynamicExcel.Rows.Clear()
            ldtForexColExcel.Rows.Clear()
            ldtFormulaDynamicExcel.Rows.Clear()
            ldtRowFormulaExcel.Rows.Clear()
            ldtColFormulaExcel.Rows.Clear()
            ldtUserInputExcel.Rows.Clear()
            ldtUIMinMaxExcel.Rows.Clear()
            ldtSubCatExcel.Rows.Clear()
            ldtSubTranxExcel.Rows.Clear()
            dtOption.Rows.Clear()
            ldtCOAExcel.Rows.Clear()

            ' The header fields default to empty strings and keep those values when the template
            ' has no row in M_NotesV2_Setup_Main.
            Dim lstrMainCode As String = ""
            Dim lstrMainDesc As String = ""
            Dim lstrHeader As String = ""
            Dim lstrComment1 As String = ""
            Dim lstrComment2 As String = ""
            Dim lstrCode As String = ""
            ' The template code read from cboTemplate is spliced into every template-specific
            ' query below, so it is read once here and escaped once.
            lstrCode = cboTemplate.Text("Fin_Notes_Code")
            ' Each single quote is doubled so that the value stays one SQL string literal; for
            ' example AB'C becomes AB''C inside the quotes of the WHERE clause.
            lstrCode = Replace(lstrCode, "'", "''")

            ' Fetches the template header, which gives the main code and description, the header
            ' text written into the grid, and the two comment texts used for the comment rows.
            Dim lstrSQL As String = "SELECT Notes_Main_Code, Notes_Main_Description, Header, CommentOne, CommentTwo " & _
                "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                "WHERE Fin_Notes_Code = '" & lstrCode & "'"
            ' Only the first returned row is read; if the query returns no rows, all five header
            ' strings stay empty.
            ldsFormula = clsConnection.gf_ExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        ' Each of these five columns must hold a value, because assigning DBNull
                        ' to a String variable throws and the Catch passes the error on.
                        lstrMainCode = ltblTemp.Rows(0)("Notes_Main_Code")
                        lstrMainDesc = ltblTemp.Rows(0)("Notes_Main_Description")
                        lstrHeader = ltblTemp.Rows(0)("Header")
                        lstrComment1 = ltblTemp.Rows(0)("CommentOne")
                        lstrComment2 = ltblTemp.Rows(0)("CommentTwo")
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            'MainExcel
            lrowTemp = ldtMainExcelTemplate.NewRow
            ' The template table receives exactly one row per call, with empty code and
            ' description when no header row was found.
            lrowTemp.Item("Notes_Main_Code") = lstrMainCode
            lrowTemp.Item("Notes_Main_Description") = lstrMainDesc
            ldtMainExcelTemplate.Rows.Add(lrowTemp)

            With dgFormula
                If .Rows.Count > 0 Then
                    ' The header text replaces the RangeType cell of grid row 0 before the grid is
                    ' walked, so any export of that cell below reads the header rather than its
                    ' earlier content.
                    .Rows(0).Cells("RangeType").Value = lstrHeader
                End If
            End With

            ' The columns mirror the aliases of the next query, so its rows can be copied by name.
            With ldtRowFormatExcel
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
                .Columns.Add("Row_FontStyle", GetType(String))
                .Columns.Add("Row_StyleOption", GetType(String))
                .Columns.Add("Row_RateOption", GetType(String))
                .Columns.Add("RowVisibleOption", GetType(String))
                .Columns.Add("ApplicableToMainTranx", GetType(String))
            End With

            ' For each sub-transaction of the template, every style identifier is translated into
            ' its description through M_SystemParameter under its own ParameterType. ISNULL turns
            ' a missing match into an empty string, and the ApplicableToMainTranx flag becomes the
            ' text Yes or No.
            lstrSQL = "SELECT Fin_Notes_SubTranx_Code, " & _
                    "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                                            "WHERE ParameterType = 'Notes_Row_FontStyle' AND ParameterID = Row_FontStyle),'') AS Row_FontStyle, " & _
                           "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                   "WHERE ParameterType = 'Notes_Row_StyleOption' AND ParameterID = Row_StyleOption),'') AS Row_StyleOption, " & _
                           "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                   "WHERE ParameterType = 'Notes_Row_RateOption' AND ParameterID = Row_RateOption),'') AS Row_RateOption, " & _
                           "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                   "WHERE ParameterType = 'Notes_Row_HiddenStyle' AND ParameterID = RowVisibleOption),'') AS RowVisibleOption, " & _
                       "CASE WHEN ApplicableToMainTranx = 1 THEN 'Yes' ELSE 'No' END AS ApplicableToMainTranx " & _
                       "FROM M_NotesV2_Setup_SubTranx WITH (NOLOCK) " & _
                       "WHERE Fin_Notes_Code = '" & lstrCode & "' "
            ' This result feeds only the guideline values below; it is never placed in ldsExport.
            ldsFormula = clsConnection.gf_ExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        ' One lookup row is created per sub-transaction; if a code appears twice,
                        ' the later lookup by code still reads only the first match.
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtRowFormatExcel.NewRow
                            lrowTemp.Item("Fin_Notes_SubTranx_Code") = ltblTemp.Rows(lintCount).Item("Fin_Notes_SubTranx_Code")
                            lrowTemp.Item("Row_FontStyle") = ltblTemp.Rows(lintCount).Item("Row_FontStyle")
                            lrowTemp.Item("Row_StyleOption") = ltblTemp.Rows(lintCount).Item("Row_StyleOption")
                            lrowTemp.Item("Row_RateOption") = ltblTemp.Rows(lintCount).Item("Row_RateOption")
                            lrowTemp.Item("RowVisibleOption") = ltblTemp.Rows(lintCount).Item("RowVisibleOption")
                            lrowTemp.Item("ApplicableToMainTranx") = ltblTemp.Rows(lintCount).Item("ApplicableToMainTranx")
                            ldtRowFormatExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' The grid is flattened into one ldtMainExcel row per exported cell, carrying the
            ' cell's row code, column index, texts and colours. For example, a grid with 8 rows
            ' and 6 exported columns yields 48 rows here.
            With dgFormula
                If .Rows.Count > 0 Then
                    For lintCount = 0 To .Rows.Count - 1
                        For lintCountJ = 0 To .Columns.Count - 1
                            ' Column indexes 2 through 5 and the column named No are skipped, so
                            ' they never appear as cells in the main table.
                            If lintCountJ <> 2 AndAlso _
                               lintCountJ <> 3 AndAlso lintCountJ <> 4 AndAlso lintCountJ <> 5 AndAlso _
                               .Columns(lintCountJ).Name <> "No" Then
                                ' A bare row is added first and then filled through its index,
                                ' which is why lintCountK is taken from the new Rows.Count.
                                ldtMainExcel.Rows.Add()
                                lintCountK = ldtMainExcel.Rows.Count - 1
                                ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Code") = lstrMainCode
                                ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Description") = lstrMainDesc
                                ' Column_Code is the grid column index itself; for example, grid
                                ' column 6 is stored as 6, so exported codes have gaps where the
                                ' skipped columns were.
                                ldtMainExcel.Rows(lintCountK).Item("Column_Code") = lintCountJ
                                ' Every column description comes from grid row 4, so the grid must
                                ' have at least five rows or this indexer throws; IsDBStrNull from
                                ' FMergeBusiness converts the cell value for storage.
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(4).Cells(lintCountJ).Value)
                                ' Row_Code is the value of the row's No cell, not its position in
                                ' the grid, and Row_Description is always taken from grid column
                                ' 1.
                                ldtMainExcel.Rows(lintCountK).Item("Row_Code") = .Rows(lintCount).Cells("No").Value
                                ldtMainExcel.Rows(lintCountK).Item("Row_Description") = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lintCount).Cells(1).Value)
                                ldtMainExcel.Rows(lintCountK).Item("Values") = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lintCount).Cells(lintCountJ).Value)
                                ' The colour is chosen by the grid row position. In row 0, column
                                ' 1 is white on black and every other exported column is beige on
                                ' black.
                                If lintCount = 0 Then
                                    If lintCountJ = 1 Then
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                    Else
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Beige"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                    End If
                                End If
                                ' In row 2, column 1 has royal-blue text on white and columns
                                ' above 1 are beige; column 0, when it is exported, gets no colour
                                ' in this row.
                                If lintCount = 2 Then
                                    If lintCountJ = 1 Then
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "RoyalBlue"
                                    ElseIf lintCountJ > 1 Then
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Beige"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                    End If
                                End If
                                ' Row 4, the row that supplies the column descriptions, is silver
                                ' across every exported column.
                                If lintCount = 4 Then
                                    ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Silver"
                                    ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                End If
                                ' Rows 1, 3 and 5 are beige on black in every exported column.
                                If lintCount = 1 Or lintCount = 3 Or lintCount = 5 Then
                                    ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Beige"
                                    ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                End If
                                ' From row 6 on, column 1 is cornflower blue and columns above 1
                                ' have royal-blue text on white. For example, row 7 in column 6
                                ' gets a white background with royal-blue text.
                                If lintCount >= 6 Then
                                    If lintCountJ = 1 Then
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "CornflowerBlue"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                    ElseIf lintCountJ > 1 Then
                                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "RoyalBlue"
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If

                'Formatting Guideline
                If .Rows.Count > 0 Then
                    ' Each grid row also receives five guideline cells, so the same 8-row grid
                    ' adds 40 more rows. Each guideline cell reuses the grid row's code and
                    ' description, so it lines up with its row.
                    For lintCount = 0 To .Rows.Count - 1
                        ' Slots 3 to 7 give Column_Code 99999 + slot, that is 100002 to 100006,
                        ' which stays clear of the small grid column indexes used above.
                        For lintCountJ = 3 To 7
                            ldtMainExcel.Rows.Add()
                            lintCountK = ldtMainExcel.Rows.Count - 1
                            ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Code") = lstrMainCode
                            ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Description") = lstrMainDesc
                            ' Column Code
                            ldtMainExcel.Rows(lintCountK).Item("Column_Code") = 99999 + lintCountJ
                            ' Column Description
                            Select Case lintCountJ
                                ' Each slot's Column_Description names the setting it holds: font,
                                ' border, rate, visibility or main-transaction applicability.
                                Case 3
                                    ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Font Style"
                                Case 4
                                    ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Border Style"
                                Case 5
                                    ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Exchange Rate"
                                Case 6
                                    ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Row Visible Option"
                                Case 7
                                    ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Applicable to Main Transaction (Y is 'Yes', blank is 'No')"
                            End Select
                            ' Row Code
                            ldtMainExcel.Rows(lintCountK).Item("Row_Code") = .Rows(lintCount).Cells("No").Value
                            ' Row Description
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lintCount).Cells(1).Value)
                            ' Values
                            If lintCount <> 4 Then
                                ' The value defaults to an empty string, and it stays empty when
                                ' the row's sub-transaction code has no formatting entry.
                                Dim lstrValue As String = ""
                                ' The lookup matches the grid row's Fin_Notes_SubTranx_Code cell
                                ' against the formatting table, so the grid must have a column
                                ' with that name.
                                Dim larrRow As DataRow() = ldtRowFormatExcel.Select("Fin_Notes_SubTranx_Code='" & .Rows(lintCount).Cells("Fin_Notes_SubTranx_Code").Value & "'")
                                ' Only the first matching row is used.
                                If larrRow.Length > 0 Then
                                    ' Slots 3 to 6 copy the description text unchanged from the
                                    ' formatting lookup.
                                    Select Case lintCountJ
                                        Case 3
                                            lstrValue = larrRow(0).Item("Row_FontStyle")
                                        Case 4
                                            lstrValue = larrRow(0).Item("Row_StyleOption")
                                        Case 5
                                            lstrValue = larrRow(0).Item("Row_RateOption")
                                        Case 6
                                            lstrValue = larrRow(0).Item("RowVisibleOption")
                                        Case 7
                                            lstrValue = larrRow(0).Item("ApplicableToMainTranx")
                                            ' The Yes and No text is turned into the sheet's
                                            ' convention: No becomes empty, and any other value,
                                            ' including Yes, becomes Y.
                                            If lstrValue = "No" Then
                                                lstrValue = ""
                                            Else
                                                lstrValue = "Y"
                                            End If
                                    End Select
                                End If
                                ' The chosen text, or the empty default, is stored as the
                                ' guideline cell's value.
                                ldtMainExcel.Rows(lintCountK).Item("Values") = lstrValue
                            Else
                                ' For grid row 4 the guideline cells hold their own headings
                                ' instead of data, matching that row's role as the
                                ' column-description row.
                                Select Case lintCountJ
                                    Case 3
                                        ldtMainExcel.Rows(lintCountK).Item("Values") = "Font Style"
                                    Case 4
                                        ldtMainExcel.Rows(lintCountK).Item("Values") = "Border Style"
                                    Case 5
                                        ldtMainExcel.Rows(lintCountK).Item("Values") = "Exchange Rate"
                                    Case 6
                                        ldtMainExcel.Rows(lintCountK).Item("Values") = "Row Visible Option"
                                    Case 7
                                        ldtMainExcel.Rows(lintCountK).Item("Values") = "Applicable to Main Transaction (Y is 'Yes', blank is 'No')"
                                End Select
                            End If
                            ' Back Color
                            If lintCount = 0 Or lintCount = 1 Or lintCount = 2 Or lintCount = 3 Or lintCount = 5 Then
                                ' Guideline colours follow the row position: rows 0 to 3 and row 5
                                ' are beige.
                                ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Beige"
                                ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                            End If
                            ' Row 4, which holds the guideline headings, is lime green.
                            If lintCount = 4 Then
                                ldtMainExcel.Rows(lintCountK).Item("BackColor") = "LimeGreen"
                                ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                            End If
                            ' Rows from 6 on are white with black text.
                            If lintCount >= 6 Then
                                ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                            End If
                        Next
                    Next
                End If
            End With

            ' Additional
            Dim lintAdjustment As Integer = ldtMainExcel.Rows.Count - 1

            'Additional, fixed row
            With dgFormula
                For lintCount = 0 To 4
                    For lintCountJ = 0 To .Columns.Count - 1
                        ' The same column filter as in the grid walk keeps the comment rows
                        ' aligned with the exported grid columns.
                        If lintCountJ <> 2 AndAlso _
                           lintCountJ <> 3 AndAlso lintCountJ <> 4 AndAlso lintCountJ <> 5 AndAlso _
                           .Columns(lintCountJ).Name <> "No" Then
                            ldtMainExcel.Rows.Add()
                            lintCountK = ldtMainExcel.Rows.Count - 1
                            ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Code") = lstrMainCode
                            ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Description") = lstrMainDesc
                            ldtMainExcel.Rows(lintCountK).Item("Column_Code") = lintCountJ
                            ' Column descriptions again come from grid row 4, so this block also
                            ' needs a grid with at least five rows.
                            ldtMainExcel.Rows(lintCountK).Item("Column_Description") = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(4).Cells(lintCountJ).Value)
                            ' lintAdjustment is the index of the last row present before the
                            ' comment rows, so Row_Code is the table row count plus lintCount plus
                            ' 1. For example, after 88 rows lintAdjustment is 87 and the comment
                            ' rows get codes 89 to 93. Because lintAdjustment is not recomputed,
                            ' the later dynamic block reuses these same codes.
                            ldtMainExcel.Rows(lintCountK).Item("Row_Code") = lintAdjustment + 1 + lintCount + 1
                            ' Only column 1 carries the label or comment text in Values; the other
                            ' columns repeat it as Row_Description but keep an empty value.
                            If lintCount = 0 Then
                                If lintCountJ = 1 Then
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment I"
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = "Comment I"
                                Else
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment I"
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                                End If
                            End If
                            ' The first comment text from the template header fills this row; it
                            ' is empty when no header row was found.
                            If lintCount = 1 Then
                                If lintCountJ = 1 Then
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment1
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = lstrComment1
                                Else
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment1
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                                End If
                            End If
                            ' Row 2 is an empty spacer between the two comment sections.
                            If lintCount = 2 Then
                                ldtMainExcel.Rows(lintCountK).Item("Row_Description") = ""
                                ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                            End If
                            If lintCount = 3 Then
                                If lintCountJ = 1 Then
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment II"
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = "Comment II"
                                Else
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment II"
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                                End If
                            End If
                            ' The second comment text from the template header fills this row in
                            ' the same way as the first comment text.
                            If lintCount = 4 Then
                                If lintCountJ = 1 Then
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment2
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = lstrComment2
                                Else
                                    ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment2
                                    ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                                End If
                            End If
                            ' The label and spacer rows are white throughout, while in the two
                            ' comment-text rows column 1 is coral and every other column is white.
                            If lintCount = 0 Or lintCount = 2 Or lintCount = 3 Then
                                ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                            Else
                                ' Coral marks only the text column of the two comment rows.
                                If lintCountJ = 1 Then
                                    ldtMainExcel.Rows(lintCountK).Item("BackColor") = "Coral"
                                    ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                Else
                                    ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                                    ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                                End If
                            End If
                        End If
                    Next
                Next
            End With

            'Additional, dynamic row
            With dgFormula
                ' The comment rows also receive the five guideline slots, so each guideline column
                ' has a cell for codes 89 to 93 in the example above.
                For lintCount = 0 To 4
                    ' The slots are the same 3 to 7 as in the grid guideline loop, giving
                    ' Column_Code 100002 to 100006.
                    For lintCountJ = 3 To 7
                        ldtMainExcel.Rows.Add()
                        lintCountK = ldtMainExcel.Rows.Count - 1
                        ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Code") = lstrMainCode
                        ldtMainExcel.Rows(lintCountK).Item("Notes_Main_Description") = lstrMainDesc
                        ' The same offset as in the grid guideline loop keeps these cells in the
                        ' guideline columns.
                        ldtMainExcel.Rows(lintCountK).Item("Column_Code") = 99999 + lintCountJ
                        Select Case lintCountJ
                            Case 3
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Font Style"
                            Case 4
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Border Style"
                            Case 5
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Exchange Rate"
                            Case 6
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Row Visible Option"
                            Case 7
                                ldtMainExcel.Rows(lintCountK).Item("Column_Description") = "Applicable to Main Transaction (Y is 'Yes', blank is 'No')"
                        End Select
                        ' The same Row_Code formula as in the fixed block pairs each guideline
                        ' cell with its comment row.
                        ldtMainExcel.Rows(lintCountK).Item("Row_Code") = lintAdjustment + 1 + lintCount + 1
                        ' Every guideline value of the comment rows is empty; only Row_Description
                        ' differs by row.
                        If lintCount = 0 Then
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment I"
                            ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                        ElseIf lintCount = 1 Then
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment1
                            ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                        ElseIf lintCount = 2 Then
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = ""
                            ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                        ElseIf lintCount = 3 Then
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = "Comment II"
                            ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                        ElseIf lintCount = 4 Then
                            ldtMainExcel.Rows(lintCountK).Item("Row_Description") = lstrComment2
                            ldtMainExcel.Rows(lintCountK).Item("Values") = ""
                        End If
                        ' All of these cells are white with black text, with no heading row and no
                        ' coral.
                        ldtMainExcel.Rows(lintCountK).Item("BackColor") = "White"
                        ldtMainExcel.Rows(lintCountK).Item("ForeColor") = "Black"
                    Next
                Next
            End With

            ' Account ranges of the template are gathered in two branches. Entries with
            ' SameAsSectionAccCode = 0 are joined to their detail rows, giving one row per
            ' RangeFrom and RangeTo pair. Entries with SameAsSectionAccCode = 1 have no detail
            ' join and get empty ranges. Type is the description of the Account entry under
            ' Notes_Row_Values2, the two flags become Y or empty, and the rows are sorted by
            ' category, transaction and range.
            lstrSQL = ";WITH tblTemp(SubCatCode, SubCat, SubTranxCode, SubTranx, Type, RangeFrom, RangeTo, ForwardOption, ValuesSetting, " & _
                "Nature, IsSectionAccCode, SameAsSectionAccCode) AS " & _
                    "( " & _
                    "SELECT C.Code, C.Description, D.Code, D.Description, " & _
                           "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                                   "WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Account'),''), " & _
                           "RangeFrom, RangeTo, E.Description, F.Description, Nature, IsSectionAccCode, SameAsSectionAccCode " & _
                    "FROM M_NotesV2_Setup_Extra A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Extra_Details B WITH (NOLOCK) ON " & _
                         "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                         "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                         "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                         "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                         "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                         "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                         "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                         "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_ForwardOption = E.ParameterID " & _
                         "INNER JOIN M_SystemParameter F WITH (NOLOCK) ON A.ValuesSetting = F.ParameterID " & _
                    "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                        "E.ParameterType = 'Notes_Row_ForwardOption' AND " & _
                        "F.ParameterType = 'Notes_Row_Values_Setting' AND SameAsSectionAccCode = 0 " & _
                    "UNION ALL " & _
                    "SELECT C.Code, C.Description, D.Code, D.Description, " & _
                           "ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " & _
                                    "WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Account'),''), " & _
                           "'', '', E.Description, F.Description, Nature, IsSectionAccCode, SameAsSectionAccCode " & _
                    "FROM M_NotesV2_Setup_Extra A WITH (NOLOCK) " & _
                         "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                         "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                         "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                         "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_ForwardOption = E.ParameterID " & _
                         "INNER JOIN M_SystemParameter F WITH (NOLOCK) ON A.ValuesSetting = F.ParameterID " & _
                    "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                        "E.ParameterType = 'Notes_Row_ForwardOption' AND " & _
                        "F.ParameterType = 'Notes_Row_Values_Setting2' AND SameAsSectionAccCode = 1 " & _
                    ") " & _
                "SELECT SubCatCode, SubCat, SubTranxCode, SubTranx, Type, RangeFrom, RangeTo, ForwardOption, ValuesSetting, Nature, " & _
                       "CASE WHEN IsSectionAccCode = 1 THEN 'Y' ELSE '' END AS IsSectionAccCode, " & _
                       "CASE WHEN SameAsSectionAccCode = 1 THEN 'Y' ELSE '' END AS SameAsSectionAccCode " & _
                "FROM tblTemp " & _
                "ORDER BY SubCatCode, SubTranxCode, RangeFrom, RangeTo"
            ' Each result row is copied field by field into the shared account table, so the table
            ' needs every column named in the select list.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        ' When the query returns no rows, the account table stays empty after the
                        ' clear above.
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtAccountExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("RangeFrom") = ltblTemp.Rows(lintCount).Item("RangeFrom")
                            lrowTemp.Item("RangeTo") = ltblTemp.Rows(lintCount).Item("RangeTo")
                            lrowTemp.Item("ForwardOption") = ltblTemp.Rows(lintCount).Item("ForwardOption")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            lrowTemp.Item("IsSectionAccCode") = ltblTemp.Rows(lintCount).Item("IsSectionAccCode")
                            lrowTemp.Item("SameAsSectionAccCode") = ltblTemp.Rows(lintCount).Item("SameAsSectionAccCode")

                            ldtAccountExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Forex1 entries of the template are joined to their details, and each detail row
            ' names a forex sub-category through F and a forex sub-transaction through G. The
            ' inner joins drop any detail whose referenced code has no match in the lookup tables.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                       "E.Description AS Type, F.Code AS ForexSubCatCode, F.Description AS ForexSubCat, G.Code AS ForexSubTranxCode, " & _
                       "G.Description AS ForexSubTranx, H.Description AS ValuesSetting, Nature " & _
                       "FROM M_NotesV2_Setup_Forex A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Forex_Details B WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                       "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                       "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                       "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_Option = E.ParameterID " & _
                       "INNER JOIN M_Notes_SubCategory F WITH (NOLOCK) ON B.Fin_Forex_Column_Code = F.Fin_Notes_SubCategory_Code " & _
                       "INNER JOIN M_Notes_SubTranx G WITH (NOLOCK) ON B.Fin_Forex_Row_Code = G.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.ValuesSetting = H.ParameterID " & _
                       "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                           "E.ParameterType = 'Notes_Row_Values2' AND Row_Option = 'Forex1' AND " & _
                           "H.ParameterType = 'Notes_Row_Values_Setting2' " & _
                       "ORDER BY C.Code, D.Code, F.Code, G.Code"
            ' The rows arrive sorted by category, transaction, forex category and forex
            ' transaction, and they are stored in that order.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtForexDynamicExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("ForexSubCatCode") = ltblTemp.Rows(lintCount).Item("ForexSubCatCode")
                            lrowTemp.Item("ForexSubCat") = ltblTemp.Rows(lintCount).Item("ForexSubCat")
                            lrowTemp.Item("ForexSubTranxCode") = ltblTemp.Rows(lintCount).Item("ForexSubTranxCode")
                            lrowTemp.Item("ForexSubTranx") = ltblTemp.Rows(lintCount).Item("ForexSubTranx")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            ldtForexDynamicExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Forex2 entries are read in the same way as the Forex1 entries, but each detail names
            ' only a forex sub-transaction, so no forex sub-category columns are produced.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                        "E.Description AS Type, G.Code AS ForexSubTranxCode, G.Description AS ForexSubTranx, H.Description AS ValuesSetting, Nature " & _
                        "FROM M_NotesV2_Setup_Forex A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Forex_Details B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                        "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                        "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_Option = E.ParameterID " & _
                        "INNER JOIN M_Notes_SubTranx G WITH (NOLOCK) ON B.Fin_Forex_Row_Code = G.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.ValuesSetting = H.ParameterID " & _
                        "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                            "E.ParameterType = 'Notes_Row_Values2' AND Row_Option = 'Forex2' AND " & _
                            "H.ParameterType = 'Notes_Row_Values_Setting2' " & _
                        "ORDER BY C.Code, D.Code, G.Code"
            ' The result goes into the column-forex table, which has no ForexSubCat fields.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtForexColExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("ForexSubTranxCode") = ltblTemp.Rows(lintCount).Item("ForexSubTranxCode")
                            lrowTemp.Item("ForexSubTranx") = ltblTemp.Rows(lintCount).Item("ForexSubTranx")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            ldtForexColExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Formula1 entries are joined to their details, and each detail names a total
            ' sub-category and a total sub-transaction. ValidatedZero becomes Y when the flag is 1
            ' and empty otherwise.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                       "E.Description AS Type, F.Code AS TotalSubCatCode, F.Description AS TotalSubCat, G.Code AS TotalSubTranxCode, " & _
                       "G.Description AS TotalSubTranx, Nature, H.Description AS ValuesSetting, " & _
                       "CASE WHEN ValidatedZero = 1 THEN 'Y' ELSE '' END AS ValidatedZero " & _
                       "FROM M_NotesV2_Setup_Formula A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Formula_Details B WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                       "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                       "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                       "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                       "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_Option = E.ParameterID " & _
                       "INNER JOIN M_Notes_SubCategory F WITH (NOLOCK) ON B.Fin_Total_Column_Code = F.Fin_Notes_SubCategory_Code " & _
                       "INNER JOIN M_Notes_SubTranx G WITH (NOLOCK) ON B.Fin_Total_Row_Code = G.Fin_Notes_SubTranx_Code " & _
                       "INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.ValuesSetting = H.ParameterID " & _
                       "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                           "E.ParameterType = 'Notes_Row_Values2' AND Row_Option = 'Formula1' AND " & _
                           "H.ParameterType = 'Notes_Row_Values_Setting2' " & _
                       "ORDER BY C.Code, D.Code, F.Code,  G.Code"
            ' The rows are copied in query order into the dynamic-formula table.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtFormulaDynamicExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("TotalSubCatCode") = ltblTemp.Rows(lintCount).Item("TotalSubCatCode")
                            lrowTemp.Item("TotalSubCat") = ltblTemp.Rows(lintCount).Item("TotalSubCat")
                            lrowTemp.Item("TotalSubTranxCode") = ltblTemp.Rows(lintCount).Item("TotalSubTranxCode")
                            lrowTemp.Item("TotalSubTranx") = ltblTemp.Rows(lintCount).Item("TotalSubTranx")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("ValidatedZero") = ltblTemp.Rows(lintCount).Item("ValidatedZero")
                            ldtFormulaDynamicExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Formula2 entries name only a total sub-category, so only the TotalSubCat fields are
            ' filled, and the rows go into the row-formula table.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                        "E.Description AS Type, F.Code AS TotalSubCatCode, F.Description AS TotalSubCat, Nature, H.Description AS ValuesSetting, " & _
                        "CASE WHEN ValidatedZero = 1 THEN 'Y' ELSE '' END AS ValidatedZero " & _
                        "FROM M_NotesV2_Setup_Formula A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Formula_Details B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                        "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                        "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_Option = E.ParameterID " & _
                        "INNER JOIN M_Notes_SubCategory F WITH (NOLOCK) ON B.Fin_Total_Column_Code = F.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.ValuesSetting = H.ParameterID " & _
                        "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                            "E.ParameterType = 'Notes_Row_Values2' AND Row_Option = 'Formula2' AND " & _
                            "H.ParameterType = 'Notes_Row_Values_Setting2' " & _
                        "ORDER BY C.Code, D.Code, F.Code"
            ' The rows are copied into the row-formula table and keep the ValidatedZero text.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtRowFormulaExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("TotalSubCatCode") = ltblTemp.Rows(lintCount).Item("TotalSubCatCode")
                            lrowTemp.Item("TotalSubCat") = ltblTemp.Rows(lintCount).Item("TotalSubCat")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("ValidatedZero") = ltblTemp.Rows(lintCount).Item("ValidatedZero")
                            ldtRowFormulaExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Formula3 entries name only a total sub-transaction, so only the TotalSubTranx fields
            ' are filled, and the rows go into the column-formula table.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                        "E.Description AS Type, G.Code AS TotalSubTranxCode, G.Description AS TotalSubTranx, Nature, " & _
                        "H.Description AS ValuesSetting, CASE WHEN ValidatedZero = 1 THEN 'Y' ELSE '' END AS ValidatedZero " & _
                        "FROM M_NotesV2_Setup_Formula A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Formula_Details B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                        "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                        "B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.Row_Option = E.ParameterID " & _
                        "INNER JOIN M_Notes_SubTranx G WITH (NOLOCK) ON B.Fin_Total_Row_Code = G.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.ValuesSetting = H.ParameterID " & _
                        "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                            "E.ParameterType = 'Notes_Row_Values2' AND Row_Option = 'Formula3' AND " & _
                            "H.ParameterType = 'Notes_Row_Values_Setting2' " & _
                        "ORDER BY C.Code, D.Code, G.Code"
            ' The rows are copied into the column-formula table in the order category, transaction
            ' and total transaction.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtColFormulaExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("TotalSubTranxCode") = ltblTemp.Rows(lintCount).Item("TotalSubTranxCode")
                            lrowTemp.Item("TotalSubTranx") = ltblTemp.Rows(lintCount).Item("TotalSubTranx")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("ValidatedZero") = ltblTemp.Rows(lintCount).Item("ValidatedZero")
                            ldtColFormulaExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Cells whose Row_Values is Values1 or Values3 are read from M_NotesV2_Setup_Values,
            ' joined to the cell-type table on the template, sub-category and sub-transaction
            ' keys. Type and ValuesSetting are the matching parameter descriptions.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                        "E.Description AS Type, F.Description AS ValuesSetting, Nature " & _
                        "FROM M_NotesV2_Setup_Values	A WITH (NOLOCK) " & _
                        "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                        "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON Row_Values = E.ParameterID " & _
                        "INNER JOIN M_SystemParameter F WITH (NOLOCK) ON A.ValuesSetting = F.ParameterID " & _
                        "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                            "Row_Values IN ('Values1', 'Values3') AND E.ParameterType = 'Notes_Row_Values2' AND " & _
                            "F.ParameterType = 'Notes_Row_Values_Setting2' " & _
                        "ORDER BY C.Code, D.Code"
            ' The rows fill the user-input table in category and transaction order.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtUserInputExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            ldtUserInputExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Cells whose Row_Values is Values2 or Values4 come from M_NotesV2_Setup_ValuesTwo
            ' with the same joins as the user-input query. This query has no ORDER BY, so the row
            ' order is whatever the server returns.
            lstrSQL = "SELECT C.Code AS SubCatCode, C.Description AS SubCat, D.Code AS SubTranxCode, D.Description AS SubTranx, " & _
                        "E.Description AS Type, F.Description AS ValuesSetting, Nature " & _
                        "FROM M_NotesV2_Setup_ValuesTwo A WITH (NOLOCK) " & _
                        "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                        "A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                        "INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code AND B.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON Row_Values = E.ParameterID " & _
                        "INNER JOIN M_SystemParameter F WITH (NOLOCK) ON A.ValuesSetting = F.ParameterID " & _
                        "WHERE A.Fin_Notes_Code = '" & lstrCode & "' AND " & _
                            "Row_Values IN ('Values2', 'Values4') AND E.ParameterType = 'Notes_Row_Values2' AND " & _
                            "F.ParameterType = 'Notes_Row_Values_Setting2'"
            ' The rows fill the min-max table with the same seven fields as the user-input table.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtUIMinMaxExcel.NewRow
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            lrowTemp.Item("Type") = ltblTemp.Rows(lintCount).Item("Type")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            ldtUIMinMaxExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' The category hierarchy (category type, main category, sub-category) is read for the
            ' group held by clsData.GroupId, not for the template, so this table is the same for
            ' every template of a group.
            lstrSQL = "SELECT A.Code AS CategoryTypeCode, A.Description AS CategoryType, B.Code AS MainCatCode, B.Description AS MainCat, " & _
                        "C.Code AS SubCatCode, C.Description AS SubCat " & _
                        "FROM M_Notes_CategoryType A WITH (NOLOCK) INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_CategoryType_Code = B.Fin_Notes_CategoryType_Code " & _
                        "INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY A.Code, B.Code, C.Code"
            ' One row per sub-category is copied into the sub-category table, which is sorted by
            ' the three codes.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtSubCatExcel.NewRow
                            lrowTemp.Item("CategoryTypeCode") = ltblTemp.Rows(lintCount).Item("CategoryTypeCode")
                            lrowTemp.Item("CategoryType") = ltblTemp.Rows(lintCount).Item("CategoryType")
                            lrowTemp.Item("MainCatCode") = ltblTemp.Rows(lintCount).Item("MainCatCode")
                            lrowTemp.Item("MainCat") = ltblTemp.Rows(lintCount).Item("MainCat")
                            lrowTemp.Item("SubCatCode") = ltblTemp.Rows(lintCount).Item("SubCatCode")
                            lrowTemp.Item("SubCat") = ltblTemp.Rows(lintCount).Item("SubCat")
                            ldtSubCatExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' The transaction hierarchy (section, main transaction, sub-transaction) is read for
            ' the group in the same way as the category hierarchy.
            lstrSQL = "SELECT A.Code AS SectionCode, A.Description AS Section, B.Code AS MainTranxCode, B.Description AS MainTranx, " & _
                        "C.Code AS SubTranxCode, C.Description AS SubTranx " & _
                        "FROM M_Notes_Section A WITH (NOLOCK) INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_Section_Code = B.Fin_Notes_Section_Code " & _
                        "INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY A.Code, B.Code, C.Code"
            ' One row per sub-transaction is copied into the sub-transaction table.
            ldsFormula = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtSubTranxExcel.NewRow
                            lrowTemp.Item("SectionCode") = ltblTemp.Rows(lintCount).Item("SectionCode")
                            lrowTemp.Item("Section") = ltblTemp.Rows(lintCount).Item("Section")
                            lrowTemp.Item("MainTranxCode") = ltblTemp.Rows(lintCount).Item("MainTranxCode")
                            lrowTemp.Item("MainTranx") = ltblTemp.Rows(lintCount).Item("MainTranx")
                            lrowTemp.Item("SubTranxCode") = ltblTemp.Rows(lintCount).Item("SubTranxCode")
                            lrowTemp.Item("SubTranx") = ltblTemp.Rows(lintCount).Item("SubTranx")
                            ldtSubTranxExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Several parameter lists are set side by side, one per column. Each list is numbered
            ' with ROW_NUMBER, ordered by Description, except the visibility list, which is
            ' ordered by ParameterID and leaves out ParameterID 3. The lists are LEFT JOINed on
            ' that number to the Row_Values list, so the row count equals the number of Row_Values
            ' entries; shorter lists are padded with empty strings and longer lists are cut off.
            ' For example, 6 Row_Values and 3 font styles give FontStyle values in rows 1 to 3 and
            ' empty strings in rows 4 to 6.
            lstrSQL = "SELECT Row_Values, ISNULL(FontStyle,'') AS FontStyle, ISNULL(StyleOption,'') AS StyleOption, " & _
                            "ISNULL(RateOption,'') AS RateOption, ISNULL(ForwardOption,'') AS ForwardOption, " & _
                            "ISNULL(ValuesSetting,'') AS ValuesSetting, ISNULL(Nature,'') AS Nature, " & _
                            "ISNULL(RowVisibleOption,'') AS RowVisibleOption " & _
                        "FROM " & _
                       "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS Row_Values " & _
                       "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2') A LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS FontStyle " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_FontStyle') B ON A.ID = B.ID LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS StyleOption " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_StyleOption') C ON A.ID = C.ID LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS RateOption " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_RateOption') D ON A.ID = D.ID LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS ForwardOption " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_ForwardOption') E ON A.ID = E.ID LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS ValuesSetting " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values_Setting2') F ON A.ID = F.ID LEFT JOIN " & _
                     "(SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description AS Nature " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Report_Custom_Nature') G ON A.ID = G.ID LEFT JOIN " & _
                    "(SELECT ROW_NUMBER() OVER (ORDER BY ParameterID) AS ID, Description AS RowVisibleOption " & _
                      "FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_HiddenStyle' AND ParameterID <> '3') K ON A.ID = K.ID "
            ' Each padded row is copied into the option table unchanged.
            ldsFormula = clsConnection.gf_ExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        ' The ISNULL wrappers in the query mean no copied option field is DBNull.
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = dtOption.NewRow
                            lrowTemp.Item("Row_Values") = ltblTemp.Rows(lintCount).Item("Row_Values")
                            lrowTemp.Item("FontStyle") = ltblTemp.Rows(lintCount).Item("FontStyle")
                            lrowTemp.Item("StyleOption") = ltblTemp.Rows(lintCount).Item("StyleOption")
                            lrowTemp.Item("RateOption") = ltblTemp.Rows(lintCount).Item("RateOption")
                            lrowTemp.Item("ForwardOption") = ltblTemp.Rows(lintCount).Item("ForwardOption")
                            lrowTemp.Item("ValuesSetting") = ltblTemp.Rows(lintCount).Item("ValuesSetting")
                            lrowTemp.Item("Nature") = ltblTemp.Rows(lintCount).Item("Nature")
                            lrowTemp.Item("RowVisibleOption") = ltblTemp.Rows(lintCount).Item("RowVisibleOption")
                            dtOption.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

            ' Account codes of the group are sorted numerically by casting them to NUMERIC(22,0),
            ' so 9 comes before 10; a code that is not numeric makes the cast, and so the whole
            ' query, fail on the server.
            lstrSQL = "SELECT COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            ' The result fills the chart-of-accounts table.
            ldsFormula = clsConnection.gf_ExecuteDataset(lstrSQL)
            With ldsFormula
                If .Tables.Count > 0 Then
                    Dim ltblTemp As DataTable = .Tables(0)
                    If ltblTemp.Rows.Count > 0 Then
                        For lintCount = 0 To ltblTemp.Rows.Count - 1
                            lrowTemp = ldtCOAExcel.NewRow
                            ' The source columns COA_Code and Description are stored under the
                            ' export names AccCode and Desc.
                            lrowTemp.Item("AccCode") = ltblTemp.Rows(lintCount).Item("COA_Code")
                            lrowTemp.Item("Desc") = ltblTemp.Rows(lintCount).Item("Description")
                            ldtCOAExcel.Rows.Add(lrowTemp)
                        Next
                    End If
                    ltblTemp = Nothing
                End If
            End With
            ldsFormula = Nothing

        Catch ex As Exception
            ' Any exception, whether from a failed lookup, a missing column or a bad cast, goes to
            ' gf_ExportTemplate, which reports it and stops the export.
            Throw
        End Try
    End Function

End Class
