' Sets up the grids of the intercompany elimination setup screen: it gives each of nine entry
' grids its columns and fills three of them from the database for the current clsData.GroupId. The
' stock-item query fills dgCOASelect with every item ticked. A union of entities and reference
' entities fills dgDetailEntry row by row. A second run of that same union query is bound as the
' DataSource of dgEntityExclude. The other grids get columns but no rows. Each grid is cleared
' first, so calling the function again rebuilds every grid from scratch.
Imports FMergeBusiness
Imports RalviRel.clsTool
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits clsData


#Region "Form Initialization"

    ''' <summary>
    ''' Reconfigures each passed grid in place rather than replacing it. Returns True once all nine
    ''' are laid out, or False after the error handler has seen the exception. Cells are later
    ''' addressed by column Name, so the Names set here are the contract for any code reading these
    ''' grids.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry,
                                      ByRef dgCOA As FMerge_DataGridViewEntry,
                                      ByRef dgCOAAll As FMerge_DataGridViewEntry,
                                      ByRef dgCOAJournal As FMerge_DataGridViewEntry,
                                      ByRef dgCOASelect As FMerge_DataGridViewEntry,
                                      ByRef dgElimination As FMerge_DataGridViewEntry,
                                      ByRef dgCOAExclude As FMerge_DataGridViewEntry,
                                      ByRef dgEntityExclude As FMerge_DataGridViewEntry,
                                      ByRef dgUserDefinePercentage As FMerge_DataGridViewEntry
                                      ) As Boolean

        ' A single Try covers every grid. If a step fails, the grids already rebuilt keep their
        ' new layout, the rest stay as they were, and the function returns False.
        Try
            Dim dtsHeader As New DataSet
            Dim strSqlByBook As String
            ' Holds a second, independent result of the entity query, used only for binding
            ' dgEntityExclude, so that grid does not share a table with the row-by-row fill of
            ' dgDetailEntry.
            Dim dtsHeaderByEntity As New DataSet

#Region "Inter-Entity Intercompany"

            'In Book Entity and Dealing Entity
            With dgCOA
                ' Rows are cleared before columns, so a second call does not leave old rows
                ' against a new column set.
                .Rows.Clear()
                .Columns.Clear()

                ' Lookup columns carry a field name in Tag; the same field names appear in the SQL
                ' below, such as Fin_Entity_Main_Code and Fin_Adv_StockCode.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "In the book of Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "BookEntity"
                ' Widths throughout are header length times a factor, in pixels. Here "In the book
                ' of Entity" has 21 characters, and 21 × 12 gives 252.
                .Columns(0).Width = (Len(.Columns(0).HeaderText)) * 12
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Dealing Entity"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "DealEntity"
                ' "Dealing Entity" has 14 characters, and 14 × 23 gives 322 pixels.
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 23
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Inventory Item Selection"
                .Columns(2).Name = "InventorySelection"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 8
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Reference Entity"
                .Columns(3).Name = "BookEntityReference"
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 10
                .Columns(3).ReadOnly = True
                ' The hidden columns at indexes 3 and 4 share the header "Reference Entity" and
                ' differ only by Name, so code must reach them by Name, not header.
                .Columns(3).Visible = False

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Reference Entity"
                .Columns(4).Name = "DealEntityReference"
                .Columns(4).Width = (Len(.Columns(4).HeaderText)) * 10
                .Columns(4).ReadOnly = True
                .Columns(4).Visible = False

            End With

            'All Inventory with CA/CL by In the Entity and Dealing Entity
            With dgCOAAll
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "In the book of Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "BookEntity"
                .Columns(0).Width = (Len(.Columns(0).HeaderText))

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Dealing Entity"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "DealEntity"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 20

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(2).HeaderText = "Inventory Code"
                .Columns(2).Tag = "Fin_Adv_StockCode"
                .Columns(2).Name = "InventoryCode"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 20

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(3).HeaderText = "Inventory Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "Inventory"
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 30

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Reference Entity"
                .Columns(4).Name = "BookEntityReference"
                .Columns(4).Width = (Len(.Columns(4).HeaderText)) * 10
                .Columns(4).ReadOnly = True
                ' As in dgCOA, both reference columns are hidden and read-only, so they only carry
                ' values for code and are never edited by the user.
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn())
                .Columns(5).HeaderText = "Reference Entity"
                .Columns(5).Name = "DealEntityReference"
                .Columns(5).Width = (Len(.Columns(5).HeaderText)) * 10
                .Columns(5).ReadOnly = True
                .Columns(5).Visible = False

            End With

            'Inter-Entity Book
            With dgCOAJournal
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "AccountCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccountDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30

                ' Debit and Credit use the numeric entry column. "Debit " keeps a trailing space,
                ' so both headers are 6 characters long and both columns come out at 6 × 26 = 156
                ' pixels.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                .Columns(2).Name = "Debit"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 26

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Name = "Credit"
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 26

            End With

            'Inter-Entity Exempt
            With dgCOAExclude
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity I"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "EntityI"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity II"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "EntityII"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Inventory Code"
                .Columns(2).Tag = "Fin_Adv_StockCode"
                .Columns(2).Name = "InventoryCode"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 17

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Inventory Description"
                .Columns(3).Tag = "Fin_Adv_StockCode"
                .Columns(3).Name = "Inventory"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 13

                ' The exclusion flag is the only editable check box in this grid. Its width is
                ' computed from column 2's header, "Inventory Code" with 14 characters, so 14 × 6
                ' gives 84 pixels.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn())
                .Columns(4).HeaderText = "Exclude all Account Codes"
                .Columns(4).Name = "Exclude"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 6
                .Columns(4).ReadOnly = False

            End With
#End Region

#Region "Select Inventory"
            ' A separate check box column is built for each grid, because one DataGridViewColumn
            ' instance cannot belong to two DataGridViews.
            Dim chkColSelectHCY As New DataGridViewCheckBoxColumn()
            With chkColSelectHCY
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgCOASelect
                .Rows.Clear()
                .Columns.Clear()

                ' The hidden column keeps each row's Fin_Adv_StockCode key next to the visible
                ' code and description.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Fin_Adv_StockCode"
                .Columns(0).Name = "Fin_Adv_StockCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Inventory Code"
                .Columns(1).Name = "Code"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 10
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Inventory Description"
                .Columns(2).Name = "Description"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 30
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                ' Add appends the check box after the three inserted columns, so "Select" ends up
                ' at index 3.
                .Columns.Add(chkColSelectHCY)

            End With

            ' GroupId is concatenated straight into the SQL text. NOLOCK reads without taking
            ' shared locks, so rows in uncommitted transactions can appear. Results come back
            ' ordered by Code.
            strSqlByBook = "SELECT Fin_Adv_StockCode, Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            dtsHeader = clsConnection.gf_ExecuteDataset(strSqlByBook)
            With dtsHeader
                ' If there is no table or no rows, the grid keeps its columns and stays empty.
                If .Tables.Count > 0 Then
                    Dim tblMaster As DataTable = dtsHeader.Tables(0)
                    If tblMaster.Rows.Count > 0 Then
                        ' Adds all blank rows in one call and then fills them by index. This
                        ' relies on the Rows.Clear above, which makes grid row r match table row
                        ' r.
                        dgCOASelect.Rows.Add(tblMaster.Rows.Count)
                        For r As Integer = 0 To tblMaster.Rows.Count - 1
                            dgCOASelect.Rows(r).Cells("Fin_Adv_StockCode").Value = tblMaster.Rows(r).Item("Fin_Adv_StockCode")
                            dgCOASelect.Rows(r).Cells("Code").Value = tblMaster.Rows(r).Item("Code")
                            dgCOASelect.Rows(r).Cells("Description").Value = tblMaster.Rows(r).Item("Description")
                            ' Every stock item starts out selected, so the user unticks the ones
                            ' to leave out.
                            dgCOASelect.Rows(r).Cells("Select").Value = True
                        Next
                    End If
                    tblMaster = Nothing
                End If
            End With
#End Region

#Region "Detail Entry"
            ' The check box column for dgDetailEntry is a fresh instance for the same reason as
            ' chkColSelectHCY.
            Dim Chk As New DataGridViewCheckBoxColumn()
            With Chk
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()
                'Table's hidden column
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Fin_Entity_Main_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 10
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Reference Entity"
                .Columns(2).Name = "EntityReference"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 10
                .Columns(2).ReadOnly = True

                ' Added after the inserted columns, so "Select" sits at index 3, after the hidden
                ' code, Description and EntityReference.
                .Columns.Add(Chk)

            End With
            ' The CTE merges main entities, flagged 'No', with reference entities, flagged 'Yes',
            ' into one three-column list sorted by Description across both sources. Reference
            ' codes come from Fin_EntityReference_Code but land in the Fin_Entity_Main_Code
            ' column, so the flag is what tells the two kinds apart. The leading semicolon ends
            ' any prior statement before WITH.
            strSqlByBook = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " &
                        "    ( " &
                        "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " &
                        "        WHERE Group_Code='" & clsData.GroupId & "' " &
                        "        UNION ALL " &
                        "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " &
                        "        WHERE GroupCode = '" & clsData.GroupId & "' " &
                        "    ) SELECT * FROM tblTemp ORDER BY Description"


            ' Releases the stock-item DataSet before the variable is pointed at the entity result.
            dtsHeader.Dispose()
            dtsHeader = clsConnection.gf_ExecuteDataset(strSqlByBook)

            ' Runs the identical query a second time, so dgEntityExclude binds to its own DataSet
            ' instead of the one read below.
            dtsHeaderByEntity = clsConnection.gf_ExecuteDataset(strSqlByBook)
            With dtsHeader
                If .Tables.Count > 0 Then
                    Dim tblMaster As DataTable = dtsHeader.Tables(0)
                    If tblMaster.Rows.Count > 0 Then
                        'Fill Data
                        dgDetailEntry.Rows.Add(tblMaster.Rows.Count)
                        For r As Integer = 0 To tblMaster.Rows.Count - 1
                            dgDetailEntry.Rows(r).Cells("Fin_Entity_Main_Code").Value = tblMaster.Rows(r).Item("Fin_Entity_Main_Code")
                            dgDetailEntry.Rows(r).Cells("Description").Value = tblMaster.Rows(r).Item("Description")
                            ' Copies the 'Yes'/'No' flag from the query, so the visible Reference
                            ' Entity column tells reference entities apart from main entities.
                            dgDetailEntry.Rows(r).Cells("EntityReference").Value = tblMaster.Rows(r).Item("EntityReference")

                        Next
                    End If
                    tblMaster = Nothing
                End If

            End With
#End Region


            ' A third check box instance, this one for dgEntityExclude.
            Dim chkColSelect As New DataGridViewCheckBoxColumn()
            With chkColSelect
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            'Entity in Details Entry
            With dgEntityExclude
                .Columns.Clear()
                ' Binding generates one column per table field: Fin_Entity_Main_Code, Description
                ' and EntityReference. The lines below rename or hide those columns by these
                ' names. Tables(0) is read without a Tables.Count check here, so a result with no
                ' table ends in the Catch.
                .DataSource = dtsHeaderByEntity.Tables(0)
                .Refresh()
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns("EntityReference").HeaderText = "Reference Entity"
                ' The unbound check box is appended after the generated columns. Its values live
                ' only in the grid, not in the bound table.
                .Columns.Add(chkColSelect)
            End With

            ' Makes the whole grid editable so the Select boxes can be ticked, while Description
            ' and EntityReference keep their own ReadOnly setting.
            dgDetailEntry.ReadOnly = False
            ' RowHeaderSelect lets a click on the row header select the full row, while a click in
            ' a cell selects only that cell.
            dgDetailEntry.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

#Region "Inter-Entity Elimination"
            With dgElimination
                .Rows.Clear()
                .Columns.Clear()

                ' Read-only columns in this file are shaded Beige (the stock code and description,
                ' the selling entity and NCI), so the colour marks cells the user cannot type in.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Selling Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "SellEntity"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns(0).Width = (Len(.Columns(0).HeaderText)) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Tax Category"
                .Columns(1).Tag = "Fin_TaxRateCode"
                .Columns(1).Name = "TaxCategory"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 20

                ' "% of Elimination" has 16 characters, and 16 × 12 gives 192 pixels. The same
                ' width is used in dgUserDefinePercentage.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(2).HeaderText = "% of Elimination"
                .Columns(2).Name = "Percentage"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 12

                ' NCI is a read-only numeric column, so its values are never typed into it
                ' directly. "NCI %" has 5 characters, and 5 × 48 gives 240 pixels.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(3).HeaderText = "NCI %"
                .Columns(3).Name = "NCI"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 48

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Reference Entity"
                .Columns(4).Name = "EntityReference"
                .Columns(4).Width = (Len(.Columns(4).HeaderText)) * 10
                .Columns(4).ReadOnly = True
                ' The hidden EntityReference column lets a row carry the reference flag without
                ' showing it.
                .Columns(4).Visible = False

            End With
#End Region

#Region "Inter-Entity User Define"
            ' Uses the same percentage and NCI layout as dgElimination, but here the selling
            ' entity is editable. The grid adds a Buying Entity, named EntityI/EntityII like
            ' dgCOAExclude, and has no hidden reference column.
            With dgUserDefinePercentage
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Selling Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "EntityI"
                .Columns(0).Width = (Len(.Columns(0).HeaderText)) * 25

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Buying Entity"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "EntityII"
                .Columns(1).Width = (Len(.Columns(1).HeaderText)) * 35

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(2).HeaderText = "% of Elimination"
                .Columns(2).Name = "Percentage"
                .Columns(2).Width = (Len(.Columns(2).HeaderText)) * 12

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(3).HeaderText = "NCI %"
                .Columns(3).Name = "NCI"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns(3).Width = (Len(.Columns(3).HeaderText)) * 48
            End With
#End Region

            ' Reached only after every grid has been laid out and both queries have been read.
            Return True
        Catch ex As Exception
            ' The exception goes to the shared error handler, and False tells the caller the setup
            ' did not complete.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region
End Class
