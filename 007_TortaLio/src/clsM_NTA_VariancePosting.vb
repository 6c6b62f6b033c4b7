' Maintains variance posting linkages. Each linkage is a header record with a code, a description
' and one NTFS template (Fin_Note), plus detail rows that pair a source cell with a target cell of
' that template, an optional nature and a numeric range. gf_IntializeForm loads the summary grid,
' binds the template lookup and builds the detail grid. gf_DatagridLookupColumnTB prepares the
' editor for a clicked detail column, and gf_GetChartOfAccDesc completes a row once a cell is
' chosen. gf_Validate checks everything before a save or delete, and gf_RetrieveRecord reloads a
' record. All of these share fixed detail-grid column positions 0 to 10, where each cell keeps its
' key in Tag ("ColumnCode|RowCode" for cell columns) and its displayed text in Value;
' gf_SaveRecord writes header and details inside one transaction.
Imports FMergeBusiness
Imports FMergeBusiness.clsError

''' <summary>
''' Extends the shared clsData base; the parameterless overrides the base requires are left empty,
''' and the overloads below take the controls they work on as arguments.
''' </summary>
Public Class clsM_NTA_VariancePosting
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' One error handler instance used by every catch block here, except the empty catches in
    ''' gf_GetChartOfAccDesc and in the duplicate loop of gf_Validate, which drop their errors
    ''' instead.
    ''' </summary>
    Private gclsError As New FMergeBusiness.clsError

    ''' <summary>
    ''' Required by the base class but empty; with no value assigned it returns False, and deleting
    ''' goes through the four-argument overload instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    ''' <summary>
    ''' Empty, returning False; the form is set up by the two overloads that take grid controls.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    ''' <summary>
    ''' Returns Nothing; records are loaded by the overload that fills the given controls directly.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing
    End Function

    ''' <summary>
    ''' Empty, returning False; saving uses the overload that takes the form's controls.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean


    End Function

    ''' <summary>
    ''' Empty, returning False; the real checks live in the overloads further down.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean


    End Function

