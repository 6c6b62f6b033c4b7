' Checks an imported row-total design sheet for rows whose source sub category is already built on
' the cell being totalled. For each Formula2 cell in dtblNotesCell, tblFindFormula1 collects the
' codes that depend on it: its own sub category, up to eleven chained levels of Formula2/Formula3
' cells in tblTable, and the Formula1 and Values2/Values4 codes of the same sub transaction. The
' cell's own source columns are matched against that set and mapped to display codes. Every sheet
' row in lRowTotalExcelDataset naming such a pair is reported and makes the result False.
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

#Region "Validation for import data setup"
    ''' <summary>
    ''' tblErrorLog receives one entry per offending sheet row through ps_ImportNTFSExcelValidation.
    ''' The DataTables are only read here; none of the ByRef arguments is reassigned.
    ''' </summary>
    Private Function gf_ValidatedImportDesignRowTotalExcel(ByRef dtblNotesCell As DataTable, ByRef tblErrorLog As DataTable, _
                                                  ByRef sOriWsName As String, ByRef tblTable As DataTable, ByRef dtblExtra As DataTable, _
                                                  ByRef dtblSubCategory As DataTable, ByRef dtblSubTranx As DataTable, _
                                                  ByRef lRowTotalExcelDataset As DataSet) As Boolean
        Try
            ' The result starts True and is only set to False, so a single match fails the check.
            ' The loops still run to the end, so every offending row is reported.
            gf_ValidatedImportDesignRowTotalExcel = True

            ' With no notes cells nothing is checked and the function returns True.
            If dtblNotesCell.Rows.Count > 0 Then

                ' Only Formula2 cells are checked. The sort order only fixes the order in which
                ' errors are logged.
                Dim tbldis As DataView = New DataView(dtblNotesCell, "Row_Values = 'Formula2'", "SubCatCode, SubTranxCode", DataViewRowState.CurrentRows)
                Dim tblResult As DataTable = tbldis.ToTable

                ' Holds one (code, level) pair per dependent column. Level 1 is the cell itself,
                ' levels 2 to 12 are chained Formula2/Formula3 dependents, and level 13 holds
                ' codes added outside the chain.
                Dim tblFindFormula1 As DataTable = New DataTable

                With tblFindFormula1
                    .Columns.Add("Fin_Code", GetType(String))
                    .Columns.Add("RowIndex", GetType(Integer))
                End With


                With tblResult

                    For i As Integer = 0 To .Rows.Count - 1

                        ' The set is rebuilt from scratch for each Formula2 cell, so codes never
                        ' leak from one cell into the next.
                        tblFindFormula1.Rows.Clear()

                        Dim nRow As DataRow
                        nRow = tblFindFormula1.NewRow
                        nRow("Fin_Code") = tblResult.Rows(i)("Fin_Notes_SubCategory_Code")
                        ' Seeding level 1 with the cell's own code means a cell that lists itself
                        ' as a source is also caught.
                        nRow("RowIndex") = 1
                        tblFindFormula1.Rows.Add(nRow)

                        ' The walk fills levels 2 through 12 at most, which bounds it even when
                        ' codes refer back to each other in a cycle.
                        Dim row_intFormula2 As Integer = 2

                        If tblTable.Rows.Count > 0 Then
                            Do Until row_intFormula2 > 12

                                ' Picks the codes found at the previous level. For example, with A
                                ' at level 1, a Formula2 cell B taking column A for the same row
                                ' code puts B at level 2. A cell C that takes B then puts C at
                                ' level 3.
                                Dim rowSelectionFormula2 As DataRow() = tblFindFormula1.Select("RowIndex='" & CStr(row_intFormula2 - 1) & "'")
                                If rowSelectionFormula2.Length > 0 Then

                                    For z1 As Int32 = 0 To rowSelectionFormula2.Length - 1

                                        ' A dependent is a Formula2 or Formula3 cell whose
                                        ' other-column code is the current code. Its other-row
                                        ' code must equal this cell's sub transaction, so links
                                        ' through other rows are not followed.
                                        Dim strSelect As String = "Fin_Other_ColumnCode='" & rowSelectionFormula2(z1)("Fin_Code") & "' AND " & _
                                                                  "Fin_Other_RowCode = '" & .Rows(i)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                  "ExtraType IN ('Formula2', 'Formula3')"



                                        Dim rowNotesCellSelect As DataRow() = tblTable.Select(strSelect)

                                        Dim tblCats As DataTable = New DataTable
                                        tblCats.Columns.Add("Fin_Code", GetType(String))

                                        For r As Int32 = 0 To rowNotesCellSelect.Length - 1
                                            Dim catrow As DataRow = tblCats.NewRow
                                            catrow("Fin_Code") = rowNotesCellSelect(r)("Fin_Notes_SubCategory_Code")
                                            tblCats.Rows.Add(catrow)
                                        Next


                                        Dim dv As DataView = tblCats.DefaultView
                                        ' Removes duplicates so each dependent sub category is
                                        ' added once per parent code at this level. The same code
                                        ' can still reappear at several levels.
                                        Dim tblCatScopes As DataTable = dv.ToTable(True, "Fin_Code")

                                        If tblCatScopes.Rows.Count > 0 Then
                                            For index As Int32 = 0 To tblCatScopes.Rows.Count - 1

                                                Dim drow As DataRow
                                                drow = tblFindFormula1.NewRow
                                                drow("Fin_Code") = tblCatScopes.Rows(index)("Fin_Code")
                                                drow("RowIndex") = row_intFormula2
                                                tblFindFormula1.Rows.Add(drow)

                                            Next
                                        End If

                                    Next

                                    ' When no code of the previous level adds anything at the
                                    ' current level, jumping to 13 ends the walk. Level 13 is
                                    ' also the marker used below for codes added outside the chain.
                                    Dim row_intFormula4Selection As DataRow() = tblFindFormula1.Select("RowIndex='" & CStr(row_intFormula2) & "'")
                                    If row_intFormula4Selection.Length > 0 Then
                                        row_intFormula2 += 1
                                    Else
                                        row_intFormula2 = 13
                                    End If

                                Else
                                    row_intFormula2 = 13
                                End If

                            Loop
                        End If

                        If tblTable.Rows.Count > 0 Then
                            ' Formula1 cells are matched on the sub transaction alone, with no
                            ' other-column link. All of them join the set at level 13.
                            Dim rowformula As DataRow() = tblTable.Select("Fin_Notes_SubTranx_Code='" & tblResult.Rows(i)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                           "ExtraType = 'Formula1'")

                            Dim tblCats As DataTable = New DataTable
                            tblCats.Columns.Add("Fin_Code", GetType(String))

                            For z As Int32 = 0 To rowformula.Length - 1
                                Dim drow As DataRow = tblCats.NewRow
                                drow("Fin_Code") = rowformula(z)("Fin_Notes_SubCategory_Code")
                                tblCats.Rows.Add(drow)
                            Next

                            Dim dv As DataView = tblCats.DefaultView
                            Dim tblCatCopes As DataTable = dv.ToTable(True, "Fin_Code")

                            If tblCatCopes.Rows.Count > 0 Then
                                For index As Int32 = 0 To tblCatCopes.Rows.Count - 1

                                    Dim nRow1 As DataRow
                                    nRow1 = tblFindFormula1.NewRow
                                    nRow1("Fin_Code") = tblCatCopes.Rows(index)("Fin_Code")
                                    nRow1("RowIndex") = 13
                                    tblFindFormula1.Rows.Add(nRow1)

                                Next
                            End If

                        End If

                        If dtblExtra.Rows.Count > 0 Then

                            ' Values2 and Values4 entries of dtblExtra for the same sub
                            ' transaction join the set the same way, also at level 13.
                            Dim rowValues As DataRow() = dtblExtra.Select("Fin_Notes_SubTranx_Code='" & .Rows(i)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                          "ExtraType IN ('Values2', 'Values4')")
                            Dim tblcats As DataTable = New DataTable
                            tblcats.Columns.Add("Fin_Code", GetType(String))

                            For v As Int32 = 0 To rowValues.Length - 1
                                Dim nRowValue As DataRow = tblcats.NewRow
                                nRowValue("Fin_Code") = rowValues(v)("Fin_Notes_SubCategory_Code")
                                tblcats.Rows.Add(nRowValue)
                            Next

                            Dim dv As DataView = tblcats.DefaultView
                            Dim tblScopes As DataTable = dv.ToTable(True, "Fin_Code")

                            If tblScopes.Rows.Count > 0 Then
                                For index As Int32 = 0 To tblScopes.Rows.Count - 1

                                    Dim nRowValue As DataRow
                                    nRowValue = tblFindFormula1.NewRow
                                    nRowValue("Fin_Code") = tblScopes.Rows(index)("Fin_Code")
                                    nRowValue("RowIndex") = 13
                                    tblFindFormula1.Rows.Add(nRowValue)

                                Next
                            End If

                        End If

                        Dim dv2 As DataView = tblFindFormula1.DefaultView
                        ' Levels are dropped here. Only the distinct codes matter for the
                        ' comparison below.
                        Dim tblcatScopes2 As DataTable = dv2.ToTable(True, "Fin_Code")

                        If tblTable.Rows.Count > 0 Then

                            If tblcatScopes2.Rows.Count > 0 Then

                                ' These are the cell's own rows in tblTable, whose
                                ' Fin_Other_ColumnCode values name the columns it draws from.
                                Dim rowScope As DataRow() = tblTable.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                          "Fin_Notes_SubTranx_Code = '" & .Rows(i)("Fin_Notes_SubTranx_Code") & "'")
                                If rowScope.Length > 0 Then

                                    For y As Int32 = 0 To rowScope.Length - 1
                                        For z As Int32 = 0 To tblcatScopes2.Rows.Count - 1

                                            ' A source column found in the dependent set means the
                                            ' cell would draw from a column that itself builds on
                                            ' the cell. In the example above, if A's rows name C
                                            ' as a source, C is flagged.
                                            If rowScope(y)("Fin_Other_ColumnCode") = tblcatScopes2.Rows(z)("Fin_Code") Then

                                                Dim Code As String = ""
                                                Dim TranxCode As String = ""
                                                Dim SourceCode As String = ""

                                                ' The sheet holds display codes, so internal codes
                                                ' are mapped through dtblSubCategory and
                                                ' dtblSubTranx. When a lookup finds nothing the code
                                                ' stays empty and can only match sheet cells that
                                                ' trim to empty.
                                                Dim rowSelect As DataRow() = dtblSubCategory.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i)("Fin_Notes_SubCategory_Code") & "'")
                                                If rowSelect.Length > 0 Then
                                                    Code = rowSelect(0)("Code")
                                                End If

                                                Dim rowSelect1 As DataRow() = dtblSubTranx.Select("Fin_Notes_SubTranx_Code = '" & .Rows(i)("Fin_Notes_SubTranx_Code") & "'")
                                                If rowSelect1.Length > 0 Then
                                                    TranxCode = rowSelect1(0)("Code")
                                                End If

                                                Dim rowSelect2 As DataRow() = dtblSubCategory.Select("Fin_Notes_SubCategory_Code = '" & rowScope(y)("Fin_Other_ColumnCode") & "'")
                                                If rowSelect2.Length > 0 Then
                                                    SourceCode = rowSelect2(0)("Code")
                                                End If

                                                ' Only the first table of the dataset is scanned. An
                                                ' empty dataset or table reports nothing.
                                                If lRowTotalExcelDataset.Tables.Count > 0 Then
                                                    If lRowTotalExcelDataset.Tables(0).Rows.Count > 0 Then

                                                        For intRow As Integer = 0 To lRowTotalExcelDataset.Tables(0).Rows.Count - 1

                                                            ' Cells are trimmed before comparing, so spaces
                                                            ' around the codes typed in the sheet do not hide a
                                                            ' match.
                                                            If Trim(lRowTotalExcelDataset.Tables(0).Rows(intRow).Item("SubCatCode")) = Code And _
                                                                        Trim(lRowTotalExcelDataset.Tables(0).Rows(intRow).Item("SubTranxCode")) = TranxCode And _
                                                                        Trim(lRowTotalExcelDataset.Tables(0).Rows(intRow).Item("SourceSubCatCode")) = SourceCode Then

                                                                ' The position passed is intRow + 1, so the first
                                                                ' data row of the table is reported as 1.
                                                                ps_ImportNTFSExcelValidation(tblErrorLog, "E", intRow + 1, sOriWsName, 20, "ntfs sub category (source)")
                                                                gf_ValidatedImportDesignRowTotalExcel = False
                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            End If
                                        Next
                                    Next
                                End If

                            End If
                        End If

                    Next
                End With
            End If

        Catch ex As Exception
            ' Any exception is passed to the shared error handler and the validation counts as
            ' failed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDesignRowTotalExcel = False
        End Try

    End Function
#End Region

End Class
