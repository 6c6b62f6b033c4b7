' Rebuilds the column layouts of five entry grids on a statement of changes in equity screen, and
' prepares the sub-category lookup and the check that goes with it. gf_IntializeForm goes through
' the grids in a fixed order: OCI, SOCIE, prior-year adjustment, transfer top, transfer bottom.
' For each grid it clears the rows and columns, then inserts typed columns by index and sets their
' header, Tag, Name, width, read-only state and colour. gf_SubCat and gf_SubCatEnablePLControl
' both filter by the shared FMergeBusiness.clsData.GroupId and read a code from the combo box
' passed in, so a main category must be chosen before gf_SubCat is called.
Imports DrateTix
Partial Public Class clsTrxSOCIEEntry
    Inherits FMergeBusiness.clsData

#Region "Property/Function"

#Region "Intialize Form"
    ''' <summary>
    ''' Returns True only after all five grids are rebuilt. Any exception that is not caught locally
    ''' goes to gclsError.gf_ErrorHandler, and the function then returns its default False. A grid
    ''' that has already been rebuilt keeps its new columns, and the later grids are left as they
    ''' were.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTransferBottom As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            ' The button column is not bound to data because DataPropertyName is empty, and
            ' UseColumnTextForButtonValue makes every row show the caption "Update". Only the OCI
            ' grid receives this column.
            Dim UpdateButtonColumn As New DataGridViewButtonColumn()
            With UpdateButtonColumn
                .HeaderText = "Update"
                .Text = "Update"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            'OCI Transaction Grid
            With dgvOCITranx
                ' A failure while clearing the rows is swallowed, so setup still goes on to
                ' rebuild the columns.
                Try
                    If .RowCount > 0 Then .Rows.Clear()
                Catch ex As Exception

                End Try
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try
                ' If Columns.Clear above failed and was swallowed, the old columns are left in
                ' place and no new columns are inserted, so the grid does not end up with two
                ' sets.
                If .Columns.Count = 0 Then
                    .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(0).HeaderText = "OCI Main Tranx"
                    ' Tag holds a field-name string with the column, and nothing in this file
                    ' reads it back.
                    .Columns.Item(0).Tag() = "Fin_OtherCategoryCode"
                    .Columns.Item(0).Name = "OCIMain"
                    ' Width is the header length times a factor: "OCI Main Tranx" has 14
                    ' characters, so 14 × 3 = 42 pixels.
                    .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 3

                    .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(1).HeaderText = "OCI Sub Tranx"
                    .Columns.Item(1).Tag() = "Fin_OtherSubCategoryCode"
                    .Columns.Item(1).Name = "OCISub"
                    ' "OCI Sub Tranx" has 13 characters, so 13 × 36 = 468 pixels, which makes this
                    ' the widest column in the grid.
                    .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 36
                    .Columns.Item(1).ReadOnly = True
                    .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                    .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                    .Columns.Item(2).HeaderText = "Gain/(Loss)"
                    .Columns.Item(2).Name = "Amount"
                    .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 12
                    .Columns.Item(2).ReadOnly = True
                    .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                    ' The prepared button column is inserted first and named afterwards; cells in
                    ' this column can be found by the name "Update".
                    .Columns.Insert(3, UpdateButtonColumn)
                    .Columns.Item(3).Name = "Update"
                    .Columns.Item(3).Width = 80
                    .Columns.Item(3).ReadOnly = True
                End If
            End With

            'SOCIE Grid
            With dgvSOCIETranx
                ' Unlike the OCI grid, clearing the rows here is not wrapped in its own Try, so an
                ' exception goes to the outer handler and the grids that follow are skipped.
                If .RowCount > 0 Then .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                ' There is no Columns.Count check here. If the clear failed, the new columns are
                ' inserted at indexes 0 to 3 in front of the old ones, so Item(0) to Item(3) still
                ' refer to the new columns.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Section"
                .Columns.Item(0).Tag() = "ParameterID"
                .Columns.Item(0).Name = "Type"
                ' "Section" has 7 characters, so 7 × 9 = 63 pixels. This column is editable, while
                ' every other column in this grid is read-only and beige.
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 9

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "SOCIE Main Tranx"
                .Columns.Item(1).Tag() = "Fin_SOCIE_Tranx_Main_Code"
                .Columns.Item(1).Name = "SOCIEMain"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 21
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).HeaderText = "SOCIE Sub Tranx"
                .Columns.Item(2).Tag() = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns.Item(2).Name = "SOCIESub"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 21
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                ' "Amount" is reused as a column Name in every grid. Each grid has its own column
                ' collection, so a name only has to be unique within one grid.
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(3).HeaderText = "(Dr)/Cr"
                .Columns.Item(3).Name = "Amount"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 15
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(3).DefaultCellStyle.BackColor = Color.Beige

            End With

            'Prior Year Adj Grid
            With dgvPYAdj
                If .RowCount > 0 Then .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                ' Only the main transaction lookup in the prior-year grid is left editable. The
                ' sub transaction and amount columns are read-only.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Main Transaction"
                .Columns.Item(0).Tag() = "Fin_SOCIE_Tranx_Main_Code"
                .Columns.Item(0).Name = "SOCIEMain"
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 21

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Sub Transaction"
                .Columns.Item(1).Tag() = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns.Item(1).Name = "SOCIESub"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 21
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(2).HeaderText = "(Debit)/Credit"
                .Columns.Item(2).Name = "Amount"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 12
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                ' "Included in Bal b/f" has 19 characters, so 19 × 5 = 95 pixels. The checkbox is
                ' read-only, so users cannot toggle it from the grid.
                .Columns.Insert(3, New DataGridViewCheckBoxColumn())
                .Columns.Item(3).HeaderText = "Included in Bal b/f"
                .Columns.Item(3).Name = "IncludeBF"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 5
                .Columns.Item(3).ReadOnly = True

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(4).HeaderText = "Balance BF"
                .Columns.Item(4).Name = "BFAmount"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 12
                ' BFAmount is hidden but remains in the grid, so its cells can still be read and
                ' written by name even though they are not shown.
                .Columns.Item(4).Visible = False

            End With

            ' The transfer-top grid has no title comment of its own. Its only editable column is
            ' the main transaction lookup. The debit and credit account lookups both carry the
            ' same Tag and differ only by Name.
            With dgvTransferTop
                If .RowCount > 0 Then .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Main Transaction"
                .Columns.Item(0).Tag() = "Fin_SOCIE_Tranx_Main_Code"
                .Columns.Item(0).Name = "SOCIEMain"
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 15

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Sub Transaction"
                .Columns.Item(1).Tag() = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns.Item(1).Name = "SOCIESub"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 21
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).HeaderText = "Dr Acc Desc"
                .Columns.Item(2).Tag() = "Fin_COA_Code"
                .Columns.Item(2).Name = "DrCOA"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 15
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = "Cr Acc Desc"
                .Columns.Item(3).Tag() = "Fin_COA_Code"
                .Columns.Item(3).Name = "CrCOA"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 15
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(4).HeaderText = "Amount"
                .Columns.Item(4).Name = "Amount"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 12
                .Columns.Item(4).ReadOnly = True
                .Columns.Item(4).DefaultCellStyle.BackColor = Color.Beige

            End With

            ' This button column gets the caption "Posting" and is inserted only into the
            ' transfer-bottom grid, at index 5.
            Dim PostButtonColumn As New DataGridViewButtonColumn()
            With PostButtonColumn
                .HeaderText = "Posting"
                .Text = "Posting"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvTransferBottom
                If .Rows.Count > 0 Then .Rows.Clear()
                Try
                    ' Columns are cleared only when some exist, and a failure is swallowed just as
                    ' it is for the other grids.
                    If .Columns.Count > 0 Then .Columns.Clear()
                Catch ex As Exception

                End Try

                ' Every column in this grid is set read-only, including this lookup, so the grid
                ' is display-only apart from its Posting button.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Main Transaction"
                .Columns.Item(0).Tag() = "Fin_SOCIE_Tranx_Main_Code"
                .Columns.Item(0).Name = "SOCIEMain"
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10
                .Columns.Item(0).ReadOnly = True


                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Sub Transaction"
                .Columns.Item(1).Tag() = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns.Item(1).Name = "SOCIESub"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 21
                .Columns.Item(1).ReadOnly = True

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).HeaderText = "Dr Acc Desc"
                .Columns.Item(2).Tag() = "Fin_COA_Code"
                .Columns.Item(2).Name = "DrCOA"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18
                .Columns.Item(2).ReadOnly = True

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = "Cr Acc Desc"
                .Columns.Item(3).Tag() = "Fin_COA_Code"
                .Columns.Item(3).Name = "CrCOA"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 15
                .Columns.Item(3).ReadOnly = True

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(4).HeaderText = "Amount"
                .Columns.Item(4).Name = "Amount"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 15
                .Columns.Item(4).ReadOnly = True

                ' The Posting column is named after it is inserted; cells can then be addressed as
                ' "Posting".
                .Columns.Insert(5, PostButtonColumn)
                .Columns.Item(5).Width = 80
                .Columns.Item(5).Name = "Posting"
            End With

            ' The success flag is set only at the end, so a True result means that every grid
            ' above was rebuilt.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

#End Region

#Region "Fetch SubCategory"
    ''' <summary>
    ''' Only configures the sub-category lookup and loads no rows itself. The WHERE clause is built
    ''' once from the main category code held by cboMainCat at the moment of the call. After the
    ''' main category changes, this must be called again or the lookup keeps filtering by the old
    ''' code.
    ''' </summary>
    Sub gf_SubCat(ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp)
        With cboSubCat
            .ConnectionString = FMergeBusiness.clsConnection.strConnection
            .SetQuerry = "SELECT Fin_SOCIE_SubCategoryCode, Code, Description " & _
                         "FROM M_SOCIE_SubCategory_Main WITH (NOLOCK)"
            ' Single quotes in the main category code are doubled so that the code stays inside
            ' its SQL string, for example A'B becomes A''B.
            .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                           "      Fin_SOCIE_MainCategoryCode = '" & Replace(cboMainCat.Text("Fin_SOCIE_MainCategoryCode"), "'", "''") & "'"
            ' The lookup shows Description sorted by Code, and its query also returns
            ' Fin_SOCIE_SubCategoryCode so that the code can be read later by field name.
            .ReturnValue = "Description"
            .OrderBy = "ORDER BY Code"
        End With
    End Sub

#End Region

#Region "Enable and Disable P/L Control"
    ''' <summary>
    ''' Returns True when at least one transaction-setting row in the current group uses the chosen
    ''' sub-category in any of its four sub-category columns. Blank combo text gives False without
    ''' running a query.
    ''' </summary>
    Function gf_SubCatEnablePLControl(ByRef cboSubCat As FMerge_LookUp) As Boolean
        Try
            gf_SubCatEnablePLControl = False

            Dim lsSubCode As String = "0"
            If cboSubCat.Text.Trim <> "" Then
                ' The code is read by field name from the combo, and its quotes are doubled before
                ' it is placed in the SQL.
                lsSubCode = Replace(cboSubCat.Text("Fin_SOCIE_SubCategoryCode"), "'", "''")

                Dim lsSQL As String
                ' ISNULL maps a NULL column to 0, so a setting row whose column is empty can match
                ' only a sub-category code of 0.
                lsSQL = "SELECT * FROM M_SOCIE_Tranx_Setting_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                        "      (ISNULL(Fin_RE_SOCIE_SubCategoryCode,0) = '" & lsSubCode & "' OR " & _
                        "       ISNULL(Fin_NCI1_SOCIE_SubCategoryCode,0) = '" & lsSubCode & "' OR " & _
                        "       ISNULL(Fin_NCI2_SOCIE_SubCategoryCode,0) = '" & lsSubCode & "' OR " & _
                        "       ISNULL(Fin_NCI3_SOCIE_SubCategoryCode,0) = '" & lsSubCode & "')"

                Dim dsTmp As DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(lsSQL)
                With dsTmp
                    ' The dataset is checked for a table and then for rows, so an empty result
                    ' gives False instead of an index error.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' Any number of matching rows, one or many, gives the same True
                            ' result.
                            If .Rows.Count > 0 Then
                                gf_SubCatEnablePLControl = True
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' A failed query or any other error returns False without calling the shared error
            ' handler, so a failure looks the same as "no match".
            gf_SubCatEnablePLControl = False
        End Try

    End Function
#End Region

#End Region

End Class