#Region "Initialize Form"
    ''' <summary>
    ''' Fills the summary grid with the current group's variance records joined to their templates,
    ''' and points the template lookup at that group's templates. Because the join is inner, a
    ''' record whose Fin_Note has no row in M_Notes_Setup_Main is not listed. gf_RetrieveRecord
    ''' calls this again, so the summary is refreshed each time a record is loaded.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsTmp As DataSet
            Dim sSQLCmd As String

            ' The column names selected here are the names the grid columns are looked up by
            ' below; renaming one in the SELECT makes those lines throw, and the catch hands the
            ' error to gf_ErrorHandler.
            sSQLCmd = "SELECT Fin_NTAVarianceCode, NTAVarianceCode, NTAVarianceDesc, A.Fin_Note, Notes_Main_Code, Notes_Main_Description " & _
                        "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                        "M_Notes_Setup_Main B WITH (NOLOCK) ON A.Fin_Note = B.Fin_Note " & _
                        "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                        "ORDER BY NTAVarianceCode"

            ' The whole first table is bound as the grid's DataSource, so the grid shows exactly
            ' these rows, sorted by NTAVarianceCode.
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dgvSummary.dgvData
                .DataSource = dsTmp.Tables(0)
                .Refresh()
                ' The two surrogate keys stay in the bound table but are hidden from view; the
                ' four remaining columns get readable headers.
                .Columns("Fin_NTAVarianceCode").Visible = False
                .Columns("Fin_Note").Visible = False
                .Columns("NTAVarianceCode").HeaderText = "Variance Posting Code"
                .Columns("NTAVarianceDesc").HeaderText = "Variance Posting Description"
                .Columns("Notes_Main_Code").HeaderText = "NTFS Template Code"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
            End With

            'Lookup 
            With cboNTFSTemplate
                ' The lookup gets its own connection string and query parts rather than a table;
                ' the WHERE part limits templates to the current group, just as the summary query
                ' does.
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Note, Notes_Main_Code, Notes_Main_Description " & _
                             "FROM M_Notes_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                ' Notes_Main_Description is the column shown as the lookup's text, while Fin_Note
                ' stays in the query so validation, saving and retrieval can read or select the
                ' template by key through Text("Fin_Note") and ReturnID.
                .ReturnValue = "Notes_Main_Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid's eleven columns from nothing. Other methods use these positions by
    ''' number: 2 and 3 are the source cell and its description, 6 and 7 the target cell and
    ''' description, 8 the nature, 9 and 10 the range, while hidden 0, 1, 4 and 5 hold the column
    ''' and row codes that gf_GetChartOfAccDesc writes and gf_SaveRecord sends. Changing the insert
    ''' order means changing those indexes too.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvDetail
                ' Rows are cleared before columns, which also discards the detail rows of a
                ' previously shown record when gf_RetrieveRecord reloads.
                .Rows.Clear()
                .Columns.Clear()
                'SourceColumn_Code, SourceRow_Code, SourceFin_Code, SourceCell, SourceCellDescription, 
                '                TargetColumn_Code, TargetRow_Code, TargetFin_Code, TargetCell, TargetCellDescription, 
                '                SetupNature, RangeFrom, RangeTo
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                ' Name is what the other methods index cells by, e.g. Cells("SourceColumn_Code");
                ' the header text matters only for visible columns.
                .Columns(0).HeaderText = "SourceColumn_Code"
                .Columns(0).Name = "SourceColumn_Code"
                .Columns(0).Tag = "SourceColumn_Code"
                ' Hidden code columns are not edited directly; gf_GetChartOfAccDesc or
                ' gf_RetrieveRecord fill their Tag and Value, and validation and saving read the
                ' Tag.
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "SourceRow_Code"
                .Columns(1).Name = "SourceRow_Code"
                .Columns(1).Tag = "SourceRow_Code"
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(2).HeaderText = "Source Cell"
                .Columns(2).Name = "SourceCell"
                ' For lookup columns the Tag is the key column name, Fin_Code, that
                ' gf_DatagridLookupColumnTB passes to AddLookupData; it matches the Fin_Code alias
                ' in the lookup queries.
                .Columns(2).Tag = "Fin_Code"
                ' Width is the header length times a per-column factor: "Source Cell" has 11
                ' characters, so 11 × 54 gives 594, and the description column below gets 23 × 27
                ' = 621.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 54

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(3).HeaderText = "Source Cell Description"
                .Columns(3).Name = "SourceCellDescription"
                .Columns(3).Tag = "Fin_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 27

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "TargetColumn_Code"
                .Columns(4).Name = "TargetColumn_Code"
                .Columns(4).Tag = "TargetColumn_Code"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "TargetRow_Code"
                .Columns(5).Name = "TargetRow_Code"
                .Columns(5).Tag = "TargetRow_Code"
                .Columns(5).Visible = False

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(6).HeaderText = "Target Cell"
                .Columns(6).Name = "TargetCell"
                .Columns(6).Tag = "Fin_Code"
                ' "Target Cell" is also 11 characters, so 11 × 21 gives 231, and the target
                ' description below gets 23 × 13 = 299.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 21

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(7).HeaderText = "Target Cell Description"
                .Columns(7).Name = "TargetCellDescription"
                .Columns(7).Tag = "Fin_Code"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 13

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(8).HeaderText = "Nature"
                .Columns(8).Name = "Nature"
                ' "Nature" is the key column named in the M_SystemParameter lookup (ParameterID AS
                ' Nature); gf_Validate and gf_SaveRecord read this cell's Tag, not its Value.
                .Columns(8).Tag = "Nature"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 20

                ' The two range columns are number boxes with no Tag, and validation and saving
                ' read their Value through IsDBNumberNull. Their widths come out equal: 10 × 8 and
                ' 8 × 10 both give 80.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(9).HeaderText = "From Range"
                .Columns(9).Name = "FromRange"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 8

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(10).HeaderText = "To Range"
                .Columns(10).Name = "ToRange"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 10
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Prepares the editor for the clicked detail column. Lookup columns get a query limited to the
    ''' current group and the given template, and every other index gets a number box. The source
    ''' and target queries differ only in the last join: a source cell must have a row in
    ''' M_Notes_Setup_Detail_Formula, and a target cell must have a row in
    ''' M_Notes_Setup_Detail_Values, so each side offers only cells of that kind.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnTB(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef sFinNote As String)
        Try

            Dim sSQLCmd As String
            Dim sReturnTable As String = ""
            Dim sReturnColumn As String
            ' Indexes follow the layout built by gf_IntializeForm(dgvDetail); hidden columns 0, 1,
            ' 4 and 5 and range columns 9 and 10 all reach Case Else.
            Select Case iClickColumn
                Case 2, 3
                    ' Fin_Code joins the column and row codes with a pipe. Column "A" and row "12"
                    ' give the key "A|12", the cell "A12" and the description "column text | row
                    ' text"; gf_GetChartOfAccDesc later splits the key on that pipe. The ORDER BY
                    ' casts Row_Code to NUMERIC so row 9 sorts before row 10.
                    sSQLCmd = "SELECT CAST(B.Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                "      Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                "FROM M_Notes_Setup_Main A WITH (NOLOCK) " & _
                                "INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = B.Fin_Note " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Rows C WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = C.Fin_Note And B.Fin_Note = C.Fin_Note And B.Fin_Note_Column = C.Fin_Note_Column " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Formula D WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = D.Fin_Note AND B.Fin_Note = D.Fin_Note AND B.Fin_Note_Column = D.Fin_Note_Column AND " & _
                                "     C.Fin_Note = D.Fin_Note And C.Fin_Note_Column = D.Fin_Note_Column And C.Fin_Note_Rows = D.Fin_Note_Rows " & _
                                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Note = '" & Replace(sFinNote, "'", "''") & "' " & _
                                "ORDER BY Column_Code, CAST(Row_Code AS NUMERIC(22,0))"

                    ' Both source columns are keyed by the same Fin_Code; only the returned
                    ' display column differs, so either column identifies the same template cell.
                    If iClickColumn = 2 Then
                        sReturnColumn = "Cell"
                    Else
                        sReturnColumn = "CellDescription"
                    End If

                    ' The key column name comes from the clicked column's Tag, set in
                    ' gf_IntializeForm; sReturnTable is still empty here, so no extra WHERE text
                    ' is passed in that slot.
                    dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), FMergeBusiness.clsConnection.strConnection, sSQLCmd _
                                            , sReturnTable, sReturnColumn _
                                            , "", "TortaLio", "W_NTA_TemplateSetup", True)
                Case 6, 7
                    ' Same shape as the source query, but joined to M_Notes_Setup_Detail_Values,
                    ' so the target list can hold different cells from the source list for the
                    ' same template.
                    sSQLCmd = "SELECT CAST(B.Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                "FROM M_Notes_Setup_Main A WITH (NOLOCK) " & _
                                "INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = B.Fin_Note " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Rows C WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = C.Fin_Note And B.Fin_Note = C.Fin_Note And B.Fin_Note_Column = C.Fin_Note_Column " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Values D WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = D.Fin_Note AND B.Fin_Note = D.Fin_Note AND B.Fin_Note_Column = D.Fin_Note_Column AND " & _
                                "     C.Fin_Note = D.Fin_Note And C.Fin_Note_Column = D.Fin_Note_Column And C.Fin_Note_Rows = D.Fin_Note_Rows " & _
                                "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Note = '" & Replace(sFinNote, "'", "''") & "' " & _
                                "ORDER BY Column_Code, CAST(Row_Code AS NUMERIC(22,0))"

                    If iClickColumn = 6 Then
                        sReturnColumn = "Cell"
                    Else
                        sReturnColumn = "CellDescription"
                    End If

                    ' Apart from the display column, only the trailing identifiers passed to
                    ' AddLookupData differ from the source case.
                    dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), FMergeBusiness.clsConnection.strConnection, sSQLCmd _
                                            , sReturnTable, sReturnColumn _
                                            , "", "ObreRix", "M_COA_LevelFour", True)
                ' Nature values come from system parameters of type Report_Custom_Nature; in this
                ' case the WHERE clause travels in sReturnTable, and Description is the column the
                ' cell shows.
                Case 8
                    sSQLCmd = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                    sReturnTable = "WHERE ParameterType = 'Report_Custom_Nature'"
                    sReturnColumn = "Description"

                    dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), FMergeBusiness.clsConnection.strConnection, sSQLCmd _
                                             , sReturnTable, sReturnColumn, "", "", "", True)
                Case Else
                    ' Any other column, including the two range columns, gets a number box editor.
                    dgvDetails.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Completes a detail row after a cell lookup changes, using the Fin_Code key left in the
    ''' selected cell's Tag. It splits the key, e.g. "A|12" into "A" and "12", and re-reads that
    ''' template cell. It writes the codes into the hidden columns (0 and 1 for source, 4 and 5 for
    ''' target) as both Value and Tag, then fills the partner visible column so cell and description
    ''' name the same template cell. Errors here are caught and dropped without a message.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef sFinNote As String)
        Try
            Dim dsCode As New DataSet
            Dim sSQLCmd As String
            Dim arrStr As String()

            With dgvDetails
                ' A cleared cell loses its Tag too, so gf_Validate and gf_SaveRecord, which read
                ' Tags, no longer see the old choice; the hidden code cells and the partner column
                ' keep what they had.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If
                ' The comparison with "" is true for any non-empty Tag, so a row is completed only
                ' once a key has been stored in the cell.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    Dim sFinCode As String
                    ' iCol picks the source or target branch, but the key itself is read from the
                    ' currently selected cell.
                    Select Case iCol
                        Case 2, 3
                            sFinCode = CStr(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag)
                            ' arrStr(0) is the column code and arrStr(1) the row code; a Tag
                            ' without a pipe makes arrStr(1) throw before any cell is written, so
                            ' the row is left unchanged.
                            arrStr = Split(Trim(sFinCode), "|")
                            ' The query filters by group, template, column code and row code, and
                            ' only Rows(0) is read; an empty result throws before any cell is
                            ' written.
                            sSQLCmd = "SELECT Column_Code, Row_Code, CAST(B.Column_Code AS NVARCHAR(20)) + '|' + " & _
                                  "       CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                  "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                        "FROM M_Notes_Setup_Main A WITH (NOLOCK) " & _
                                        "INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = B.Fin_Note " & _
                                        "     INNER JOIN M_Notes_Setup_Detail_Rows C WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = C.Fin_Note And B.Fin_Note = C.Fin_Note And B.Fin_Note_Column = C.Fin_Note_Column " & _
                                        "     INNER JOIN M_Notes_Setup_Detail_Formula D WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = D.Fin_Note AND B.Fin_Note = D.Fin_Note AND B.Fin_Note_Column = D.Fin_Note_Column AND " & _
                                        "     C.Fin_Note = D.Fin_Note And C.Fin_Note_Column = D.Fin_Note_Column And C.Fin_Note_Rows = D.Fin_Note_Rows " & _
                                        "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Note = '" & Replace(sFinNote, "'", "''") & "' AND " & _
                                        "      Column_Code = '" & Replace(arrStr(0), "'", "''") & "' AND Row_Code = '" & Replace(arrStr(1), "'", "''") & "'"
                            dsCode = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
                            ' Hidden columns 0 and 1 get the codes in both Tag and Value;
                            ' gf_Validate and gf_SaveRecord read these Tags as SourceColumn_Code
                            ' and SourceRow_Code.
                            .Item(0, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Column_Code")
                            .Item(0, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Column_Code")
                            .Item(1, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Row_Code")
                            .Item(1, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Row_Code")

                            ' The partner of the chosen column is filled. Picking the cell in
                            ' column 2 writes its description into column 3, and picking the
                            ' description in column 3 writes the cell into column 2, each with the
                            ' same Fin_Code Tag.
                            Select Case iCol
                                Case 2
                                    .Item(3, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(3, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("CellDescription")
                                Case 3
                                    .Item(2, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(2, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Cell")
                            End Select
                        ' The target branch mirrors the source one, using the Values join that the
                        ' target lookup uses and writing into hidden columns 4 and 5.
                        Case 6, 7
                            sFinCode = CStr(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag)
                            arrStr = Split(Trim(sFinCode), "|")
                            sSQLCmd = "SELECT Column_Code, Row_Code, CAST(B.Column_Code AS NVARCHAR(20)) + '|' + " & _
                                  "       CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                  "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                        "FROM M_Notes_Setup_Main A WITH (NOLOCK) " & _
                                        "INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = B.Fin_Note " & _
                                        "     INNER JOIN M_Notes_Setup_Detail_Rows C WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = C.Fin_Note And B.Fin_Note = C.Fin_Note And B.Fin_Note_Column = C.Fin_Note_Column " & _
                                        "     INNER JOIN M_Notes_Setup_Detail_Values D WITH (NOLOCK) ON " & _
                                        "     A.Fin_Note = D.Fin_Note AND B.Fin_Note = D.Fin_Note AND B.Fin_Note_Column = D.Fin_Note_Column AND " & _
                                        "     C.Fin_Note = D.Fin_Note And C.Fin_Note_Column = D.Fin_Note_Column And C.Fin_Note_Rows = D.Fin_Note_Rows " & _
                                        "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Note = '" & Replace(sFinNote, "'", "''") & "' AND " & _
                                        "      Column_Code = '" & Replace(arrStr(0), "'", "''") & "' AND Row_Code = '" & Replace(arrStr(1), "'", "''") & "'"
                            dsCode = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
                            .Item(4, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Column_Code")
                            .Item(4, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Column_Code")
                            .Item(5, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Row_Code")
                            .Item(5, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Row_Code")

                            ' Column 6 fills description column 7, and column 7 fills cell column
                            ' 6, so both target Tags hold the same key.
                            Select Case iCol
                                Case 6
                                    .Item(7, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(7, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("CellDescription")
                                Case 7
                                    .Item(6, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(6, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0).Item("Cell")
                            End Select
                    End Select
                End If


            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Validate"
    ''' <summary>
    ''' Checks the whole form before a save and returns at the first failing step, so only one
    ''' header error shows at a time. Required header fields come first, then uniqueness of code,
    ''' description and template against other records of the group, then the detail grid. Detail
    ''' problems set ErrorText on the cells involved and are counted, so every bad row in a pass is
    ''' marked before False is returned.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox _
                                , ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp _
                                , ByRef sFinCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim blnValidate As Boolean = True
            ' Each private overload called below clears the provider again, which loses nothing
            ' because every failing step returns at once.
            ErrorProvider.Clear()

            ' Blank or whitespace-only text fails; the message texts come from resourcesError by
            ' key.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            If cboNTFSTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSTemplate, resourcesError.GetString("InvNTFSTemplate"))
                Return False
            End If

            ' sFinCode is the key of the record being edited, or empty for a new one, so a record
            ' never clashes with itself. The last argument picks the column: 0 checks
            ' NTAVarianceCode and 1 checks NTAVarianceDesc.
            If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then
                Return False
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                Return False
            End If

            ' A template may back only one variance record in the group; this rejects a template
            ' that another record already uses.
            If Not gf_Validate(ErrorProvider, cboNTFSTemplate, sFinCode) Then
                Return False
            End If

            ' The last grid row is treated as the empty entry row, so the loops below stop at
            ' Rows.Count - 2, and a count of 0 or 1 means no linkage was entered.
            With dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows.Count <= 1 Then
                        ErrorProvider.SetError(dgvDetails, resourcesError.GetString("NoNTFSVariancePostLinkage"))
                        Return False
                    Else
                        Dim i As Integer, iCntError As Integer = 0
                        ' A row is checked only if any of its lookup Tags or either range is set,
                        ' so wholly blank rows are skipped. Once a row is started, it needs all
                        ' four codes, both cell Tags, both description Tags and a non-zero range.
                        For i = 0 To .Rows.Count - 2
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("SourceCell").Tag) <> "" Or clsExtended.IsDBStrNull(.Rows(i).Cells("SourceCellDescription").Tag) <> "" _
                                    Or clsExtended.IsDBStrNull(.Rows(i).Cells("TargetCell").Tag) <> "" Or clsExtended.IsDBStrNull(.Rows(i).Cells("TargetCellDescription").Tag) <> "" _
                                    Or clsExtended.IsDBStrNull(.Rows(i).Cells("Nature").Tag) <> "" Or clsExtended.IsDBNumberNull(.Rows(i).Cells("FromRange").Value) <> 0 _
                                    Or clsExtended.IsDBNumberNull(.Rows(i).Cells("ToRange").Value) <> 0 Then
                                ' Missing hidden codes are reported on the visible SourceCell;
                                ' each missing item adds to the count, so one row can add several.
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("SourceColumn_Code").Tag) = "" Then
                                    .Rows(i).Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("SourceRow_Code").Tag) = "" Then
                                    .Rows(i).Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("SourceCell").Tag) = "" Then
                                    .Rows(i).Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("SourceCellDescription").Tag) = "" Then
                                    .Rows(i).Cells("SourceCellDescription").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("TargetColumn_Code").Tag) = "" Then
                                    .Rows(i).Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("TargetRow_Code").Tag) = "" Then
                                    .Rows(i).Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("TargetCell").Tag) = "" Then
                                    .Rows(i).Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                    iCntError = iCntError + 1
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("TargetCellDescription").Tag) = "" Then
                                    .Rows(i).Cells("TargetCellDescription").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                                    iCntError = iCntError + 1
                                End If
                                ' The range fails only when both ends are zero: From 0 with To 5
                                ' passes, From 0 with To 0 fails.
                                If clsExtended.IsDBNumberNull(.Rows(i).Cells("FromRange").Value) = 0 And clsExtended.IsDBNumberNull(.Rows(i).Cells("ToRange").Value) = 0 Then
                                    .Rows(i).Cells("FromRange").ErrorText = resourcesError.GetString("NoNTFSVariancePostRange")
                                    .Rows(i).Cells("ToRange").ErrorText = resourcesError.GetString("NoNTFSVariancePostRange")
                                    iCntError = iCntError + 1
                                End If
                            End If
                        Next
                        ' Returning here means the duplicate check runs only when every started
                        ' row is complete.
                        If iCntError > 0 Then
                            Return False
                        End If

                        ' Pairs are compared on the SourceCell and TargetCell Tags. When rows 0
                        ' and 2 both link "A|1" to "B|3", only row 0, the earlier of the pair,
                        ' gets the duplicate message. Rows skipped above as blank also take part
                        ' here, and two of them match each other because both of their Tags are
                        ' empty.
                        iCntError = 0
                        Dim iCtr1 As Integer
                        Dim iCtr2 As Integer
                        For iCtr1 = 0 To .Rows.Count - 2
                            ' An exception while comparing is dropped by the empty catch and ends
                            ' the inner loop for that row.
                            Try
                                ' The inner loop walks backward from the last real row down to the
                                ' row after iCtr1, so each pair is compared once.
                                For iCtr2 = .Rows.Count - 2 To iCtr1 + 1 Step -1
                                    If (clsExtended.IsDBStrNull(.Rows(iCtr1).Cells("SourceCell").Tag) = clsExtended.IsDBStrNull(.Rows(iCtr2).Cells("SourceCell").Tag) And _
                                        clsExtended.IsDBStrNull(.Rows(iCtr1).Cells("TargetCell").Tag) = clsExtended.IsDBStrNull(.Rows(iCtr2).Cells("TargetCell").Tag)) Then
                                        .Rows(iCtr1).Cells("SourceCell").ErrorText = resourcesError.GetString("DuplicateVariancePostCell")
                                        .Rows(iCtr1).Cells("TargetCell").ErrorText = resourcesError.GetString("DuplicateVariancePostCell")
                                        iCntError = iCntError + 1
                                    End If
                                Next
                            Catch : End Try
                        Next
                        If iCntError > 0 Then Return False
                    End If
                Else
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("NoNTFSVariancePostLinkage"))
                    Return False
                End If

            End With

            ' blnValidate is never changed, so reaching this line means every check passed.
            Return blnValidate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another record in the group with the same code (iType 0) or the same description
    ''' (any other iType), and reports a clash on txtObjext. It returns True when no row is found.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox _
                                , ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Try
            Dim dsTmp As DataSet
            Dim sSQLCmd As String
            Dim strCode As String

            ' The default result; only a found row or an exception turns it into False.
            gf_Validate = True
            ErrorProvider.Clear()

            ' Quotes are doubled so a value such as Cost's stays one string literal inside the
            ' query.
            strCode = txtObjext.Text
            strCode = strCode.Replace("'", "''")

            ' The query is a fixed prefix plus a condition chosen by iType, optionally narrowed by
            ' the edited record's key.
            sSQLCmd = "SELECT * FROM M_Notes_VariancePost_Main WITH (NOLOCK)" & _
                        " WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' AND "
            If iType = 0 Then
                sSQLCmd = sSQLCmd & "NTAVarianceCode = '" & strCode & "'"
            Else
                sSQLCmd = sSQLCmd & "NTAVarianceDesc = '" & strCode & "'"
            End If
            ' When editing, the edited record is excluded: for key 15 with an unchanged code "V1",
            ' only other records using "V1" count as a clash.
            If sFinCode <> "" Then
                sSQLCmd = sSQLCmd & " AND Fin_NTAVarianceCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row means the value is taken; the message differs for code
                        ' and for description.
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            Return False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies the same pattern to the template: if any other record of the group already uses the
    ''' selected Fin_Note, the check fails. The key is read from the lookup through
    ''' Text("Fin_Note"), not from its displayed description.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Try
            Dim dsTmp As DataSet
            Dim sSQLCmd As String

            gf_Validate = True
            ErrorProvider.Clear()

            sSQLCmd = "SELECT * FROM M_Notes_VariancePost_Main WITH (NOLOCK)" & _
                        " WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' AND " & _
                        "Fin_Note = '" & Replace(cboNTFSTemplate.Text("Fin_Note"), "'", "''") & "'"
            ' Excluding the edited record lets it keep its own template when it is saved again.
            If sFinCode <> "" Then
                sSQLCmd = sSQLCmd & " AND Fin_NTAVarianceCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboNTFSTemplate, resourcesError.GetString("InvalidNTFSTemplateUsed"))
                            Return False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Guards deletion. A record that already has rows in Trx_Notes_VariancePost_Detail cannot be
    ''' deleted, and the reason is shown in a message before False is returned. An empty key returns
    ''' True at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            gf_Validate = True
            Dim dsTmp As DataSet
            Dim sSQLCmd As String

            If sFinCode = "" Then
                Exit Function
            End If

            dsTmp = New DataSet
            ' Only existence matters here; a single referencing transaction row is enough to block
            ' deletion.
            sSQLCmd = "SELECT * FROM Trx_Notes_VariancePost_Detail WITH (NOLOCK)" & _
                        " WHERE Fin_NTAVarianceCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sMsg As String
                            sMsg = "System detected that there are transaction records exists for this selected NTFS Variance Posting Linkage. " & vbNewLine & _
                                    "You are not allowed to delete this selected NTFS Variance Posting Linkage."
                            gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            gf_Validate = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Save / Edit"
    ''' <summary>
    ''' Saves header and details as one unit. The transaction opens before anything is written, and
    ''' every later path either commits or rolls back. A new record (empty sFinCode) calls the
    ''' insert procedure and takes its new key from an output parameter. An existing record first
    ''' calls gf_DeleteRecord on its key inside the same transaction and then calls the update
    ''' procedure. The detail rows are then written, and any failure rolls all of it back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String _
                                  , ByRef txtCode As DrateTix.FMerge_TextBox _
                                  , ByRef txtDescription As DrateTix.FMerge_TextBox _
                                  , ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp _
                                  , ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sFnCode As String
            Dim sCmdType As String

            ' The code is sent as NVarChar(20) and the description as NVarChar(100); group,
            ' template and login go as Int.
            Dim sqlprmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlprmNTAVarianceCode As New SqlClient.SqlParameter("@NTAVarianceCode", SqlDbType.NVarChar, 20)
            Dim sqlprmNTAVarianceDesc As New SqlClient.SqlParameter("@NTAVarianceDesc", SqlDbType.NVarChar, 100)
            Dim sqlprmFin_Note As New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            Dim sqlprmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            ' For an insert, this parameter is output only and carries back the new
            ' Fin_NTAVarianceCode; for an update it is replaced by an input parameter with a
            ' different name.
            Dim sqlprmFin_NTAVarianceCode As New SqlClient.SqlParameter("@Fin_NTAVarianceCodeReturn", SqlDbType.Int)

            ' The transaction begins before the branch, so the delete step of an update runs
            ' inside the same transaction as the header and detail writes.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            gf_SaveRecord = True
            If sFinCode = "" Then
                sCmdType = "Finproc_M_Notes_VariancePost_MainInsert"
                ' Output direction lets the insert procedure return the new key; the value set
                ' here is only the starting value, which ends at 0.
                sqlprmFin_NTAVarianceCode.Direction = ParameterDirection.Output
                sqlprmFin_NTAVarianceCode.Value = ""
                sqlprmFin_NTAVarianceCode.Value = 0
            Else
                sCmdType = "Finproc_M_Notes_VariancePost_MainUpdate"
                ' The update procedure takes the existing key as @Fin_NTAVarianceCode; sFinCode is
                ' a string, converted when the Int parameter is sent.
                sqlprmFin_NTAVarianceCode = New SqlClient.SqlParameter("@Fin_NTAVarianceCode", SqlDbType.Int)
                sqlprmFin_NTAVarianceCode.Value = sFinCode

                ' bDelete False tells gf_DeleteRecord not to open or commit a transaction of its
                ' own, and Fin_Note 0 with bAll False are the values it passes to the delete
                ' procedure. If that call fails, the outer transaction is rolled back here.
                If gf_DeleteRecord(sFinCode, 0, False, False) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Code and description are trimmed, so surrounding spaces never reach the database;
            ' the template key comes from the lookup's Fin_Note column.
            sqlprmGroupCode.Value = FMergeBusiness.clsData.GroupId
            sqlprmNTAVarianceCode.Value = Trim(txtCode.Text)
            sqlprmNTAVarianceDesc.Value = Trim(txtDescription.Text)
            sqlprmFin_Note.Value = cboNTFSTemplate.Text("Fin_Note")
            sqlprmLoginId.Value = FMergeBusiness.clsData.intLoginId

            'Execute insert command and return reference no.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True _
            , CommandType.StoredProcedure, sCmdType _
            , sqlprmGroupCode _
            , sqlprmNTAVarianceCode _
            , sqlprmNTAVarianceDesc _
            , sqlprmFin_Note _
            , sqlprmLoginId _
            , sqlprmFin_NTAVarianceCode)

            ' The new key is read from the output parameter only after the procedure has run; for
            ' example, an output of 42 becomes "42". An update keeps the key it was given.
            If sFinCode = "" Then
                sFnCode = CStr(sqlprmFin_NTAVarianceCode.Value)
            Else
                sFnCode = sFinCode
            End If

            'Insert Schedule Detail
            If gf_SaveRecord(sFnCode, dgvDetail) = False Then
                ' A failed detail write also undoes the header write and the earlier delete,
                ' because they all share the transaction.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The commit happens only after the header and all detail rows have been written.
            FMergeBusiness.clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any exception from the steps above, including one from the commit, ends here with a
            ' rollback and a False result.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid row that has both a source and a target cell key, all
    ''' under the given Fin_NTAVarianceCode. It scans every row, including the last, and the key
    ''' test is what skips the blank entry row. An exception returns False, and the caller then
    ''' rolls back.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                   ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = True

            Dim sCmdType As String

            sCmdType = "Finproc_M_Notes_VariancePost_DetailInsert"

            'Setup Detail
            Dim sqlprmFin_NTAVarianceCode As New SqlClient.SqlParameter("@Fin_NTAVarianceCode", SqlDbType.Int)
            ' The same parameter objects are reused for every row; each pass sets every value
            ' before the procedure call, so no value from one row is sent with the next.
            Dim sqlprmSourceCellColumnCode As New SqlClient.SqlParameter("@SourceCellColumnCode", SqlDbType.NVarChar, 20)
            Dim sqlprmSourceCellRowCode As New SqlClient.SqlParameter("@SourceCellRowCode", SqlDbType.NVarChar, 20)
            Dim sqlprmTargetCellColumnCode As New SqlClient.SqlParameter("@TargetCellColumnCode", SqlDbType.NVarChar, 20)
            Dim sqlprmTargetCellRowCode As New SqlClient.SqlParameter("@TargetCellRowCode", SqlDbType.NVarChar, 20)
            Dim sqlprmSetupNature As New SqlClient.SqlParameter("@SetupNature", SqlDbType.NVarChar, 20)
            Dim sqlprmRangeFrom As New SqlClient.SqlParameter("@RangeFrom", SqlDbType.Decimal)
            Dim sqlprmRangeTo As New SqlClient.SqlParameter("@RangeTo", SqlDbType.Decimal)

            sqlprmFin_NTAVarianceCode.Value = sFinCode

            With dgvDetails
                Dim A As Integer
                For A = 0 To .Rows.Count - 1
                    ' Both cell Tags must be non-empty; a row with only one side chosen is not
                    ' stored.
                    If clsExtended.IsDBStrNull(.Rows(A).Cells("SourceCell").Tag) > "" And clsExtended.IsDBStrNull(.Rows(A).Cells("TargetCell").Tag) > "" Then
                        ' The hidden column Tags, filled by gf_GetChartOfAccDesc or
                        ' gf_RetrieveRecord, are what get stored, not the displayed cell text.
                        sqlprmSourceCellColumnCode.Value = clsExtended.IsDBStrNull(.Rows(A).Cells("SourceColumn_Code").Tag)
                        sqlprmSourceCellRowCode.Value = clsExtended.IsDBStrNull(.Rows(A).Cells("SourceRow_Code").Tag)
                        sqlprmTargetCellColumnCode.Value = clsExtended.IsDBStrNull(.Rows(A).Cells("TargetColumn_Code").Tag)
                        sqlprmTargetCellRowCode.Value = clsExtended.IsDBStrNull(.Rows(A).Cells("TargetRow_Code").Tag)
                        ' A missing nature is stored as "-" rather than left empty.
                        If clsExtended.IsDBStrNull(.Rows(A).Cells("Nature").Tag) = "" Then
                            sqlprmSetupNature.Value = "-"
                        Else
                            sqlprmSetupNature.Value = .Rows(A).Cells("Nature").Tag
                        End If
                        ' Ranges are read from the cell Values through IsDBNumberNull, the same
                        ' way gf_Validate reads them for its zero test.
                        sqlprmRangeFrom.Value = clsExtended.IsDBNumberNull(.Rows(A).Cells("FromRange").Value)
                        sqlprmRangeTo.Value = clsExtended.IsDBNumberNull(.Rows(A).Cells("ToRange").Value)

                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True _
                        , CommandType.StoredProcedure, sCmdType _
                        , sqlprmFin_NTAVarianceCode _
                        , sqlprmSourceCellColumnCode _
                        , sqlprmSourceCellRowCode _
                        , sqlprmTargetCellColumnCode _
                        , sqlprmTargetCellRowCode _
                        , sqlprmSetupNature _
                        , sqlprmRangeFrom _
                        , sqlprmRangeTo)
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Calls the header delete procedure for one record. When bDelete is True, the delete stands
    ''' alone and opens, commits or rolls back its own transaction. When it is False, the caller
    ''' (gf_SaveRecord) already owns the transaction and rolls back when this returns False. An
    ''' empty key returns False without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String _
                                    , ByRef bAll As Boolean, ByRef bDelete As Boolean) As Boolean
        Try

            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_BeginTrans()
            End If


            Dim sCmdType As String

            Dim sqlprmFin_NTAVarianceCode As New SqlClient.SqlParameter("@Fin_NTAVarianceCode", SqlDbType.Int)
            Dim sqlprmFin_Note As New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            Dim sqlprmAll As New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)

            sCmdType = "Finproc_M_Notes_VariancePost_MainDelete"
            sqlprmFin_NTAVarianceCode.Value = sFinCode
            ' sFinNote is sent as given; gf_SaveRecord passes 0 here.
            sqlprmFin_Note.Value = sFinNote
            sqlprmAll.Value = bAll

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True _
            , CommandType.StoredProcedure, sCmdType _
            , sqlprmFin_NTAVarianceCode, sqlprmFin_Note, sqlprmAll)

            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch ex As Exception
            ' Only a delete that opened its own transaction rolls it back; otherwise rollback is
            ' left to the caller.
            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Loads one record into the form. It reads the header from M_Notes_VariancePost_Main, rebuilds
    ''' the summary grid, and starts with an empty detail grid before adding one row per stored
    ''' detail. Each detail cell gets both Value and Tag, just as lookups and gf_GetChartOfAccDesc
    ''' leave them during editing, so gf_Validate and gf_SaveRecord treat loaded rows the same as
    ''' newly entered ones.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext _
                                      , ByRef txtCode As DrateTix.FMerge_TextBox _
                                      , ByRef txtDescription As DrateTix.FMerge_TextBox _
                                      , ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp _
                                      , ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim dsTmp As DataSet
            Dim sSQLCmd As String

            dsTmp = New DataSet

            sSQLCmd = "SELECT * FROM M_Notes_VariancePost_Main WITH (NOLOCK)" & _
                        " WHERE Fin_NTAVarianceCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)

            ' Both initializers run before any field is filled, so the lookup is bound and the
            ' detail grid has its columns and no rows when the data goes in.
            gf_IntializeForm(dgvSummary, cboNTFSTemplate)

            'Initialize
            gf_IntializeForm(dgvDetails)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Only the first matching row is used; if the key matches none,
                                ' the text fields keep whatever they held before.
                                txtCode.Text = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("NTAVarianceCode")))
                                txtDescription.Text = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Item("NTAVarianceDesc")))
                                ' Selects the lookup entry by its Fin_Note key rather than by
                                ' description.
                                cboNTFSTemplate.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_Note")), "Fin_Note")
                            End With
                        End If
                    End With
                End If
            End With

            'SourceColumn_Code, SourceRow_Code, SourceFin_Code, SourceCell, SourceCellDescription, 
            '                TargetColumn_Code, TargetRow_Code, TargetFin_Code, TargetCell, TargetCellDescription, 
            '                SetupNature, RangeFrom, RangeTo
            sSQLCmd = "SELECT ISNULL(D.Column_Code,'') AS SouceColumn, ISNULL(E.Row_Code,'') AS SourceRow, " & _
                        "       CAST(D.Column_Code AS NVARCHAR(20)) + '|' + CAST(E.Row_Code AS NVARCHAR(20)) AS SourceFin_Code, " & _
                        "       D.Column_Code + E.Row_Code AS SourceCell, D.Column_Description + ' | ' + E.Row_Description AS SourceCellDescription, " & _
                        "       ISNULL(G.Column_Code,'') AS TargetColumn, ISNULL(H.Row_Code,'') AS TargetRow, " & _
                        "       CAST(G.Column_Code AS NVARCHAR(20)) + '|' + CAST(H.Row_Code AS NVARCHAR(20)) AS TargetFin_Code, " & _
                        "       G.Column_Code + H.Row_Code AS TargetCell, G.Column_Description + ' | ' + H.Row_Description AS TargetCellDescription, " & _
                        "       SetupNature, RangeFrom, RangeTo " & _
                        "FROM M_Notes_VariancePost_Detail A WITH (NOLOCK) INNER JOIN " & _
                        "M_Notes_VariancePost_Main B WITH (NOLOCK) ON  " & _
                        "    A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                        "    INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON B.GroupCode = C.GroupCode And B.Fin_Note = C.Fin_Note " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(D.Fin_Note,0) AND SourceCellColumnCode = ISNULL(D.Column_Code,'') " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(E.Fin_Note,0) AND ISNULL(D.Fin_Note,0) = ISNULL(E.Fin_Note,0) AND " & _
                        "    ISNULL(D.Fin_Note_Column,0) = ISNULL(E.Fin_Note_Column,0) AND SourceCellRowCode = ISNULL(E.Row_Code,'') " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Formula F WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(F.Fin_Note,0) AND ISNULL(D.Fin_Note,0) = ISNULL(F.Fin_Note,0) AND " & _
                        "    ISNULL(D.Fin_Note_Column,0) = ISNULL(F.Fin_Note_Column,0) AND ISNULL(E.Fin_Note,0) = ISNULL(F.Fin_Note,0) AND " & _
                        "    ISNULL(E.Fin_Note_Column, 0) = ISNULL(F.Fin_Note_Column, 0) And ISNULL(E.Fin_Note_Rows, 0) = ISNULL(F.Fin_Note_Rows, 0) " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Columns G WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(G.Fin_Note,0) AND TargetCellColumnCode = ISNULL(G.Column_Code,'') " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Rows H WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(H.Fin_Note,0) AND ISNULL(G.Fin_Note,0) = ISNULL(H.Fin_Note,0) AND " & _
                        "    ISNULL(G.Fin_Note_Column,0) = ISNULL(H.Fin_Note_Column,0) AND TargetCellRowCode = ISNULL(H.Row_Code,'') " & _
                        "    LEFT JOIN M_Notes_Setup_Detail_Formula I WITH (NOLOCK) ON " & _
                        "    C.Fin_Note = ISNULL(I.Fin_Note,0) AND ISNULL(G.Fin_Note,0) = ISNULL(I.Fin_Note,0) AND " & _
                        "    ISNULL(G.Fin_Note_Column,0) = ISNULL(I.Fin_Note_Column,0) AND ISNULL(H.Fin_Note,0) = ISNULL(I.Fin_Note,0) AND " & _
                        "    ISNULL(H.Fin_Note_Column, 0) = ISNULL(I.Fin_Note_Column, 0) And ISNULL(H.Fin_Note_Rows, 0) = ISNULL(I.Fin_Note_Rows, 0) " & _
                        "WHERE A.Fin_NTAVarianceCode = '" & Replace(sFinCode, "'", "''") & "' " & _
                        "ORDER BY ISNULL(D.Column_Code,''), ISNULL(E.Row_Code,''), ISNULL(G.Column_Code,''), ISNULL(H.Row_Code,'')"
            ' The header data set is no longer needed once its values are in the controls.
            dsTmp.Dispose()
            ' The detail query uses left joins from the stored codes to the template's columns and
            ' rows, so a detail row still loads when its cell no longer exists in the template. In
            ' that case the cell, key and description come back null and the code columns come
            ' back as ''. Keys are rebuilt as "Column|Row", the same format the lookups use. The
            ' alias SouceColumn is spelled this way in the query and must match the
            ' Item("SouceColumn") reads below.
            dsTmp = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sSQLCmd)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim r As Integer
                            Dim dgvr As DataGridViewRow
                            ' All rows are added at once and then filled by index, so grid row r
                            ' holds result row r, ordered by source codes and then target codes.
                            dgvDetails.Rows.Add(.Rows.Count)
                            For r = 0 To .Rows.Count - 1
                                dgvr = dgvDetails.Rows(r)
                                dgvr.Cells("SourceColumn_Code").Value = .Rows(r).Item("SouceColumn")
                                dgvr.Cells("SourceColumn_Code").Tag = .Rows(r).Item("SouceColumn")
                                dgvr.Cells("SourceRow_Code").Value = .Rows(r).Item("SourceRow")
                                dgvr.Cells("SourceRow_Code").Tag = .Rows(r).Item("SourceRow")
                                dgvr.Cells("SourceCell").Value = .Rows(r).Item("SourceCell")
                                ' Both visible source cells carry the same SourceFin_Code Tag, as
                                ' a lookup followed by gf_GetChartOfAccDesc would leave them.
                                dgvr.Cells("SourceCell").Tag = .Rows(r).Item("SourceFin_Code")
                                dgvr.Cells("SourceCellDescription").Value = .Rows(r).Item("SourceCellDescription")
                                dgvr.Cells("SourceCellDescription").Tag = .Rows(r).Item("SourceFin_Code")
                                dgvr.Cells("TargetColumn_Code").Value = .Rows(r).Item("TargetColumn")
                                dgvr.Cells("TargetColumn_Code").Tag = .Rows(r).Item("TargetColumn")
                                dgvr.Cells("TargetRow_Code").Value = .Rows(r).Item("TargetRow")
                                dgvr.Cells("TargetRow_Code").Tag = .Rows(r).Item("TargetRow")
                                dgvr.Cells("TargetCell").Value = .Rows(r).Item("TargetCell")
                                dgvr.Cells("TargetCell").Tag = .Rows(r).Item("TargetFin_Code")
                                dgvr.Cells("TargetCellDescription").Value = .Rows(r).Item("TargetCellDescription")
                                dgvr.Cells("TargetCellDescription").Tag = .Rows(r).Item("TargetFin_Code")
                                ' Nature keeps the stored SetupNature in both Tag and Value, so a
                                ' "-" saved for a blank nature is shown as "-" and saved back as
                                ' "-".
                                dgvr.Cells("Nature").Value = .Rows(r).Item("SetupNature")
                                dgvr.Cells("Nature").Tag = .Rows(r).Item("SetupNature")

                                ' Ranges are shown through clsExtended.FormatNumber, and
                                ' gf_Validate and gf_SaveRecord later read them back from these
                                ' Values.
                                dgvr.Cells("FromRange").Value = clsExtended.FormatNumber(.Rows(r).Item("RangeFrom"), False)
                                dgvr.Cells("ToRange").Value = clsExtended.FormatNumber(.Rows(r).Item("RangeTo"), False)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
