' Builds the design grid for a notes template from three queries keyed on the code read from the
' template lookup. The subcategory query adds one read-only dropdown column per subcategory across
' a fixed six-row header block (rows 0–5). The sub-transaction query appends one data row per
' sub-transaction below that block. The cell-type query then fills the cell where a subcategory
' column meets a sub-transaction row with a default description, and keeps the parameter ID in the
' cell's Tag. Any exception stops the work part way and makes the function return False.
Imports DralaNorBusiness
Imports DralaNorBusiness.clsData
Imports DrateTix
Imports System.Windows.Forms
Imports DralaNorReport.RPFn
Imports System.Math
Imports RalviRel.Tools
Imports DralaNorControl.DralaNorFn
Imports System.Drawing

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData


#Region "Design Tab"

    ''' <summary>
    ''' The grid is changed in place. Neither ByRef argument is reassigned here, so the caller keeps
    ''' the same objects.
    ''' </summary>
    Private Function gf_InitializeDesignDGV(ByRef dgFormula As FMerge_DataGridViewEntry, _
                                            ByRef cboTemplate As FMerge_LookUp) As Boolean

        Try
            Dim lintRow, lintEmptyRow As Integer
            Dim lstrSQL As String
            Dim lcolDropDown As FMerge_DataGridViewEntry.DropDownColumn
            Dim lstrColName, lstrColHeader As String
            Dim lDBeginEditColumn As FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
            Dim ldtrValue As DataRow
            Dim lintCol, lintFoundRow As Integer
            Dim dsData As New DataSet

            ' The result is set to True up front, so only the Catch block can turn it to False.
            gf_InitializeDesignDGV = True

            'Initialize Table
            Dim dtbData As New DataTable
            ' Local staging table for the third query. Its column names match that SELECT's
            ' aliases, so rows are copied field by field by name.
            With dtbData
                .TableName = "Cell"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
                .Columns.Add("SubCatCode", GetType(String))
                .Columns.Add("SubCat", GetType(String))

                .Columns.Add("Fin_Notes_CategoryType_Code", GetType(String))
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
                .Columns.Add("SubTranxCode", GetType(String))
                .Columns.Add("SubTranx", GetType(String))

                .Columns.Add("Fin_Notes_Section_Code", GetType(String))

                .Columns.Add("Row_Values", GetType(String))
                .Columns.Add("Row_ValuesDesc", GetType(String))
            End With

            ' Runs before any column or row is added here. Later steps index rows 0–5 and the
            ' "Edit", "RangeType", "No", "Fin_Notes_SubTranx_Code", "SubTranxCode" and
            ' "Fin_Notes_Section_Code" columns, so these must exist once this call returns.
            pclsWNTFSTemplateSetup.gf_InitializeForm(dgFormula)

            ' The template code is put into the SQL text with single quotes doubled, so a quote in
            ' the code stays inside the literal. Ordering by Code fixes the left-to-right order of
            ' the columns added below.
            lstrSQL = "SELECT A.Fin_Notes_SubCategory_Code, Code, Description " & _
                      "FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " & _
                      "WHERE Fin_Notes_Code = '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") & "' " & _
                      "ORDER BY Code"
            dsData = clsConnection.gf_ExecuteDataset(lstrSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintRow = 0 To .Rows.Count - 1

                                lstrColHeader = ""
                                ' The default-value step further down finds its target column by
                                ' rebuilding this same "col" + subcategory code name.
                                lstrColName = "col" & .Rows(lintRow)("Fin_Notes_SubCategory_Code")
                                ' A count of exactly six columns means no subcategory column has
                                ' been added yet, so the header text comes from column 1. After
                                ' that it comes from the last column, which is the one added on
                                ' the previous pass. lstrColHeader is cleared just above and is
                                ' what becomes the header.
                                If (dgFormula.Columns.Count - 1 = 5) Then
                                    pclsWNTATemplateSetup.splitLastColumnNameString(dgFormula.Columns(1).HeaderText, lstrColHeader)
                                Else
                                    pclsWNTATemplateSetup.splitLastColumnNameString(dgFormula.Columns(dgFormula.Columns.Count - 1).HeaderText, lstrColHeader)
                                End If


                                'Row Values
                                lcolDropDown = New FMerge_DataGridViewEntry.DropDownColumn
                                lcolDropDown.HeaderText = lstrColHeader
                                lcolDropDown.Name = lstrColName
                                ' This Tag marks the column; cells filled by the default-value
                                ' step below also carry a parameter ID in their own Tag.
                                lcolDropDown.Tag = "ParameterID"
                                ' The index is computed before Add, so with 8 columns the new one
                                ' shows at position 4 (8 − 1 − 3). Because the count grows by one
                                ' each pass, each later column lands one place further right.
                                lcolDropDown.DisplayIndex = dgFormula.Columns.Count - 1 - 3
                                dgFormula.Columns.Add(lcolDropDown)

                                'Format 
                                If dgFormula.Rows.Count > 0 Then
                                    ' Only the header block is formatted. Row 4 shows the
                                    ' subcategory description on silver, the other five rows are
                                    ' beige, and all six are locked. If the grid has rows but
                                    ' fewer than six, the indexing throws and the function returns
                                    ' False.
                                    For lintEmptyRow = 0 To 5
                                        If lintEmptyRow = 4 Then
                                            dgFormula.Rows(lintEmptyRow).Cells(lstrColName).Style.BackColor = Color.Silver
                                            dgFormula.Rows(lintEmptyRow).Cells(lstrColName).Value = clsExtended.IsDBStrNull(.Rows(lintRow)("Description"))
                                            dgFormula.Rows(lintEmptyRow).Cells(lstrColName).Style.ForeColor = Color.Black
                                        Else
                                            dgFormula.Rows(lintEmptyRow).Cells(lstrColName).Style.BackColor = Color.Beige
                                        End If
                                        dgFormula.Rows(lintEmptyRow).Cells(lstrColName).ReadOnly = True
                                    Next
                                End If
                            Next

                            'End Column Data : Row Values
                            For lintRow = 0 To 5
                                ' This runs only when the subcategory query returned rows. The
                                ' "Edit" cell is cast to the disable-button cell type so its
                                ' button can be switched off, and then the whole header row is
                                ' locked.
                                lDBeginEditColumn = dgFormula("Edit", lintRow)
                                lDBeginEditColumn.Enabled = False
                                dgFormula.Rows(lintRow).ReadOnly = True
                            Next
                        End If


                    End With
                End If
            End With

            'Initialize dgFormula with RangeType Column Separately
            'AND Fin_Notes_SubTranx_Code

            lstrSQL = "SELECT A.Fin_Notes_SubTranx_Code, B.Code, B.Description, Fin_Notes_Section_Code, " & _
                      "       ROW_NUMBER() OVER (PARTITION BY Fin_Notes_Section_Code ORDER BY B.Fin_Notes_SubTranx_Code ASC) AS Row " & _
                      "FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                      "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                      "WHERE Fin_Notes_Code = '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") & "' " & _
                      "ORDER BY B.Code"
            ' The rows come back ordered by B.Code, which sets the top-to-bottom order of the data
            ' rows.
            dsData = clsConnection.gf_ExecuteDataset(lstrSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Appends one blank row per result. The loop writes from index 6, so
                            ' results line up with the new rows only when the grid held exactly
                            ' six rows beforehand. For example, 3 results fill rows 6, 7 and 8.
                            dgFormula.Rows.Add(.Rows.Count)
                            For lintRow = 0 To .Rows.Count - 1
                                ' RangeType shows the description and is locked. The key columns
                                ' set just below carry the sub-transaction identity that the
                                ' default-value step matches on.
                                dgFormula.Rows(6 + lintRow).Cells("RangeType").Value = clsExtended.IsDBStrNull(.Rows(lintRow)("Description"))
                                dgFormula.Rows(6 + lintRow).Cells("RangeType").ReadOnly = True
                                dgFormula.Rows(6 + lintRow).Cells("RangeType").Style.ForeColor = Color.Black

                                ' clsExtended.IsDBStrNull is applied to each field before it is
                                ' stored in a cell, as it is for the description above.
                                dgFormula.Rows(6 + lintRow).Cells("Fin_Notes_SubTranx_Code").Value = clsExtended.IsDBStrNull(.Rows(lintRow)("Fin_Notes_SubTranx_Code"))
                                dgFormula.Rows(6 + lintRow).Cells("SubTranxCode").Value = clsExtended.IsDBStrNull(.Rows(lintRow)("Code"))
                                dgFormula.Rows(6 + lintRow).Cells("Fin_Notes_Section_Code").Value = clsExtended.IsDBStrNull(.Rows(lintRow)("Fin_Notes_Section_Code"))
                            Next
                        End If
                    End With
                End If
            End With

            'Format dgFormula 
            With dgFormula
                ' Numbering covers every row, header block included, and is 1-based. For example,
                ' row index 7 shows 8.
                For lintRow = 0 To .Rows.Count - 1
                    .Rows(lintRow).Cells("No").Value = lintRow + 1
                    .Rows(lintRow).Cells("No").Style.BackColor = Color.LightSteelBlue
                    .Rows(lintRow).Cells("No").ReadOnly = True
                    .Rows(lintRow).Cells("No").Style.ForeColor = Color.White
                    .Rows(lintRow).Cells("No").Style.WrapMode = DataGridViewTriState.True

                    ' Only data rows (index 6 and up) get the AliceBlue RangeType background.
                    If lintRow > 5 Then
                        .Rows(lintRow).Cells("RangeType").Style.BackColor = Color.AliceBlue
                    End If
                Next
            End With

            'Define column data : Cell Type : Default Value
            lstrSQL = "SELECT A.Fin_Notes_SubCategory_Code, B.Code AS SubCatCode, B.Description AS SubCat, D.Fin_Notes_CategoryType_Code, " & _
                      "       A.Fin_Notes_SubTranx_Code, E.Code AS SubTranxCode, E.Description AS SubTranx, G.Fin_Notes_Section_Code, Row_Values, " & _
                      "       H.Description AS Row_ValuesDesc " & _
                      "FROM M_NotesV2_Setup_CellType A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " & _
                      "     INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code " & _
                      "     INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code " & _
                      "     INNER JOIN M_Notes_SubTranx E WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = E.Fin_Notes_SubTranx_Code " & _
                      "     INNER JOIN M_Notes_MainTranx F WITH (NOLOCK) ON E.Fin_Notes_MainTranx_Code = F.Fin_Notes_MainTranx_Code " & _
                      "     INNER JOIN M_Notes_Section G WITH (NOLOCK) ON F.Fin_Notes_Section_Code = G.Fin_Notes_Section_Code " & _
                      "     INNER JOIN M_SystemParameter H WITH (NOLOCK) ON A.Row_Values = H.ParameterID  " & _
                      "WHERE Fin_Notes_Code = '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") & "' AND ParameterType = 'Notes_Row_Values2' " & _
                      "ORDER BY B.Code, E.Code"
            ' Unlike the two queries above, this one goes through gf_NewExecuteDataset. The inner
            ' join on M_SystemParameter, limited to ParameterType 'Notes_Row_Values2', keeps only
            ' cell types whose Row_Values has a parameter of that type.
            dsData = clsConnection.gf_NewExecuteDataset(lstrSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintRow = 0 To .Rows.Count - 1
                                ' Each result row is copied into dtbData before any grid cell is
                                ' touched. The matching pass below then reads only from that
                                ' table.
                                ldtrValue = dtbData.NewRow
                                ldtrValue("Fin_Notes_SubCategory_Code") = .Rows(lintRow)("Fin_Notes_SubCategory_Code")
                                ldtrValue("SubCatCode") = .Rows(lintRow)("SubCatCode")
                                ldtrValue("SubCat") = .Rows(lintRow)("SubCat")
                                ldtrValue("Fin_Notes_CategoryType_Code") = .Rows(lintRow)("Fin_Notes_CategoryType_Code")
                                ldtrValue("Fin_Notes_SubTranx_Code") = .Rows(lintRow)("Fin_Notes_SubTranx_Code")
                                ldtrValue("SubTranxCode") = .Rows(lintRow)("SubTranxCode")
                                ldtrValue("SubTranx") = .Rows(lintRow)("SubTranx")
                                ldtrValue("Fin_Notes_Section_Code") = .Rows(lintRow)("Fin_Notes_Section_Code")
                                ldtrValue("Row_Values") = .Rows(lintRow)("Row_Values")
                                ldtrValue("Row_ValuesDesc") = .Rows(lintRow)("Row_ValuesDesc")
                                dtbData.Rows.Add(ldtrValue)
                            Next
                        End If
                    End With
                End If
            End With

            ' Default Value
            With dtbData
                If .Rows.Count > 0 Then
                    For lintRow = 0 To .Rows.Count - 1
                        If dgFormula.Rows.Count > 0 Then
                            ' Both values are reset for each cell type, and 0 means "not found".
                            ' Subcategory columns are appended after the existing ones, and the
                            ' row search starts at 6, so a real match is always above 0.
                            lintCol = 0
                            lintFoundRow = 0
                            For lintEmptyRow = 0 To dgFormula.Columns.Count - 1
                                ' A linear scan that stops at the first column whose name matches
                                ' the one built when the columns were added.
                                If dgFormula.Columns(lintEmptyRow).Name = "col" & .Rows(lintRow)("Fin_Notes_SubCategory_Code") Then
                                    lintCol = lintEmptyRow
                                    Exit For
                                End If
                            Next
                            For lintEmptyRow = 6 To dgFormula.Rows.Count - 1
                                ' The first data row whose key equals the cell type's
                                ' sub-transaction wins, so a duplicate key lower in the grid never
                                ' receives a default.
                                If dgFormula.Rows(lintEmptyRow).Cells("Fin_Notes_SubTranx_Code").Value = .Rows(lintRow)("Fin_Notes_SubTranx_Code") Then
                                    lintFoundRow = lintEmptyRow
                                    Exit For
                                End If
                            Next
                            ' Both must be found. A cell type whose subcategory column or
                            ' sub-transaction row is not on the grid is skipped silently.
                            If lintCol > 0 AndAlso lintFoundRow > 0 Then
                                ' The cell shows the description, its Tag holds the Row_Values
                                ' parameter ID, and RoyalBlue text marks it as a default.
                                dgFormula.Rows(lintFoundRow).Cells(lintCol).Value = .Rows(lintRow)("Row_ValuesDesc")
                                dgFormula.Rows(lintFoundRow).Cells(lintCol).Tag = .Rows(lintRow)("Row_Values")
                                dgFormula.Rows(lintFoundRow).Cells(lintCol).Style.ForeColor = Color.RoyalBlue
                            End If

                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            ' The exception is discarded, so the caller sees only False. Columns, rows and
            ' formatting added before the failure stay in the grid.
            gf_InitializeDesignDGV = False
        End Try

    End Function

#End Region
End Class
