' Copies rows or columns of dgFormula into the staging grid dgContextMenu, with their Extra and
' RowOption records going into dtblExtraCopy and dtblRowOptionCopy, and pastes them back. Column
' copies stage grid column 6 + n in staging column n, and row copies stage whole rows keyed by
' their "No" value. Each paste has a check function that tests the staging grid's shape and the
' selected target, and the paste routines do not repeat those tests. Pasting rewrites cells and
' refiles the copied records under the target's row code or column header text. Exceptions are
' caught, so a failing copy returns False and a failing paste stops silently.
Imports FMergeBusiness

Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the staging grid with one column for each template column from grid column 6 on, the
    ''' columns pgPasteAllColumn reads back by 6 + n.
    ''' </summary>
    Private Sub pgInitializeContextMenuDGVallColumn()
        Try
            pgInitializeContextMenuDGVMain()
            With dgFormula
                ' Each template column from 6 on gets a staged column, so in a nine-column grid,
                ' columns 6, 7 and 8 become staging columns 0, 1 and 2.
                For i As Integer = 6 To .Columns.Count - 1
                    dgContextMenu.Columns.Add(.Columns(i).Name, .Columns(i).Name)
                    ' The position i - 6 is the staging column that pgCopyAllColumn later writes
                    ' to for grid column i.
                    dgContextMenu.Columns(i - 6).Tag = .Columns(i).Tag
                Next
            End With
            ' dtblExtraCopy is set up by the same call that sets up dtblExtra on load, so imported
            ' Extra rows fit its columns.
            pclsWNTATemplateSetup.gf_IntializeForm(dtblExtraCopy)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the values and tags of grid column iColumn into staging column iCopyColumn, and its
    ''' Extra rows into dtblExtraCopy. Returns False when every cell of the column is empty.
    ''' </summary>
    Private Function pgCopyColumnData(ByVal iColumn As Integer, ByVal iCopyColumn As Integer) As Boolean
        ' blnHasData turns True at the first cell whose value is not empty.
        Dim blnHasData As Boolean = False
        With dgFormula
            For iRow As Integer = 0 To .Rows.Count - 1
                If Not .Rows(iRow).IsNewRow Then
                    ' Staging rows are added only as needed, so grid row iRow lands in staging row
                    ' iRow, and a later column copy reuses the rows already added.
                    If iRow >= dgContextMenu.Rows.Count OrElse dgContextMenu.Rows(iRow).IsNewRow Then dgContextMenu.Rows.Add()
                    dgContextMenu.Rows(iRow).Cells(iCopyColumn).Value = .Rows(iRow).Cells(iColumn).Value
                    dgContextMenu.Rows(iRow).Cells(iCopyColumn).Tag = .Rows(iRow).Cells(iColumn).Tag
                    If CStr(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells(iColumn).Value)) <> "" Then blnHasData = True
                End If
            Next
            ' Extra rows are picked by the column's header text, which is their ColumnCode, for
            ' every row code at once; Select leaves out deleted rows.
            For Each drExtra As DataRow In dtblExtra.Select("ColumnCode = '" & .Columns(iColumn).HeaderText & "'")
                dtblExtraCopy.ImportRow(drExtra)
            Next
        End With
        pgCopyColumnData = blnHasData
    End Function

    Private Function pgCopyColumn() As Boolean
        Try
            ' The first selected cell decides the column; rows 0 to 5 are copied too, and only
            ' columns 0 to 5 are refused.
            Dim iColumn As Integer = dgFormula.SelectedCells(0).ColumnIndex
            If iColumn < 6 Then
                pclsError.gf_ErrorHandler("You are just allowed to copy from column " & dgFormula.Columns(6).HeaderText & " onwards", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            ' A single column always stages into column 0, the column pgPasteColumn reads back.
            If pgCopyColumnData(iColumn, 0) = False Then
                pclsError.gf_ErrorHandler("There is no data to copy in column " & dgFormula.Columns(iColumn).HeaderText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            pgCopyColumn = True
        Catch ex As Exception
            pgCopyColumn = False
        End Try
    End Function

    Private Function pgCopyAllColumn() As Boolean
        Try
            Dim blnHasData As Boolean = False
            For iColumn As Integer = 6 To dgFormula.Columns.Count - 1
                ' Grid column iColumn goes to staging column iColumn - 6, so column 6 fills column
                ' 0; one non-empty column is enough to succeed, and empty columns are still
                ' staged.
                If pgCopyColumnData(iColumn, iColumn - 6) = True Then blnHasData = True
            Next
            If blnHasData = False Then
                pclsError.gf_ErrorHandler("There is no data to copy", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
            pgCopyAllColumn = blnHasData
        Catch ex As Exception
            pgCopyAllColumn = False
        End Try
    End Function

    ''' <summary>
    ''' Copies every template row holding data the way pgCopyRow copies the current one.
    ''' </summary>
    Private Function pgCopyAllRow() As Boolean
        Try
            pgCopyAllRow = False
            With dgFormula
                For iRow As Integer = 0 To .Rows.Count - 1
                    If Not .Rows(iRow).IsNewRow Then
                        Dim blnHasData As Boolean = False
                        ' A row is staged when any one of its cells is non-empty.
                        For i As Integer = 0 To .Columns.Count - 1
                            If CStr(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells(i).Value)) <> "" Then blnHasData = True
                        Next
                        If blnHasData Then
                            ' Each staged row gets a fresh staging row, so if the staging grid
                            ' started empty, template rows 7 and 9 with data become staging rows 0
                            ' and 1.
                            Dim iCopyRow As Integer = dgContextMenu.Rows.Add()
                            For i As Integer = 0 To .Columns.Count - 1
                                dgContextMenu.Rows(iCopyRow).Cells(i).Value = .Rows(iRow).Cells(i).Value
                                dgContextMenu.Rows(iCopyRow).Cells(i).Tag = .Rows(iRow).Cells(i).Tag
                            Next
                            ' The Extra and RowOption records keep their original RowCode, the
                            ' staged row's "No" value, which pgPasteRowData later maps to the
                            ' target row.
                            For Each drExtra As DataRow In dtblExtra.Select("RowCode = '" & .Rows(iRow).Cells("No").Value & "'")
                                dtblExtraCopy.ImportRow(drExtra)
                            Next
                            For Each drRowOption As DataRow In dtblRowOption.Select("RowCode = '" & .Rows(iRow).Cells("No").Value & "'")
                                dtblRowOptionCopy.ImportRow(drRowOption)
                            Next
                            pgCopyAllRow = True
                        End If
                    End If
                Next
            End With
            If pgCopyAllRow = False Then
                pclsError.gf_ErrorHandler("There is no data to copy", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
        Catch ex As Exception
            pgCopyAllRow = False
        End Try
    End Function

    ''' <summary>
    ''' Rows are pasted from the current row on, which must be past the six setup rows, and only
    ''' when the copied rows carry the grid's columns.
    ''' </summary>
    Private Function pgPasteRowCheck() As Boolean
        Try
            ' pgPasteRowData indexes the staging grid and dgFormula by the same column positions,
            ' so their column counts must match.
            If dgContextMenu Is Nothing OrElse dgContextMenu.Columns.Count <> dgFormula.Columns.Count Then
                pclsError.gf_ErrorHandler("The copied rows do not match the columns of this template", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            If dgFormula.CurrentRow Is Nothing Then
                pclsError.gf_ErrorHandler(clsError.resourcesError.GetString("SelectRow"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            ' Index 5 is the last of the six setup rows, so the first row that can take a paste is
            ' index 6.
            If dgFormula.CurrentRow.Index <= 5 Then
                pclsError.gf_ErrorHandler("You are not allowed to paste into the first six rows", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            pgPasteRowCheck = True
        Catch ex As Exception
            pgPasteRowCheck = False
        End Try
    End Function

    ''' <summary>
    ''' Writes staging row iCopyRow over grid row iRow, keeping the target's "No", and moves the
    ''' copied Extra and RowOption rows over to the target row code.
    ''' </summary>
    Private Sub pgPasteRowData(ByVal iCopyRow As Integer, ByVal iRow As Integer)
        With dgFormula
            ' sCopyNo keys the staged records and sNo the target's; the target's "No" cell is
            ' skipped below, so its row code stays.
            Dim sCopyNo As String = CStr(FMergeBusiness.clsExtended.IsDBStrNull(dgContextMenu.Rows(iCopyRow).Cells("No").Value))
            Dim sNo As String = CStr(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells("No").Value))
            For i As Integer = 0 To .Columns.Count - 1
                If .Columns(i).Name <> "No" Then
                    .Rows(iRow).Cells(i).Value = dgContextMenu.Rows(iCopyRow).Cells(i).Value
                    .Rows(iRow).Cells(i).Tag = dgContextMenu.Rows(iCopyRow).Cells(i).Tag
                    .Rows(iRow).Cells(i).Style.ForeColor = Color.RoyalBlue
                End If
            Next
            ' The target row's own Extra rows go first, so afterwards it holds only the copied
            ' ones; Select returns an array, so deleting inside the loop does not disturb it.
            For Each drExtra As DataRow In dtblExtra.Select("RowCode = '" & sNo & "'")
                drExtra.Delete()
            Next
            For Each drExtra As DataRow In dtblExtraCopy.Select("RowCode = '" & sCopyNo & "'")
                dtblExtra.ImportRow(drExtra)
                ' ImportRow appends, so the last row is the one just imported; for example, a
                ' staged row with No 8 pasted onto row No 12 files its Extra rows under 12.
                dtblExtra.Rows(dtblExtra.Rows.Count - 1).Item("RowCode") = sNo
            Next
            ' RowOption records are replaced the same way as the Extra rows.
            For Each drRowOption As DataRow In dtblRowOption.Select("RowCode = '" & sNo & "'")
                drRowOption.Delete()
            Next
            For Each drRowOption As DataRow In dtblRowOptionCopy.Select("RowCode = '" & sCopyNo & "'")
                dtblRowOption.ImportRow(drRowOption)
                dtblRowOption.Rows(dtblRowOption.Rows.Count - 1).Item("RowCode") = sNo
            Next
        End With
    End Sub

    Private Sub pgPasteRow()
        Try
            ' A single-row paste writes staging row 0 into the current row.
            pgPasteRowData(0, dgFormula.CurrentRow.Index)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pastes the copied rows one after another from the current row, adding rows as needed.
    ''' </summary>
    Private Sub pgPasteAllRow()
        Try
            Dim iRow As Integer = dgFormula.CurrentRow.Index
            For iCopyRow As Integer = 0 To dgContextMenu.Rows.Count - 1
                If Not dgContextMenu.Rows(iCopyRow).IsNewRow Then
                    ' With current row 7 and three staged rows, rows 7, 8 and 9 are filled; when
                    ' the index reaches the end or the new-row placeholder, a row is added first.
                    If iRow >= dgFormula.Rows.Count OrElse dgFormula.Rows(iRow).IsNewRow Then dgFormula.Rows.Add()
                    pgPasteRowData(iCopyRow, iRow)
                    iRow += 1
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A single column pastes into the selected column from column 6 on, once its formulas still
    ''' fit after the shift; either paste needs room for every copied row.
    ''' </summary>
    Private Function pgPasteColumnCheck() As Boolean
        Try
            ' The staging grid may not have more rows than dgFormula, since pgPasteColumn writes
            ' staging row n into grid row n without adding rows.
            If dgContextMenu Is Nothing OrElse dgContextMenu.Columns.Count = 0 OrElse dgContextMenu.Rows.Count > dgFormula.Rows.Count Then
                pclsError.gf_ErrorHandler("The copied columns do not match the rows of this template", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Return False
            End If
            ' Only a single-column copy is checked against the selected column; when blnCopyColumn
            ' is False, only the row-count test applies.
            If blnCopyColumn = True Then
                Dim iColumn As Integer = dgFormula.SelectedCells(0).ColumnIndex
                If iColumn < 6 Then
                    pclsError.gf_ErrorHandler("You are just allowed to paste from column " & dgFormula.Columns(6).HeaderText & " onwards", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Return False
                End If
                Dim blnOverwrite As Boolean = False
                ' blnOverwrite becomes True when any cell of the target column already holds a
                ' value, and it is passed on to pgColumnValidatedAndChangeFormula.
                For iRow As Integer = 0 To dgFormula.Rows.Count - 1
                    If CStr(FMergeBusiness.clsExtended.IsDBStrNull(dgFormula.Rows(iRow).Cells(iColumn).Value)) <> "" Then blnOverwrite = True
                Next
                ' The routine works on a copy, so dtblExtraCopy stays as staged for the paste
                ' itself.
                Dim dtblValidate As DataTable = dtblExtraCopy.Copy
                ' The check returns whatever that routine returns.
                Return pgColumnValidatedAndChangeFormula(dtblValidate, True, blnOverwrite)
            End If
            pgPasteColumnCheck = True
        Catch ex As Exception
            pgPasteColumnCheck = False
        End Try
    End Function

    ''' <summary>
    ''' Pastes the copied column into the selected column and files its Extra rows, with their
    ''' formulas shifted, under the target column's header text.
    ''' </summary>
    Private Sub pgPasteColumn()
        Try
            Dim iColumn As Integer = dgFormula.SelectedCells(0).ColumnIndex
            ' The paste runs the routine on its own copy, with both flags False, and imports what
            ' that copy holds afterwards, so dtblExtraCopy is left unchanged for later pastes.
            Dim dtblValidate As DataTable = dtblExtraCopy.Copy
            pgColumnValidatedAndChangeFormula(dtblValidate, False, False)
            ' Staging row n goes into grid row n, starting from the top row.
            For iRow As Integer = 0 To dgContextMenu.Rows.Count - 1
                If Not dgContextMenu.Rows(iRow).IsNewRow Then
                    dgFormula.Rows(iRow).Cells(iColumn).Value = dgContextMenu.Rows(iRow).Cells(0).Value
                    ' Setup rows 0 to 5 are drawn black and the rows below them RoyalBlue.
                    If iRow > 5 Then
                        dgFormula.Rows(iRow).Cells(iColumn).Style.ForeColor = Color.RoyalBlue
                    Else
                        dgFormula.Rows(iRow).Cells(iColumn).Style.ForeColor = Color.Black
                    End If
                    ' An empty staged Tag leaves the target cell's Tag as it was.
                    If CStr(dgContextMenu.Rows(iRow).Cells(0).Tag) <> "" Then dgFormula.Rows(iRow).Cells(iColumn).Tag = dgContextMenu.Rows(iRow).Cells(0).Tag
                End If
            Next
            ' The target column's Extra rows are removed before the copied ones are filed under
            ' its header text.
            For Each drExtra As DataRow In dtblExtra.Select("ColumnCode = '" & dgFormula.Columns(iColumn).HeaderText & "'")
                drExtra.Delete()
            Next
            For Each drExtra As DataRow In dtblValidate.Rows
                dtblExtra.ImportRow(drExtra)
                dtblExtra.Rows(dtblExtra.Rows.Count - 1).Item("ColumnCode") = dgFormula.Columns(iColumn).HeaderText
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
