' Pastes every column held in the dgContextMenu grid into the dgFormula grid, together with the
' matching extra-setting rows. A first pass appends one DropDownColumn when any row's last cell
' already holds text, so the paste starts in a column whose last cells are empty. For each source
' column, the matching rows of dtblExtraCopy are gathered into a temporary table and passed to
' pgAllColumnValidatedAndChangeFormula. The cell values and tags are then written into the target
' column, and the gathered rows are copied into dtblExtra under that column's header. A new column
' is appended after every pasted column except the last, and iColIndex is moved to it.
Imports DrateTix.FMerge_DataGridViewEntry
Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the whole paste completes and False as soon as any step throws. Nothing is
    ''' rolled back, so the grid and dtblExtra keep whatever changes were made before the failure.
    ''' </summary>
    Private Function pgPasteAllColumn() As Boolean
        Try
            Dim iColIndex As Integer = 0
            Dim strColumName As String = ""
            Dim strSelectFilterDelete As String = ""
            ' Only the last column is inspected. The first row whose cell holds text triggers one
            ' new column, and Exit For then ends the scan, so this loop adds at most one column.
            For iRow As Integer = 0 To dgFormula.Rows.Count - 1
                ' Nothing and DBNull values are ruled out first. Only a remaining value that
                ' differs from the empty string counts as filled.
                If dgFormula.Rows(iRow).Cells(dgFormula.Columns.Count - 1).Value Is Nothing = True Then
                Else
                    If Not dgFormula.Rows(iRow).Cells(dgFormula.Columns.Count - 1).Value Is DBNull.Value Then
                        If Not dgFormula.Rows(iRow).Cells(dgFormula.Columns.Count - 1).Value = "" Then
                            Dim strNewColumn As String
                            ' The name joins the column count with the current day and time, for
                            ' example 8 columns at day 3, 14:05:09.250 gives "F8_3_14_5_9_250".
                            strNewColumn = "F" & dgFormula.Columns.Count & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond
                            Dim strColumnName As String = ""
                            ' With exactly six columns (indices 0 to 5), the header of column 1 is
                            ' handed to splitLastColumnNameString together with strColumName.
                            ' Otherwise the header of the current last column is used.
                            If dgFormula.Columns.Count - 1 = 5 Then
                                Dim column As DataGridViewColumn = dgFormula.Columns(1)
                                pclsWNTATemplateSetup.splitLastColumnNameString(column.HeaderText, strColumName)
                            Else
                                Dim column As DataGridViewColumn = dgFormula.Columns(dgFormula.Columns.Count - 1)
                                pclsWNTATemplateSetup.splitLastColumnNameString(column.HeaderText, strColumName)
                            End If

                            Dim newIntegerColumn As New DropDownColumn()
                            With newIntegerColumn
                                .HeaderText = strColumName
                                .Name = strNewColumn
                                .Tag = "ParameterID"
                                ' The display position is the column count before the add minus
                                ' four, for example 8 - 1 - 3 = 4, so the new column is shown at
                                ' display index 4 rather than at the end.
                                .DisplayIndex = dgFormula.Columns.Count - 1 - 3

                            End With

                            dgFormula.Columns.Add(newIntegerColumn)
                            If dgFormula.Rows.Count > 0 Then

                                ' The loop variable walks rows 0 to 5, not columns. Row 4 stays
                                ' editable with a silver background, and the other five rows
                                ' become beige and read-only. The grid needs at least six rows, or
                                ' the indexing throws and the method returns False.
                                For iCol As Integer = 0 To 5
                                    If iCol = 4 Then

                                        dgFormula.Rows(iCol).Cells(strNewColumn).Style.BackColor = Color.Silver


                                    Else
                                        dgFormula.Rows(iCol).Cells(strNewColumn).Style.BackColor = Color.Beige
                                        dgFormula.Rows(iCol).Cells(strNewColumn).ReadOnly = True
                                    End If
                                Next
                            End If
                            Exit For

                        End If
                    End If
                End If
            Next
            ' iColIndex starts at the current last column, which is either the column just added
            ' or the existing last column whose cells were all empty.
            If dgContextMenu.Columns.Count > 0 Then
                iColIndex = dgFormula.Columns.Count - 1
                For iCol As Integer = 0 To dgContextMenu.Columns.Count - 1
                    Dim dtblValidate As New DataTable
                    ' A fresh table is built for each source column, so the extras of different
                    ' source columns never mix. It must carry every column named below, or the
                    ' Item assignments throw.
                    pclsWNTATemplateSetup.gf_IntializeForm(dtblValidate)

                    If dtblExtraCopy.Rows.Count > 0 Then
                        ' Source column iCol of dgContextMenu corresponds to dgFormula column 6 +
                        ' iCol, and that column's header is the ColumnCode key. For example, iCol
                        ' 0 reads the extras stored for column 6.
                        strSelectFilterDelete = dgFormula.Columns(6 + iCol).HeaderText
                        Dim drsDelete() As DataRow = dtblExtraCopy.Select("ColumnCode = '" & strSelectFilterDelete & "'")
                        If drsDelete.Length > 0 Then
                            For intDeleteRowCount As Integer = 0 To drsDelete.Length - 1
                                Dim drNewDeleteRow As DataRow = dtblValidate.NewRow
                                drNewDeleteRow.Item("ColumnCode") = drsDelete(intDeleteRowCount).Item("ColumnCode")
                                drNewDeleteRow.Item("RowCode") = drsDelete(intDeleteRowCount).Item("RowCode")
                                drNewDeleteRow.Item("ExtraType") = drsDelete(intDeleteRowCount).Item("ExtraType")
                                drNewDeleteRow.Item("RowIndex") = drsDelete(intDeleteRowCount).Item("RowIndex")
                                drNewDeleteRow.Item("FromRange") = drsDelete(intDeleteRowCount).Item("FromRange")
                                drNewDeleteRow.Item("FromCOACode") = drsDelete(intDeleteRowCount).Item("FromCOACode")
                                drNewDeleteRow.Item("ToRange") = drsDelete(intDeleteRowCount).Item("ToRange")
                                drNewDeleteRow.Item("ToCOACode") = drsDelete(intDeleteRowCount).Item("ToCOACode")
                                drNewDeleteRow.Item("ForwardOption") = drsDelete(intDeleteRowCount).Item("ForwardOption")
                                drNewDeleteRow.Item("Formula") = drsDelete(intDeleteRowCount).Item("Formula")
                                drNewDeleteRow.Item("UserInputSetting") = drsDelete(intDeleteRowCount).Item("UserInputSetting")
                                drNewDeleteRow.Item("Nature") = drsDelete(intDeleteRowCount).Item("Nature")
                                drNewDeleteRow.Item("FormulaOption") = drsDelete(intDeleteRowCount).Item("FormulaOption")
                                drNewDeleteRow.Item("ValidatedZero") = drsDelete(intDeleteRowCount).Item("ValidatedZero")
                                drNewDeleteRow.Item("Fin_TransactionHeaderCode") = drsDelete(intDeleteRowCount).Item("Fin_TransactionHeaderCode")
                                drNewDeleteRow.Item("CFNature") = drsDelete(intDeleteRowCount).Item("CFNature")
                                drNewDeleteRow.Item("Fin_TransferSubCatCode") = drsDelete(intDeleteRowCount).Item("Fin_TransferSubCatCode")
                                drNewDeleteRow.Item("CFTransferSubCatNature") = drsDelete(intDeleteRowCount).Item("CFTransferSubCatNature")
                                dtblValidate.Rows.Add(drNewDeleteRow)
                            Next

                        End If

                    End If
                    ' Runs before any cell value is written, with the collected extras and the
                    ' index of the target column.
                    pgAllColumnValidatedAndChangeFormula(dtblValidate, iColIndex)
                    For iRow As Integer = 0 To dgContextMenu.Rows.Count - 1
                        ' dgFormula must have at least as many rows as dgContextMenu. Rows 0 to 5
                        ' get black text and every later row gets RoyalBlue text.
                        dgFormula.Rows(iRow).Cells(iColIndex).Value = dgContextMenu.Rows(iRow).Cells(iCol).Value
                        If iRow > 5 Then
                            dgFormula.Rows(iRow).Cells(iColIndex).Style.ForeColor = Color.RoyalBlue
                        Else
                            dgFormula.Rows(iRow).Cells(iColIndex).Style.ForeColor = Color.Black
                        End If
                        ' A Nothing tag makes .Length throw, and the empty Catch absorbs it, so
                        ' only tags that convert to a non-empty string replace the target cell's
                        ' tag.
                        Try
                            If CType(dgContextMenu.Rows(iRow).Cells(iCol).Tag, String).Length > 0 Then
                                dgFormula.Rows(iRow).Cells(iColIndex).Tag = dgContextMenu.Rows(iRow).Cells(iCol).Tag
                            End If
                        Catch ex As Exception
                        End Try

                    Next
                    ' The extras are filtered again by the same source header and added to
                    ' dtblExtra with ColumnCode rewritten to the target column's header, so the
                    ' settings follow the pasted column.
                    If dtblValidate.Rows.Count > 0 Then
                        strSelectFilterDelete = dgFormula.Columns(6 + iCol).HeaderText
                        Dim drsDelete() As DataRow = dtblValidate.Select("ColumnCode = '" & strSelectFilterDelete & "'")
                        If drsDelete.Length > 0 Then
                            For intDeleteRowCount As Integer = 0 To drsDelete.Length - 1
                                Dim drNewDeleteRow As DataRow = dtblExtra.NewRow
                                drNewDeleteRow.Item("ColumnCode") = dgFormula.Columns(iColIndex).HeaderText
                                drNewDeleteRow.Item("RowCode") = drsDelete(intDeleteRowCount).Item("RowCode")
                                drNewDeleteRow.Item("ExtraType") = drsDelete(intDeleteRowCount).Item("ExtraType")
                                drNewDeleteRow.Item("RowIndex") = drsDelete(intDeleteRowCount).Item("RowIndex")
                                drNewDeleteRow.Item("FromRange") = drsDelete(intDeleteRowCount).Item("FromRange")
                                drNewDeleteRow.Item("FromCOACode") = drsDelete(intDeleteRowCount).Item("FromCOACode")
                                drNewDeleteRow.Item("ToRange") = drsDelete(intDeleteRowCount).Item("ToRange")
                                drNewDeleteRow.Item("ToCOACode") = drsDelete(intDeleteRowCount).Item("ToCOACode")
                                drNewDeleteRow.Item("ForwardOption") = drsDelete(intDeleteRowCount).Item("ForwardOption")
                                drNewDeleteRow.Item("Formula") = drsDelete(intDeleteRowCount).Item("Formula")
                                drNewDeleteRow.Item("UserInputSetting") = drsDelete(intDeleteRowCount).Item("UserInputSetting")
                                drNewDeleteRow.Item("Nature") = drsDelete(intDeleteRowCount).Item("Nature")
                                drNewDeleteRow.Item("FormulaOption") = drsDelete(intDeleteRowCount).Item("FormulaOption")
                                drNewDeleteRow.Item("ValidatedZero") = drsDelete(intDeleteRowCount).Item("ValidatedZero")
                                drNewDeleteRow.Item("Fin_TransactionHeaderCode") = drsDelete(intDeleteRowCount).Item("Fin_TransactionHeaderCode")
                                drNewDeleteRow.Item("CFNature") = drsDelete(intDeleteRowCount).Item("CFNature")
                                drNewDeleteRow.Item("Fin_TransferSubCatCode") = drsDelete(intDeleteRowCount).Item("Fin_TransferSubCatCode")
                                drNewDeleteRow.Item("CFTransferSubCatNature") = drsDelete(intDeleteRowCount).Item("CFTransferSubCatNature")
                                dtblExtra.Rows.Add(drNewDeleteRow)
                            Next
                        End If
                    End If
                    ' No column is appended after the final source column. Pasting three columns
                    ' therefore adds two columns here, plus the one the first pass may have added.
                    If iCol <> dgContextMenu.Columns.Count - 1 Then
                        Dim strNewColumn As String
                        strNewColumn = "F" & dgFormula.Columns.Count & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond
                        Dim strColumnName As String = ""
                        ' strColumName is cleared before the header is derived again, so the
                        ' previous pasted column's header is not carried over.
                        strColumName = ""
                        If dgFormula.Columns.Count - 1 = 5 Then
                            Dim column As DataGridViewColumn = dgFormula.Columns(1)
                            pclsWNTATemplateSetup.splitLastColumnNameString(column.HeaderText, strColumName)
                        Else
                            Dim column As DataGridViewColumn = dgFormula.Columns(dgFormula.Columns.Count - 1)
                            pclsWNTATemplateSetup.splitLastColumnNameString(column.HeaderText, strColumName)
                        End If

                        Dim newIntegerColumn As New DropDownColumn()
                        With newIntegerColumn

                            .HeaderText = strColumName
                            .Name = strNewColumn
                            .Tag = "ParameterID"
                            .DisplayIndex = dgFormula.Columns.Count - 1 - 3
                        End With

                        dgFormula.Columns.Add(newIntegerColumn)
                        If dgFormula.Rows.Count > 0 Then

                            For iCol2 As Integer = 0 To 5
                                If iCol2 = 4 Then

                                    dgFormula.Rows(iCol2).Cells(strNewColumn).Style.BackColor = Color.Silver


                                Else
                                    dgFormula.Rows(iCol2).Cells(strNewColumn).Style.BackColor = Color.Beige
                                    dgFormula.Rows(iCol2).Cells(strNewColumn).ReadOnly = True
                                End If
                            Next
                        End If
                        ' The target moves to the column just appended, ready for the next source
                        ' column.
                        iColIndex = dgFormula.Columns.Count - 1
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            ' The exception itself is discarded, and the caller sees only False.
            Return False
        Finally

        End Try
    End Function
End Class
