' Sets up and runs a screen for intercompany elimination records tied to associates: it shapes and
' fills the screen's grids and lookups, checks what the user entered, and writes or deletes a
' record across a main table and several child tables. The form starts with the public
' gf_IntializeForm. That call chains into the twelve-argument overload, then the private
' eight-argument one, and last loads sPeriodCode, which every percentage and associate lookup
' later uses to filter history by the period end date. A saved record is loaded with
' gf_RetrieveRecord, one type string per grid; saving runs gf_Validate and then gf_SaveRecord,
' which rewrites the main row and re-inserts every child row inside one transaction. Entity cells
' hold either a bare code with a separate 'No'/'Yes' column, or a combined Tag such as 15|No or
' 15|Yes, where 'No' marks an M_Entity_Main row and 'Yes' an M_EntityReference row.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class clsMAdvIntercoEliminationAsso
    Inherits clsData

#Region "Private Classes"
    ''' <summary>
    ''' Used only for the description check at the start of the public gf_Validate.
    ''' </summary>
    Private pclsTrxInterco As New clsTrxInterco
    ''' <summary>
    ''' Shared helper for the investing-company check, the grid checks on the entity and
    ''' default-stock grids, the tax category check, and the removal of an entity from the exclusion
    ''' grid when the user unticks it.
    ''' </summary>
    Private pclsMAdvIntercoEliminationSetup As New clsMAdvIntercoEliminationSetup
#End Region
    ''' <summary>
    ''' Period key of the current fiscal period, filled by gs_InitializePeriodCode and read by the
    ''' associate history query, the share queries and both hierarchy procedures. If no period
    ''' matches it keeps "0", and those lookups then ask for period code 0.
    ''' </summary>
    Private sPeriodCode As String = "0"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Entry point for preparing the screen. The twelve-argument overload runs first to build every
    ''' grid and lookup and to load the period code; only then is the list of saved records for the
    ''' current group bound to dgvSummary. Each summary row joins the main record to M_Entity_Main
    ''' through its sub group code, so a record whose sub group has no entity row is not listed. The
    ''' two code columns are hidden but remain in the bound table, so a selected row still carries
    ''' its keys.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgShareholdingPercentage As DrateTix.FMerge_DataGridViewEntry, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef dgEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Call gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgShareholdingPercentage, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgEffectivePercentage)

            Dim DsList As DataSet
            Dim sSQL As String

            'Retrieve Summary
            DsList = New DataSet
            sSQL = "SELECT Fin_AdvIntercoAsso_Code, Fin_Interco_Description, A.Fin_SubGroupCode, Description " & _
                    "FROM M_AdvInterco_EliminationAsso_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) " & _
                    "ON      A.Fin_SubGroupCode = B.Fin_Entity_Main_Code " & _
                    "WHERE Groupcode = '" & GroupId & "' " & _
                    "ORDER BY Fin_Interco_Description"
            ' Any exception here, including a missing column name in the Columns lookups below if
            ' the SELECT list changes, goes to the error handler with its True flag instead of
            ' reaching the form.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = DsList.Tables(0)
                .Refresh()
                .Columns("Fin_AdvIntercoAsso_Code").Visible = False
                .Columns("Fin_SubGroupCode").Visible = False
                .Columns("Fin_Interco_Description").HeaderText = "Transaction"
                .Columns("Description").HeaderText = "Sub Group"
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Builds the grids through the private overload first, then points each lookup at its query.
    ''' Each lookup receives only a connection string, the query parts and the column to display.
    ''' The group filter is built into the text from GroupId for every lookup except the allocate
    ''' segment list, which reads system parameters of type IntercoSegment. The period code is
    ''' loaded last, after all the grids and lookups are in place.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgShareholdingPercentage As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                     ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                     ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                     ByRef dgEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Call gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgShareholdingPercentage, dgCOAExclude, dgEntityExclude, dgEffectivePercentage)

            'Retrieve combo Investing company
            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                ' Only entities flagged IsGroup='True' are offered as investing company. The
                ' chosen Fin_Entity_Main_Code is saved as @Fin_SubGroupCode and is sent as
                ' @SubGroupCode to both hierarchy procedures in the percentage routines.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description From M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            'Retrieve combo Aggregate
            With cboAggregate
                .ConnectionString = clsConnection.strConnection
                ' Lists entities of the group that have at least one Trx_Entity_History row; the
                ' GROUP BY carried in the WhereClause folds their many history rows into one row
                ' per entity. gf_SaveRecord later stores the chosen code as either the aggregate
                ' entity or the aggregate group, depending on chkIsGroup.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                    "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Main WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'Retrieve combo allocate segment
            With cboAllocateSegment
                .ConnectionString = clsConnection.strConnection
                ' The value saved from this list is ParameterID, sent as @AllocateOfSegment, and
                ' the list is ordered by that ID rather than by description.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'IntercoSegment' "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

            'Retrieve combo tax rate category
            With cboTaxRateCategory
                .ConnectionString = clsConnection.strConnection
                ' Tax rate categories of the group, ordered by Code. The chosen Fin_TaxRateCode is
                ' saved on the main record, while each shareholding row keeps its own tax code in
                ' the Tag of its TaxCategory cell.
                .SetQuerry = "SELECT Fin_TaxRateCode, Code, Description FROM M_TaxRate_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' Must run before any percentage refresh or associate check, because those queries and
            ' procedures build their period filter from sPeriodCode.
            Call gs_InitializePeriodCode()

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds every entry grid from scratch. Other methods find cells by the column names set
    ''' here ("BookEntity", "DealEntityReference", "SellEntity", "SellingEntity", "Percentage",
    ''' "NCI", "Select", "EntityReference"). The delete helpers also rely on column positions 0 and
    ''' 1, so renaming or reordering breaks them. Failures are reported through the error handler.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgShareholdingPercentage As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim DsList As New DataSet
            Dim DsList1 As New DataSet
            Dim sSQL As String

            'Modify the structure of the datagrid for dgCOA
            With dgCOA
                ' Clearing rows and columns first lets this method run again on a form that is
                ' already loaded and still start from empty grids.
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' Cells of this column carry the entity code in their Tag, which gf_Validate,
                ' gf_ValidateDgDetail_DgCOA and gf_DataGridEntityDelete read. Whether that code is
                ' a main entity or an entity reference is kept apart in the hidden columns 3 and
                ' 4, not in the Tag.
                With .Columns(0)
                    .HeaderText = "In the book of Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "BookEntity"
                    ' Widths scale with header length. "In the book of Entity" has 21 characters,
                    ' so 21 × 12 gives 252 pixels; "Dealing Entity" below has 14, so 14 × 23 gives
                    ' 322.
                    .Width = Len(.HeaderText) * 12
                    .ReadOnly = True
                End With

                'Column 2
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(1)
                    .HeaderText = "Dealing Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "DealEntity"
                    .Width = Len(.HeaderText) * 23
                    .ReadOnly = True
                End With

                'Column 3
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                With .Columns(2)
                    .HeaderText = "Inventory Item Selection"
                    .Name = "InventorySelection"
                    .Width = Len(.HeaderText) * 8
                    .ReadOnly = True
                End With

                'Column 4
                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                ' Hidden, but read by name in gf_Validate, gf_ValidateDgDetail_DgCOA and
                ' gf_DataGridEntityDelete. It holds 'No' or 'Yes' for the entity in column 0 (and
                ' column 4 does the same for column 1), so neither column can be dropped just
                ' because the user never sees it.
                With .Columns(3)
                    .HeaderText = "Reference Entity"
                    .Name = "BookEntityReference"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                    .Visible = False
                End With

                'Column 5
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                With .Columns(4)
                    .HeaderText = "Reference Entity"
                    .Name = "DealEntityReference"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                    .Visible = False
                End With
            End With

            'Modify the structure of the datagrid for dgCOAAll
            With dgCOAAll
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(0)
                    .HeaderText = "In the book of Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "BookEntity"
                    .Width = Len(.HeaderText)
                End With

                'Column 2
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(1)
                    .HeaderText = "Dealing Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "DealEntity"
                    .Width = Len(.HeaderText) * 20
                End With

                'Column 3
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(2)
                    .HeaderText = "Inventory Code"
                    .Tag = "Fin_Adv_StockCode"
                    .Name = "InventoryCode"
                    .Width = Len(.HeaderText) * 20
                End With

                'Column 4
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(3)
                    .HeaderText = "Inventory Description"
                    .Tag = "Fin_COA_Code"
                    .Name = "Inventory"
                    .Width = Len(.HeaderText) * 30
                End With

                'Column 5
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                With .Columns(4)
                    .HeaderText = "Reference Entity"
                    .Name = "BookEntityReference"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                    .Visible = False
                End With

                'Column 6
                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                With .Columns(5)
                    .HeaderText = "Reference Entity"
                    .Name = "DealEntityReference"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                    .Visible = False
                End With
            End With

            ' Exclusion pairs. Unlike dgCOA, these entity cells hold a combined Tag of code|No or
            ' code|Yes, as the DetailsCOAExclude query returns it and as gf_SaveStockExclude
            ' splits it on the pipe. The Exclude check box switches a row between one stock item
            ' and all of them.
            With dgCOAExclude
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(0)
                    .HeaderText = "Entity I"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "EntityI"
                    .Width = Len(.HeaderText) * 20
                End With

                'Column 2
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(1)
                    .HeaderText = "Entity II"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "EntityII"
                    .Width = Len(.HeaderText) * 38
                End With

                'Column 3
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(2)
                    .HeaderText = "Inventory Code"
                    .Tag = "Fin_Adv_StockCode"
                    .Name = "InventoryCode"
                    .Width = Len(.HeaderText) * 17
                End With

                'Column 4
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(3)
                    .HeaderText = "Inventory Description"
                    .Tag = "Fin_Adv_StockCode"
                    .Name = "Inventory"
                    .Width = Len(.HeaderText) * 13
                End With

                'Column 5
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                ' The width borrows the 14-character "Inventory Code" header of column 2: 14 × 6 =
                ' 84 pixels, narrower than the 150 that its own 25-character header would give.
                With .Columns(4)
                    .HeaderText = "Exclude all Account Codes"
                    .Name = "Exclude"
                    .Width = Len(dgCOAExclude.Columns(2).HeaderText) * 6
                    .ReadOnly = False
                End With

            End With

            ' Each grid gets its own new check-box column object (IdColumn, IdColumn1, IdColumn2)
            ' because a DataGridView column instance can belong to only one grid at a time.
            Dim IdColumn As New DataGridViewCheckBoxColumn
            With IdColumn
                .HeaderText = "Select"
                .Name = "Select"
                ' Two-state, so a ticked or unticked cell holds True or False; the save loops test
                ' this value directly as a Boolean, and a cell never set holds Nothing, which they
                ' treat as unticked.
                .ThreeState = False
                .ReadOnly = False
            End With

            'Column Modification of dgCOASelect
            With dgCOASelect
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                ' Hidden key column. gf_SaveStockDefault saves this value, not the visible Code.
                With .Columns(0)
                    .HeaderText = "Fin_Adv_StockCode"
                    .Name = "Fin_Adv_StockCode"
                    .Visible = False
                End With

                'Column 2
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                With .Columns(1)
                    .HeaderText = "Inventory Code"
                    .Name = "Code"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                    ' Beige marks the read-only columns filled from the database, as on the
                    ' selling entity column of the shareholding grid.
                    .DefaultCellStyle.BackColor = Color.Beige
                End With

                'Column 3
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                With .Columns(2)
                    .HeaderText = "Inventory Description"
                    .Name = "Description"
                    .Width = Len(.HeaderText) * 30
                    .ReadOnly = True
                    .DefaultCellStyle.BackColor = Color.Beige
                End With

                'Column 4
                .Columns.Add(IdColumn)

            End With

            'Data Retrieval for dgvCOASelect. It should be called before retrieve dgv
            sSQL = "SELECT Fin_Adv_StockCode, Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            ' Every stock item of the group is loaded and starts ticked, so a new record defaults
            ' to all items.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)
            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no stock items the grid stays empty, and gf_Validate then rejects
                        ' the record with InvalidDgvBlank on dgCOASelect.
                        If .Rows.Count > 0 Then
                            ' Rows.Add(n) creates n empty rows in one call and the loop fills them
                            ' by index. This relies on the Clear above having emptied the grid, so
                            ' that grid row i lines up with table row i.
                            dgCOASelect.Rows.Add(.Rows.Count)
                            For iRowCount = 0 To .Rows.Count - 1
                                dgCOASelect.Rows(iRowCount).Cells("Fin_Adv_StockCode").Value = .Rows(iRowCount)("Fin_Adv_StockCode")
                                dgCOASelect.Rows(iRowCount).Cells("Code").Value = .Rows(iRowCount)("Code")
                                dgCOASelect.Rows(iRowCount).Cells("Description").Value = .Rows(iRowCount)("Description")
                                dgCOASelect.Rows(iRowCount).Cells("Select").Value = True
                            Next
                        End If
                    End With
                End If
            End With

            Dim IdColumn1 As New DataGridViewCheckBoxColumn
            With IdColumn1
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            'Column Modification of dgDetailEntry
            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                ' Holds either an M_Entity_Main code or an M_EntityReference code, and the
                ' EntityReference column says which. The same number can therefore appear twice,
                ' once from each source, so every lookup by entity must match both the code and
                ' the flag.
                With .Columns(0)
                    .HeaderText = "Fin_Entity_Main_Code"
                    .Name = "Fin_Entity_Main_Code"
                    .Visible = False
                End With

                'Column 2
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                With .Columns(1)
                    .HeaderText = "Description"
                    .Name = "Description"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                End With

                'Column 3
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                With .Columns(2)
                    .HeaderText = "Reference Entity"
                    .Name = "EntityReference"
                    .Width = Len(.HeaderText) * 10
                    .ReadOnly = True
                End With

                .Columns.Add(IdColumn1)
            End With

            'Retrieve values for dgDetailEntry
            sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " & _
                    "    (     " & _
                    "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code='" & GroupId & "'" & _
                    "         UNION ALL " & _
                    "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                    "        WHERE GroupCode = '" & GroupId & "'" & _
                    "     ) SELECT * FROM tblTemp ORDER BY Description"

            'Data Retrieval for dgvDetailEntry
            DsList.Dispose()
            ' The leading semicolon ends any earlier statement so that WITH parses as a common
            ' table expression. The query is fetched twice: DsList is copied value by value into
            ' dgDetailEntry's unbound rows, while DsList1's table becomes the live data source of
            ' dgEntityExclude, so edits in that grid change DsList1 only.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)
            DsList1 = clsConnection.gf_ExecuteDataset(sSQL)
            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The union sets EntityReference to 'No' for main entities and 'Yes'
                            ' for entity references. The Select column is left unset here, so no
                            ' entity starts ticked.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For iRowCount = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value = .Rows(iRowCount)("Fin_Entity_Main_Code")
                                dgDetailEntry.Rows(iRowCount).Cells("Description").Value = .Rows(iRowCount)("Description")
                                dgDetailEntry.Rows(iRowCount).Cells("EntityReference").Value = .Rows(iRowCount)("EntityReference")
                            Next
                        End If
                    End With
                End If
            End With

            Dim IdColumn2 As New DataGridViewCheckBoxColumn
            With IdColumn2
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            ' Columns are cleared but rows are not, because this grid is data-bound. Binding then
            ' generates the columns from the table, and the Select check box added afterwards is
            ' an extra unbound column at the end, filled by gf_SelectNotAssoExcl.
            With dgEntityExclude
                .Columns.Clear()

                'Data binding
                .DataSource = DsList1.Tables(0)
                .Refresh()

                'Hide the ID column
                .Columns("Fin_Entity_Main_Code").Visible = False

                'Modify header
                .Columns("Description").HeaderText = "Entity"
                .Columns("EntityReference").HeaderText = "Reference Entity"


                .Columns.Add(IdColumn2)

            End With

            ''Data Grid entity
            With dgDetailEntry
                ' Setting ReadOnly to False on the grid lets the Select check box be edited, while
                ' the text columns keep the ReadOnly = True set on each column above.
                .ReadOnly = False
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            End With

            'dgv shareholding
            Dim dguShareholding As DataGridViewButtonColumn
            ' UseColumnTextForButtonValue makes every button show the column Text "Update NCI %"
            ' instead of a cell value, and the empty DataPropertyName keeps the column unbound.
            ' The button's column name is "Recompute", not its caption.
            dguShareholding = New DataGridViewButtonColumn
            With dguShareholding
                .HeaderText = "Update NCI %"
                .Text = "Update NCI %"
                .Name = "Recompute"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgShareholdingPercentage
                'Modify the structure of the datagrid
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' SellEntity cells carry a bare entity code in their Tag, with the 'No'/'Yes' flag
                ' in the hidden EntityReference column. gf_SaveShareholding,
                ' gf_ValidateDgDetail_DgCOA, gf_DataGridEntityDeleteEntity and the
                ' effective-percentage refresh all read this layout.
                With .Columns(0)
                    .HeaderText = "Selling Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "SellEntity"
                    .ReadOnly = True
                    .DefaultCellStyle.BackColor = Color.Beige
                End With

                'Column 2
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(1)
                    .HeaderText = "Tax Category"
                    .Tag = "Fin_TaxRateCode"
                    .Name = "TaxCategory"
                End With

                'Column 3
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' gf_ValidateShareholding requires this and the NCI column to lie between 0 and
                ' 100 inclusive on rows with a seller, and gf_SaveShareholding sends both as
                ' Float.
                With .Columns(2)
                    .HeaderText = "Shareholding %"
                    .Name = "Percentage"
                End With

                'Column 4
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(3)
                    .HeaderText = "NCI %"
                    .Name = "NCI"
                End With

                'Column 5
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                With .Columns(4)
                    .HeaderText = "Reference Entity"
                    .Name = "EntityReference"
                    .ReadOnly = True
                    ' Hidden, but searched by gf_ValidateDgDetail_DgCOA and
                    ' gf_DataGridEntityDeleteEntity and read by gf_SaveShareholding to decide
                    ' which code column a row is written to.
                    .Visible = False
                End With


                'Needed to add dgvshareholding column here
                .Columns.Insert(5, dguShareholding)

                .Columns(5).Width = 110
                .Columns(3).Width = 150
                .Columns(2).Width = 150
                .Columns(1).Width = 150
                .Columns(0).Width = 200

            End With

            'dgv Effective Percentage
            Dim dguEffec As DataGridViewButtonColumn
            dguEffec = New DataGridViewButtonColumn
            With dguEffec
                .HeaderText = "Refresh"
                .Text = "Refresh"
                .Name = "Refresh"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgEffectivePercentage
                .Rows.Clear()
                .Columns.Clear()

                'Column 1
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' SellingEntity cells hold a combined code|No or code|Yes Tag, unlike SellEntity
                ' in the shareholding grid. gf_SaveEffectivePercentage and
                ' gf_DataGridEntityDeletion split it on the pipe. The duplicate check compares
                ' whole Tags, so the same number from both sources is not a duplicate.
                With .Columns(0)
                    .HeaderText = "Selling Entity"
                    .Tag = "Fin_Entity_Main_Code"
                    .Name = "SellingEntity"
                End With

                'Column 2
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(1)
                    .HeaderText = "Effective %"
                    .Name = "Percentage"
                End With

                'Column 3
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(2)
                    .HeaderText = "NCI %"
                    .Name = "NCI"
                End With

                'Needed to add dgticreset column here
                .Columns.Insert(3, dguEffec)

                .Columns(3).Width = 80
                .Columns(2).Width = 200
                .Columns(1).Width = 200
                .Columns(0).Width = 260

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Resolves the period key from CurrentPeriod and CurrentYear. The inner query turns the fiscal
    ''' year into its M_Year key, and the outer one picks the period of that year in the group. If
    ''' the year is missing, ISNULL turns its key into '' and no period matches. With no match
    ''' sPeriodCode keeps its earlier value, which is "0" on a fresh instance.
    ''' </summary>
    Private Sub gs_InitializePeriodCode()
        Dim sSQL As String
        Dim FinancialYear As String = CurrentYear
        Dim DsList As New DataSet
        ' Doubling single quotes keeps a quote in the year or period text from ending the SQL
        ' literal early; the same is done for CurrentPeriod below.
        FinancialYear = FinancialYear.Replace("'", "''")
        sSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                "AND FiscalPeriod = '" & Replace(CurrentPeriod, "'", "''") & "' AND " & _
                "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & vbTab & _
                "                          WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & FinancialYear & "'),'') "
        DsList = clsConnection.gf_ExecuteDataset(sSQL)
        With DsList
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first matching row is used, and its value is converted to the
                        ' String field.
                        sPeriodCode = .Rows(0).Item("Fin_Period_Code")
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns one result set for record sInterCoCode, chosen by sType. "Main", "Details",
    ''' "DetailsCOASelect", "DetailsCOAExclude", "DetailsShareholding", "EffectivePercentage" and
    ''' "DetailsCOADistinct" each pick a query; any other value, including an empty string, falls
    ''' through to the full stock-pair query. Quotes in the code are doubled before it goes into the
    ''' SQL. On an exception the error is reported and Nothing is returned, so callers must check
    ''' for Nothing before reading Tables.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef sType As String) As DataSet
        Try
            Dim sSQL As String = ""

            If sType = "Main" Then
                sSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & _
                        "' AND Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "Details" Then
                ' EntityReferenceCode comes back as 0 instead of NULL, matching the 0 that
                ' gf_SaveDetailEntry writes into whichever code column a row does not use.
                sSQL = "SELECT EntityCode, ISNULL(EntityReferenceCode,0) AS EntityReferenceCode FROM M_AdvInterco_EliminationAsso_Detail WITH (NOLOCK) " & _
                        "WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "DetailsCOASelect" Then
                sSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock_Default WITH (NOLOCK) " & _
                         "WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "DetailsCOAExclude" Then
                ' Each entity comes back as code|No or code|Yes, the Tag format that
                ' gf_SaveStockExclude splits. Both sides join a union of main entities (bit False,
                ' 'No') and entity references (bit True, 'Yes'), and ISNULL(flag, 0) lets a NULL
                ' flag match the main-entity side. The stock join is a LEFT JOIN, so an
                ' exclude-all row, which the save writes with stock code 0, is still returned; its
                ' Code and Description are NULL when no stock row matches.
                sSQL = "SELECT CAST(EntityCodeI AS NVARCHAR) + '|' + B.EnReference AS EntityCodeI, B.Description AS DescEntityI, " & _
                       "       CAST(EntityCodeII AS NVARCHAR) + '|' + C.EnReference AS EntityCodeII, C.Description AS DescEntityII, " & _
                       "       A.Fin_Adv_StockCode, D.Code, D.Description, ExcludeAllCode FROM M_AdvInterco_EliminationAsso_Stock_Exclude A WITH (NOLOCK) INNER JOIN" & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "     EntityCodeI = B.EntityCode And ISNULL(Entity1IsReference, 0) = B.EntityReference " & _
                       "     INNER JOIN" & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                       "     EntityCodeII = C.EntityCode And ISNULL(Entity2IsReference, 0) = C.EntityReference " & _
                       "     LEFT JOIN M_AdvInterCo_Stock_Main D WITH (NOLOCK) ON A.Fin_Adv_StockCode=D.Fin_Adv_StockCode" & _
                       " WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "DetailsShareholding" Then
                ' Folds the two code columns back into one: a non-zero EntityCode wins, otherwise
                ' EntityReferenceCode is used and EntityReference becomes 'Yes'. A row saved with
                ' EntityCode 0 and EntityReferenceCode 42 returns EntityCode 42 marked 'Yes'. The
                ' left joins keep rows whose entity or tax code has no match, with TaxRateCategory
                ' '' when the tax row is missing.
                sSQL = "SELECT CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN A.EntityCode ELSE A.EntityReferenceCode END AS EntityCode, " & _
                        "       CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN B.Description ELSE C.Description END AS Description, " & _
                        "       ISNULL(A.Fin_TaxRateCode,0) AS Fin_TaxRateCode, ISNULL(D.Description,'') AS TaxRateCategory, Percentage, NCIPercentage, " & _
                        "       CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN 'No' ELSE 'Yes' END AS EntityReference" & _
                        " FROM M_AdvInterco_EliminationAsso_Shareholding A WITH (NOLOCK)" & _
                        " LEFT JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                        "     ISNULL(A.EntityCode, 0) = B.Fin_Entity_Main_Code " & _
                        "     LEFT JOIN M_EntityReference C WITH (NOLOCK) ON ISNULL(A.EntityReferenceCode, 0) = C.Fin_EntityReference_Code" & _
                        "      LEFT JOIN M_TaxRate_Main D WITH (NOLOCK) ON ISNULL(A.Fin_TaxRateCode,0) = D.Fin_TaxRateCode" & _
                        " WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "EffectivePercentage" Then
                ' Same code|flag key shape as the exclusion query, here for the selling entity.
                ' The INNER JOIN drops rows whose entity is no longer in the current group's
                ' entity or reference lists.
                sSQL = "SELECT CAST(SellingEntityCode AS NVARCHAR) + '|' + B.EnReference AS SellingEntityCode, B.Description AS SellingEntity, " & _
                       "       Percentage, NCIPercentage FROM M_AdvInterco_EliminationAsso_EffectivePercentage A WITH (NOLOCK) INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "     SellingEntityCode = B.EntityCode AND ISNULL(SellingEntityReference, 0) = B.EntityReference WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            ElseIf sType = "DetailsCOADistinct" Then
                ' DISTINCT reduces the saved stock rows to one row per book/deal pair, since
                ' gf_SaveStock writes a pair once for each stock item. Codes and 'No'/'Yes' flags
                ' come back in separate columns, the layout of dgCOA with its hidden reference
                ' columns.
                sSQL = "SELECT DISTINCT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                       "                C.Description AS DescEntityDeal, B.EnReference AS BookEntityReference, C.EnReference AS DealEntityReference FROM M_AdvInterco_EliminationAsso_Stock A WITH (NOLOCK) INNER JOIN" & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "      Fin_Interco_EntityCode = B.EntityCode AND ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                       "      INNER JOIN " & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "        UNION ALL " & _
                       "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "              'Yes' AS EnReference " & _
                       "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                       "      Fin_Interco_EntityDealCode = C.EntityCode And ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                       "WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & _
                       "' ORDER BY B.Description, C.Description"
            Else
                ' Full stock rows with both entity sides and the stock item. Unlike the exclusion
                ' query, the INNER JOIN to M_AdvInterCo_Stock_Main drops any row whose stock code
                ' has no match there.
                sSQL = "SELECT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                       "       C.Description AS DescEntityDeal, A.Fin_Adv_StockCode, Code, D.Description, " & _
                       "       B.EnReference AS BookEntityReference , C.EnReference AS DealEntityReference FROM M_AdvInterco_EliminationAsso_Stock A WITH (NOLOCK) INNER JOIN" & _
                       "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                       "     Fin_Interco_EntityCode = B.EntityCode And ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                       "     INNER JOIN " & _
                       "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                       "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                       "       UNION ALL " & _
                       "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                       "             'Yes' AS EnReference " & _
                       "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                       "     Fin_Interco_EntityDealCode = C.EntityCode AND ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                       "     INNER JOIN M_AdvInterCo_Stock_Main D WITH (NOLOCK) ON A.Fin_Adv_StockCode=D.Fin_Adv_StockCode " & _
                       "WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Checks the screen in a fixed order and stops at the first failing check, clearing earlier
    ''' ErrorProvider marks first. Most failures also switch TabEntityCOASelection to the tab that
    ''' holds the problem. The shareholding, effective-percentage and dgvCOA checks are the ones
    ''' that mark every bad cell before returning. The result is True only when every check passes;
    ''' an exception is reported and yields False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef txtUnrealProfAggregateCode As DrateTix.FMerge_TextBox, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sInterCoCode As String, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As System.Windows.Forms.TabControl, ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, ByRef dgvShareholding As DrateTix.FMerge_DataGridViewEntry, ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry, ByRef btnAutoGen As System.Windows.Forms.Button, ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iErrCount As Integer

            ErrorProvider.Clear()
            gf_Validate = True

            If Not pclsTrxInterco.gf_Validate(ErrorProvider, txtIntercoDesc, True) Then
                gf_Validate = False
                Exit Function
            End If

            If Not pclsMAdvIntercoEliminationSetup.gf_ValidateInvestingCo(ErrorProvider, cboInvestingCo) Then
                gf_Validate = False
                Exit Function
            End If

            ' The aggregate lookup fails only when its Text is exactly empty, while the allocate
            ' segment check below trims first.
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, clsError.resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            ' Only an empty grid is rejected here; rows that exist but are all unticked pass this
            ' particular check.
            If dgDetailEntry.Rows.Count = 0 Then
                ErrorProvider.SetError(dgDetailEntry, clsError.resourcesError.GetString("InvalidDgvBlank"))
                TabEntityCOASelection.SelectTab("TabpEntity")
                gf_Validate = False
                Exit Function
            End If

            If dgCOASelect.Rows.Count = 0 Then
                ErrorProvider.SetError(dgCOASelect, clsError.resourcesError.GetString("InvalidDgvBlank"))
                TabEntityCOASelection.SelectTab("TabpCOADefault")
                gf_Validate = False
                Exit Function
            End If

            If cboAllocateSegment.Text.Trim = "" Then
                ErrorProvider.SetError(cboAllocateSegment, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            If txtUnrealProfAggregateCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtUnrealProfAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                TabEntityCOASelection.SelectTab("TabpSetting")
                gf_Validate = False
                Exit Function
            End If

            ' The duplicate-description query runs after all the field checks above have passed.
            If Not gf_Validate(txtIntercoDesc, sInterCoCode, ErrorProvider) Then
                gf_Validate = False
                Exit Function
            End If

            With pclsMAdvIntercoEliminationSetup
                If Not .gf_Validate(dgDetailEntry, TabEntityCOASelection, "TabpEntity", ErrorProvider) Then
                    gf_Validate = False
                    Exit Function
                End If

                If Not .gf_Validate(dgCOASelect, TabEntityCOASelection, "TabpCOADefault", ErrorProvider) Then
                    gf_Validate = False
                    Exit Function
                End If

                If Not .gf_Validate(cboTaxRateCategory, ErrorProvider) Then
                    gf_Validate = False
                    Exit Function
                End If

            End With

            If Not gf_ValidateShareholding(dgvShareholding, TabEntityCOASelection) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_ValidateEffectivePercentage(dgvEffectivePercentage, TabEntityCOASelection) Then
                gf_Validate = False
                Exit Function
            End If

            ' An empty dgvCOA is flagged on btnAutoGen rather than on the grid itself.
            With dgvCOA
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(btnAutoGen, clsError.resourcesError.GetString("noInvEliminationMatch"))
                    TabEntityCOASelection.SelectTab("TabpCOA")
                    gf_Validate = False
                    Exit Function
                End If

                If .Rows.Count > 0 Then
                    Dim sBookEntity As Boolean
                    Dim sDealEntity As Boolean

                    ' Each pair needs at least one side that is a main entity (reference 'No')
                    ' accepted by gf_IsEntityAsso. A side marked 'Yes' is never looked up and
                    ' counts as False. So book entity 10 marked 'No' with a latest history type of
                    ' "3" passes even when the deal side is a reference, while a pair with two
                    ' 'Yes' sides always fails. Each row costs up to two database queries.
                    For iRowCount = 0 To .Rows.Count - 1
                        sBookEntity = False
                        sDealEntity = False
                        If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("BookEntityReference").Value) = "No" Then
                            sBookEntity = gf_IsEntityAsso(.Rows(iRowCount).Cells("BookEntity").Tag)

                        End If
                        If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("DealEntityReference").Value) = "No" Then
                            sDealEntity = gf_IsEntityAsso(.Rows(iRowCount).Cells("DealEntity").Tag)
                        End If

                        'At least one of them must be an associate company
                        If sBookEntity = False And sDealEntity = False Then
                            .Rows(iRowCount).Cells("BookEntity").ErrorText = clsError.resourcesError.GetString("BookEntityDealEntityMustAsso")
                            .Rows(iRowCount).Cells("DealEntity").ErrorText = clsError.resourcesError.GetString("BookEntityDealEntityMustAsso")
                            iErrCount = iErrCount + 1
                        End If

                    Next

                End If

                ' All failing rows are marked before this point; iErrCount starts from VB's
                ' default of 0.
                If Not iErrCount = 0 Then
                    TabEntityCOASelection.SelectTab("TabpCOA")
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Rejects a description already used by another record of the same group. The text is trimmed
    ''' and its quotes doubled before it goes into the SQL. When sInterCoCode is set, the record's
    ''' own row is excluded, so saving record 7 under its unchanged description finds no clash,
    ''' while a new record reusing that description does.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, ByRef sInterCoCode As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean

        Try
            gf_Validate = True

            Dim dsList As New DataSet
            Dim strSQL As String

            Dim sDesc As String
            sDesc = txtIntercoDesc.Text.Trim
            sDesc = sDesc.Replace("'", "''")

            strSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK) WHERE Groupcode = '" & GroupId & "' " & _
                      "AND Fin_Interco_Description = '" & sDesc & "' "

            If Not sInterCoCode = "" Then
                strSQL = strSQL & "AND Fin_AdvIntercoAsso_Code <> '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            dsList = clsConnection.gf_ExecuteDataset(strSQL)
            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks only rows that have a selling entity and skips those whose SellEntity Tag is empty.
    ''' Such a row needs a tax category Tag, and its Shareholding % and NCI % must be filled and lie
    ''' between 0 and 100 inclusive: 100 passes, while 100.5 or -1 fails. Every bad cell gets
    ''' ErrorText, so all problems show at once. If any were found, the shareholding tab is selected
    ''' and False is returned.
    ''' </summary>
    Public Function gf_ValidateShareholding(ByRef dgvShareholding As DrateTix.FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As System.Windows.Forms.TabControl) As Boolean
        Try
            Dim iErrCount As Integer = 0
            gf_ValidateShareholding = True

            With dgvShareholding
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If Not clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellEntity").Tag) = "" Then
                            'Tax category
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("TaxCategory").Tag) = "" Then
                                .Rows(iRowCount).Cells("TaxCategory").ErrorText = clsError.resourcesError.GetString("MissTaxRateCat")
                                iErrCount = iErrCount + 1
                            End If

                            'Shareholding %
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("Percentage").Value) = "" Then
                                .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                ' The range tests run only on cells that passed the blank test
                                ' above, so an empty cell is reported as missing and is not read
                                ' as 0.
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) < 0 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) > 100 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If

                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("NCI").Value) = "" Then
                                .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) < 0 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) > 100 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If

                        End If
                    Next
                End If
            End With

            If Not iErrCount = 0 Then
                TabEntityCOASelection.SelectTab("TabpShareholdingPercentage")
                gf_ValidateShareholding = False
                Exit Function
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateShareholding = False
        End Try
    End Function

    ''' <summary>
    ''' Runs two passes. The first clears each row's old ErrorText and then applies three
    ''' overlapping rules. A row with a selling entity needs both percentages in 0..100. A row with
    ''' a non-zero Effective % needs an entity, a valid Effective % and an NCI %. A row with a
    ''' non-zero NCI % needs an entity and a valid Effective %. A row with no entity and both values
    ''' 0 or blank passes. The duplicate pass runs only when the first found nothing.
    ''' </summary>
    Private Function gf_ValidateEffectivePercentage(ByRef dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As System.Windows.Forms.TabControl) As Boolean
        Try
            Dim iErrCount As Integer = 0
            Dim iDupCount As Integer = 0
            gf_ValidateEffectivePercentage = True

            With dgvEffectivePercentage
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        .Rows(iRowCount).Cells("SellingEntity").ErrorText = ""
                        .Rows(iRowCount).Cells("Percentage").ErrorText = ""
                        .Rows(iRowCount).Cells("NCI").ErrorText = ""

                        ' Rule for rows with a seller: both percentages are required and
                        ' range-checked, the same way gf_ValidateShareholding checks its grid.
                        If Not clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellingEntity").Tag) = "" Then
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("Percentage").Value) = "" Then
                                .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) < 0 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) > 100 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If

                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("NCI").Value) = "" Then
                                .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) < 0 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) > 100 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If
                        End If

                        'Effective %
                        If Not clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) = 0 Then
                            ' Reached when Effective % is non-zero. A value on a row with no
                            ' seller is an error, so Effective % 25 with no selling entity marks
                            ' the SellingEntity cell.
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellingEntity").Tag) = "" Then
                                .Rows(iRowCount).Cells("SellingEntity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                iErrCount = iErrCount + 1
                            End If

                            If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) < 0 Then
                                .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            End If
                            If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) > 100 Then
                                .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            End If

                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("NCI").Value) = "" Then
                                .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) < 0 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) > 100 Then
                                    .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If
                        End If

                        'NCI %
                        If Not clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) = 0 Then
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellingEntity").Tag) = "" Then
                                .Rows(iRowCount).Cells("SellingEntity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                iErrCount = iErrCount + 1
                            End If
                            If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("Percentage").Value) = "" Then
                                .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) < 0 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                                If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value) > 100 Then
                                    .Rows(iRowCount).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                    iErrCount = iErrCount + 1
                                End If
                            End If
                            If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) < 0 Then
                                .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            End If
                            If clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("NCI").Value) > 100 Then
                                .Rows(iRowCount).Cells("NCI").ErrorText = clsError.resourcesError.GetString("InvAdvIntercoPercentage")
                                iErrCount = iErrCount + 1
                            End If
                        End If
                    Next
                End If
            End With
            If Not iErrCount = 0 Then
                TabEntityCOASelection.SelectTab("TabpEffectivePercentage")
                gf_ValidateEffectivePercentage = False
                Exit Function
            End If

            ' Compares each row's Tag with every later row's Tag, so a duplicate pair marks only
            ' the earlier row. With rows 0 and 2 both holding 15|No, row 0 gets
            ' ErrSellingDuplicate and row 2 stays clear. The comparison uses whole code|flag Tags,
            ' so 15|No and 15|Yes count as different sellers.
            iDupCount = 0
            With dgvEffectivePercentage
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        If Not clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellingEntity").Tag) = "" Then
                            If Not iRowCount = .Rows.Count - 1 Then
                                For iComp = iRowCount + 1 To .Rows.Count - 1
                                    If Not clsExtended.IsDBStrNull(.Rows(iComp).Cells("SellingEntity").Tag) = "" Then
                                        If .Rows(iRowCount).Cells("SellingEntity").Tag = .Rows(iComp).Cells("SellingEntity").Tag Then
                                            .Rows(iRowCount).Cells("SellingEntity").ErrorText = clsError.resourcesError.GetString("ErrSellingDuplicate")
                                            iDupCount = iDupCount + 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With
            If Not iDupCount = 0 Then
                TabEntityCOASelection.SelectTab("TabpEffectivePercentage")
                gf_ValidateEffectivePercentage = False
                Exit Function
            End If



        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateEffectivePercentage = False
        End Try

    End Function

    ''' <summary>
    ''' Handles a click on the Select cell of dgDetailEntry row ClickRow. A ticked cell needs no
    ''' check. An unticked entity is searched for by code and 'No'/'Yes' flag, first as book or deal
    ''' entity in dgCOA and then, only if not found there, as selling entity in dgShareHolding. An
    ''' entity used in neither simply stays unticked. A used entity is either ticked again or, with
    ''' the user's consent, removed from every dependent grid.
    ''' </summary>
    Public Function gf_ValidateDgDetail_DgCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                              ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef ClickColumn As Integer, _
                                              ByRef ClickRow As Integer, _
                                              ByRef chkLockUnselect As System.Windows.Forms.CheckBox, _
                                              ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgShareHolding As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ErrorProvider.Clear()

            Dim iCount As Integer = 0
            Dim iEntCode As Integer
            Dim sEntReference As String

            ' Both values are read before the Select test, so a ClickRow outside the grid ends in
            ' the catch block and is reported, with nothing changed.
            iEntCode = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value
            sEntReference = dgDetailEntry.Rows(ClickRow).Cells("EntityReference").Value

            If dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True Then Exit Function

            With dgCOA
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' Stops at the first pair that uses the entity on either side; one hit is
                        ' enough to trigger the lock or the removal prompt.
                        If clsExtended.IsDBNumberNull(.Rows(iRow).Cells("BookEntity").Tag) = iEntCode And clsExtended.IsDBStrNull(.Rows(iRow).Cells("BookEntityReference").Value) = sEntReference Then
                            'Increase count
                            iCount = iCount + 1
                            'Exit from loop
                            Exit For

                        ElseIf clsExtended.IsDBNumberNull(.Rows(iRow).Cells("DealEntity").Tag) = iEntCode And clsExtended.IsDBStrNull(.Rows(iRow).Cells("DealEntityReference").Value) = sEntReference Then
                            'Increase count
                            iCount = iCount + 1
                            'Exit from loop
                            Exit For

                        End If
                    Next
                End If
            End With

            ' dgShareHolding is searched only when dgCOA had no match, since one use is enough.
            If iCount = 0 Then

                With dgShareHolding
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(iRow).Cells("SellEntity").Tag) = iEntCode And clsExtended.IsDBStrNull(.Rows(iRow).Cells("EntityReference").Value) = sEntReference Then
                                'Increase count
                                iCount = iCount + 1
                                'Exit from loop
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If

            If iCount > 0 Then

                ' With chkLockUnselect ticked the removal is refused outright: after the message,
                ' the row is ticked again, undoing the user's click.
                If chkLockUnselect.Checked = True Then
                    Dim sMsg As String = ""
                    sMsg = "InvalidEntityExisttAdvInterco"
                    Dim n As DialogResult
                    n = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    If n = DialogResult.OK Then
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    End If
                    Exit Function
                Else


                    Dim iCountRows As Integer = 0
                    Dim sMsg As String = ""
                    sMsg = "Do you want to remove this entity and all its Entity & Account Codes Exclusion or Interco Group Selection Tab? "
                    Dim n As DialogResult
                    ' Yes goes on to remove the entity everywhere; No and Cancel both tick the row
                    ' again.
                    n = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)

                    If n = DialogResult.Yes Then
                        ' The clicked row is already unticked here, so the count covers only the
                        ' other selected entities, and more than one must remain. With three
                        ' ticked before the click the count is 2 and the removal proceeds; with
                        ' two ticked it is 1 and the row is ticked again.
                        For NewRow = 0 To dgDetailEntry.Rows.Count - 1
                            If dgDetailEntry.Rows(NewRow).Cells("Select").Value = True Then iCountRows = iCountRows + 1
                        Next

                        If iCountRows > 1 Then
                            Dim sEntityCode As String

                            sEntityCode = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value

                            ' Each grid is cleared with a helper that matches its entity layout.
                            ' The effective-percentage grid has a combined code|flag Tag in column
                            ' 0. The exclusion grid goes through the setup class. dgCOAAll and
                            ' dgCOA have bare codes in columns 0 and 1 with separate reference
                            ' columns. The shareholding grid has a bare code in column 0 with one
                            ' reference column.
                            Call gf_DataGridEntityDeletion(dgEffectivePercentage, sEntityCode, sEntReference)
                            Call pclsMAdvIntercoEliminationSetup.gf_DataGridEntityDeletion(dgCOAExclude, sEntityCode, sEntReference)
                            Call gf_DataGridEntityDelete(dgCOAAll, sEntityCode, "BookEntityReference", "DealEntityReference", sEntReference)
                            Call gf_DataGridEntityDelete(dgCOA, sEntityCode, "BookEntityReference", "DealEntityReference", sEntReference)
                            Call gf_DataGridEntityDeleteEntity(dgShareHolding, sEntityCode, "EntityReference", sEntReference)

                        Else
                            sMsg = "The total entity not allow less than two"
                            Call gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True 'Revert back to true

                        End If
                    ElseIf n = DialogResult.No Then
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    ElseIf n = DialogResult.Cancel Then
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    End If

                End If

            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Writes the whole record in one transaction: first the main row through an insert or update
    ''' procedure, then the child rows from each grid. For an existing record, the old child rows
    ''' are removed first through gf_DeleteRecord with bAll False, which works inside this
    ''' transaction and leaves the main row for the update procedure to change. Any failing step,
    ''' including the audit entry, rolls the transaction back and stops the save.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sInterCoCode As String, _
                                  ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                  ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                  ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                  ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                  ByRef txtUnrealProfAggregate As System.Windows.Forms.TextBox, _
                                  ByRef txtUPIntercoDesc As System.Windows.Forms.TextBox, _
                                  ByRef ChkUnrealProfReminder As System.Windows.Forms.CheckBox, _
                                  ByRef ChkUnrealProfAutoReversal As System.Windows.Forms.CheckBox, _
                                  ByRef chkUnrealProfReclassType As System.Windows.Forms.CheckBox, _
                                  ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                  ByRef dgvShareholding As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, _
                                  ByRef dgEffectivePercentage As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String, _
                                  ByRef txtUPReamrks As DrateTix.FMerge_TextBox, _
                                  ByRef chkIncludeAssoOnEntOrEntRef As System.Windows.Forms.CheckBox, _
                                  ByRef chkRevenueEntitySegment As System.Windows.Forms.CheckBox) As Boolean
        Try
            Dim sTrxScreen As String = ""
            Dim sHistoryRemark As String = ""
            Dim sOldValue As String = ""

            Dim pGroupParam As SqlClient.SqlParameter
            Dim pAggregateEntityCodeParam As SqlClient.SqlParameter
            Dim pAggregateGroupCodeParam As SqlClient.SqlParameter
            Dim pInterCoCodeParam As SqlClient.SqlParameter
            Dim pIntercoDescriptionParam As SqlClient.SqlParameter
            Dim pSubGroupCodeParam As SqlClient.SqlParameter
            Dim pUnrealProfAggregateCode As SqlClient.SqlParameter
            Dim pUnrealProfCheckReminder As SqlClient.SqlParameter
            Dim pUnrealProfCheckAutoReversal As SqlClient.SqlParameter
            Dim pUnrealProfreclasstype As SqlClient.SqlParameter
            Dim pAllocateOfSegment As SqlClient.SqlParameter
            Dim pTaxRateCategory As SqlClient.SqlParameter

            Dim pUnrealProfRemarks As SqlClient.SqlParameter
            Dim pIncludeAssoOnEntOrEntRef As SqlClient.SqlParameter
            Dim pRevenueEntitySegment As SqlClient.SqlParameter

            Dim pAdvIntercoParam As SqlClient.SqlParameter

            Dim sProcName As String

            ' @Fin_AdvIntercoAsso_Code carries 0 on insert. The record key itself travels in
            ' @Fin_AdvIntercoCodeReturn: as an output on insert, and as an input holding
            ' sInterCoCode on update.
            pAdvIntercoParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            pIntercoDescriptionParam = New SqlClient.SqlParameter("@Fin_IntercoDescription", SqlDbType.NVarChar, 100)
            pGroupParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pSubGroupCodeParam = New SqlClient.SqlParameter("@Fin_SubGroupCode", SqlDbType.Int)
            pAggregateEntityCodeParam = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pAggregateGroupCodeParam = New SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            pUnrealProfAggregateCode = New SqlClient.SqlParameter("@UnrealProfAggregateCode", SqlDbType.NVarChar, 100)
            pUnrealProfCheckReminder = New SqlClient.SqlParameter("@UnrealProfCheckReminder", SqlDbType.Bit)
            pUnrealProfCheckAutoReversal = New SqlClient.SqlParameter("@UnrealProfCheckAutoReversal", SqlDbType.Bit)
            pUnrealProfreclasstype = New SqlClient.SqlParameter("@UnrealProfreclassType", SqlDbType.Bit)
            pAllocateOfSegment = New SqlClient.SqlParameter("@AllocateOfSegment", SqlDbType.Int)
            pTaxRateCategory = New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            pUnrealProfRemarks = New SqlClient.SqlParameter("@UnrealProfRemarks", SqlDbType.NVarChar, 500)
            pIncludeAssoOnEntOrEntRef = New SqlClient.SqlParameter("@IncludeAssoOnEntOrEntRef", SqlDbType.Bit)
            pRevenueEntitySegment = New SqlClient.SqlParameter("@RevenueEntitySegment", SqlDbType.Bit)

            pInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoCodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()
            ' An empty sInterCoCode means a new record.
            If sInterCoCode = "" Then
                sProcName = "Finproc_M_AdvInterco_EliminationAsso_MainInsert"
                pInterCoCodeParam.Direction = ParameterDirection.Output
                pInterCoCodeParam.Value = ""
                pAdvIntercoParam.Value = 0
                sTrxScreen = "Insert"
            Else
                ' The old description is read before the child rows are deleted and the main row
                ' is updated, so the history remark can still name it. Renaming "Stock A" to
                ' "Stock B" records: Description has been change from "Stock A" to "Stock B". An
                ' unchanged description leaves the remark empty.
                sOldValue = gf_RetrieveRecord(sInterCoCode)
                If Not sOldValue = Trim(txtIntercoDesc.Text) Then
                    sHistoryRemark = "Description has been change from """ & sOldValue & """ to """ & Trim(txtIntercoDesc.Text) & """"
                End If

                sProcName = "Finproc_M_AdvInterco_EliminationAsso_MainUpdate"
                pInterCoCodeParam.Value = sInterCoCode
                ' With bAll False, gf_DeleteRecord runs only the child-row delete procedure and
                ' neither opens nor commits a transaction. If it fails, this method rolls back and
                ' leaves with its default return value.
                If Not gf_DeleteRecord(sInterCoCode, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sTrxScreen = "Update"
            End If

            pIntercoDescriptionParam.Value = Trim(txtIntercoDesc.Text)
            pGroupParam.Value = GroupId
            pSubGroupCodeParam.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            ' chkIsGroup decides which of the two aggregate columns gets the chosen code, and the
            ' other is written as 0. Code 12 with the box ticked saves AggregateEntityCode 0 and
            ' AggregateGroupCode 12.
            If chkIsGroup.Checked Then
                pAggregateEntityCodeParam.Value = 0
                pAggregateGroupCodeParam.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                pAggregateEntityCodeParam.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                pAggregateGroupCodeParam.Value = 0
            End If
            ' The stored code is the aggregate text followed directly by the trimmed description
            ' text, with no separator, so "UP" and "Sales" become "UPSales".
            pUnrealProfAggregateCode.Value = txtUnrealProfAggregate.Text & Trim(txtUPIntercoDesc.Text)
            pUnrealProfCheckReminder.Value = ChkUnrealProfReminder.Checked
            pUnrealProfCheckAutoReversal.Value = ChkUnrealProfAutoReversal.Checked
            pUnrealProfreclasstype.Value = chkUnrealProfReclassType.Checked
            ' The allocate segment and tax rate lookups give their ParameterID and Fin_TaxRateCode
            ' key columns, matching the queries set up in the twelve-argument gf_IntializeForm.
            pAllocateOfSegment.Value = cboAllocateSegment.Text("ParameterID")
            pTaxRateCategory.Value = cboTaxRateCategory.Text("Fin_TaxRateCode")
            pUnrealProfRemarks.Value = Trim(txtUPReamrks.Text)
            pIncludeAssoOnEntOrEntRef.Value = chkIncludeAssoOnEntOrEntRef.Checked
            pRevenueEntitySegment.Value = chkRevenueEntitySegment.Checked

            '#############################################################################################################
            'Failed in audit trial, rollback and exit function
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", pIntercoDescriptionParam.Value, "", "", "", "", "", "", "", sHistoryRemark, sTrxScreen, True, "") Then
                ' The audit entry is written before the main procedure runs, inside the same
                ' transaction, and records the new description with "Insert" or "Update". If it
                ' fails, the save stops before the main procedure is called.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            '#############################################################################################################
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvIntercoParam, pIntercoDescriptionParam, pGroupParam, pSubGroupCodeParam, pAggregateEntityCodeParam, pAggregateGroupCodeParam, pUnrealProfAggregateCode, pUnrealProfCheckReminder, pUnrealProfCheckAutoReversal, pUnrealProfreclasstype, pAllocateOfSegment, pTaxRateCategory, pUnrealProfRemarks, pIncludeAssoOnEntOrEntRef, pRevenueEntitySegment, pInterCoCodeParam)

            ' On insert the procedure has filled the output with the new key. Copying it into
            ' pAdvIntercoParam gives every child save the same key, for new and existing records
            ' alike.
            pAdvIntercoParam.Value = pInterCoCodeParam.Value

            ' Children are written in this order: entities, default stock, exclusions,
            ' shareholding, effective percentages, and stock pairs last. Each helper catches its
            ' own exceptions, reports them and returns False, and this method then rolls back.
            If Not gf_SaveDetailEntry(pAdvIntercoParam.Value, dgDetailEntry) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If Not gf_SaveStockDefault(pAdvIntercoParam.Value, dgCOASelect) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If Not gf_SaveStockExclude(pAdvIntercoParam.Value, dgCOAExclude) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveShareholding(pAdvIntercoParam.Value, dgvShareholding) = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveEffectivePercentage(pAdvIntercoParam.Value, dgEffectivePercentage) = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If Not gf_SaveStock(pAdvIntercoParam.Value, dgCOAAll) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Reached only after every child save has returned True.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' An exception from the main procedure or from reading the lookups and parameters
            ' lands here; the transaction is rolled back and False is returned.
            Call gclsError.gf_ErrorHandler(ex, True)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per ticked entity and skips rows whose Select value is False or
    ''' unset. The single code goes into EntityCode or EntityReferenceCode depending on the
    ''' 'No'/'Yes' flag, and the other gets 0: code 42 marked 'Yes' is sent as EntityCode 0 and
    ''' EntityReferenceCode 42. The same three parameter objects are reused, with their values
    ''' overwritten for each row.
    ''' </summary>
    Private Function gf_SaveDetailEntry(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveDetailEntry = True

            Dim sProcName As String

            Dim pAdvInterCoCodeParam As SqlClient.SqlParameter
            Dim EntityCodeParam As SqlClient.SqlParameter
            Dim EntityRefCodeParam As SqlClient.SqlParameter

            sProcName = "Finproc_M_AdvInterco_EliminationAsso_DetailInsert"
            pAdvInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            EntityCodeParam = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            EntityRefCodeParam = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        'Only the selected entities are saved
                        If .Rows(iRowCount).Cells("Select").Value Then
                            pAdvInterCoCodeParam.Value = sFinCode
                            ' Any flag other than "No" is treated as an entity reference.
                            If .Rows(iRowCount).Cells("EntityReference").Value = "No" Then
                                EntityCodeParam.Value = .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                                EntityRefCodeParam.Value = 0
                            Else
                                EntityCodeParam.Value = 0
                                EntityRefCodeParam.Value = .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                            End If

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam, EntityCodeParam, EntityRefCodeParam)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveDetailEntry = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts one default-stock row for each ticked item of dgCOASelect, keyed by the hidden
    ''' Fin_Adv_StockCode column rather than the visible Code.
    ''' </summary>
    Private Function gf_SaveStockDefault(ByRef sFinCode As String, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveStockDefault = True

            Dim sProcName As String

            Dim pAdvIntercoParam As SqlClient.SqlParameter
            Dim pInventoryParam As SqlClient.SqlParameter

            sProcName = "Finproc_M_AdvInterco_EliminationAsso_Stock_DefaultInsert"
            pAdvIntercoParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            pInventoryParam = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)

            With dgCOASelect
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        'Only the selected inventory items are saved
                        If .Rows(iRowCount).Cells("Select").Value Then
                            pAdvIntercoParam.Value = sFinCode
                            pInventoryParam.Value = .Rows(iRowCount).Cells("Fin_Adv_StockCode").Value
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvIntercoParam, pInventoryParam)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStockDefault = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Writes one exclusion row for each grid row whose two entity Tags are both non-empty. Each
    ''' Tag is split on the pipe into code and flag, so 15|No and 8|Yes give EntityCodeI 15,
    ''' EntityCodeII 8, Entity1IsReference False and Entity2IsReference True; any flag other than
    ''' "No" counts as a reference. A ticked Exclude box saves ExcludeAllCode 1 with stock code 0;
    ''' otherwise it saves ExcludeAllCode 0 with the InventoryCode cell's Tag.
    ''' </summary>
    Private Function gf_SaveStockExclude(ByRef sFinCode As String, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveStockExclude = True

            Dim sProcName As String

            Dim pAdvInterCoCodeParam As SqlClient.SqlParameter
            Dim EntityCodeIParam As SqlClient.SqlParameter
            Dim EntityCodeIIParam As SqlClient.SqlParameter
            Dim pExcludeAllCodeParam As SqlClient.SqlParameter
            Dim pInventoryParam As SqlClient.SqlParameter
            Dim pBoolParam As SqlClient.SqlParameter
            Dim pBool2Param As SqlClient.SqlParameter


            sProcName = "Finproc_M_AdvInterco_EliminationAsso_Stock_ExcludeInsert"
            pAdvInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            EntityCodeIParam = New SqlClient.SqlParameter("@EntityCodeI", SqlDbType.Int)
            EntityCodeIIParam = New SqlClient.SqlParameter("@EntityCodeII", SqlDbType.Int)
            pExcludeAllCodeParam = New SqlClient.SqlParameter("@ExcludeAllCode", SqlDbType.Bit)
            pInventoryParam = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            pBoolParam = New SqlClient.SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            pBool2Param = New SqlClient.SqlParameter("@Entity2IsReference", SqlDbType.Bit)

            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        With .Rows(iRowCount)
                            ' > "" is a string comparison that holds for any non-empty text, so it
                            ' works as a not-blank test.
                            If clsExtended.IsDBStrNull(.Cells("EntityI").Tag) > "" And clsExtended.IsDBStrNull(.Cells("EntityII").Tag) > "" Then 'Validate the Entity1 and 2 cannot be blank
                                Dim sArrEntityI() As String
                                sArrEntityI = Split(Trim(CStr(.Cells("EntityI").Tag)), "|")

                                Dim sArrEntityII() As String
                                sArrEntityII = Split(Trim(CStr(.Cells("EntityII").Tag)), "|")

                                If sArrEntityI.Length > 0 Then
                                    If sArrEntityII.Length > 0 Then
                                        pAdvInterCoCodeParam.Value = sFinCode
                                        EntityCodeIParam.Value = sArrEntityI(0)
                                        EntityCodeIIParam.Value = sArrEntityII(0)
                                        If .Cells("Exclude").Value = True Then
                                            pExcludeAllCodeParam.Value = 1
                                            pInventoryParam.Value = 0
                                        Else
                                            pExcludeAllCodeParam.Value = 0
                                            pInventoryParam.Value = .Cells("InventoryCode").Tag
                                        End If
                                        If sArrEntityI(1) = "No" Then
                                            pBoolParam.Value = False
                                        Else
                                            pBoolParam.Value = True
                                        End If
                                        If sArrEntityII(1) = "No" Then
                                            pBool2Param.Value = False
                                        Else
                                            pBool2Param.Value = True
                                        End If

                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam, EntityCodeIParam, EntityCodeIIParam, pExcludeAllCodeParam, pInventoryParam, pBoolParam, pBool2Param)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStockExclude = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts one row per grid row that has a SellEntity Tag. Here the Tag is a bare code, routed
    ''' to EntityCode or EntityReferenceCode by the EntityReference column in the same way as
    ''' gf_SaveDetailEntry. The tax code is the TaxCategory cell's Tag as it stands, and both
    ''' percentages pass through clsExtended.IsDBNumberNull before being sent as Float.
    ''' </summary>
    Private Function gf_SaveShareholding(ByRef sFinCode As String, ByRef dgvShareholding As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveShareholding = True

            Dim sProcName As String

            Dim EntityCodeParam As SqlClient.SqlParameter
            Dim pAdvInterCoCodeParam As SqlClient.SqlParameter
            Dim EntityRefCodeParam As SqlClient.SqlParameter
            Dim pTaxCatParam As SqlClient.SqlParameter
            Dim pPercentageParam As SqlClient.SqlParameter
            Dim pNCIPercentageParam As SqlClient.SqlParameter

            sProcName = "Finproc_M_AdvInterco_EliminationAsso_ShareholdingInsert"
            pAdvInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            EntityCodeParam = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pTaxCatParam = New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            pPercentageParam = New SqlClient.SqlParameter("@Percentage", SqlDbType.Float)
            pNCIPercentageParam = New SqlClient.SqlParameter("@NCIPercentage", SqlDbType.Float)
            EntityRefCodeParam = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)

            With dgvShareholding
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        With .Rows(iRowCount)
                            If clsExtended.IsDBStrNull(.Cells("SellEntity").Tag) > "" Then
                                pAdvInterCoCodeParam.Value = sFinCode

                                If .Cells("EntityReference").Value = "No" Then
                                    EntityCodeParam.Value = .Cells("SellEntity").Tag
                                    EntityRefCodeParam.Value = 0
                                Else
                                    EntityCodeParam.Value = 0
                                    EntityRefCodeParam.Value = .Cells("SellEntity").Tag
                                End If
                                pTaxCatParam.Value = .Cells("TaxCategory").Tag
                                pPercentageParam.Value = clsExtended.IsDBNumberNull(.Cells("Percentage").Value)
                                pNCIPercentageParam.Value = clsExtended.IsDBNumberNull(.Cells("NCI").Value)

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam, EntityCodeParam, pTaxCatParam, pPercentageParam, pNCIPercentageParam, EntityRefCodeParam)
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveShareholding = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts one row per grid row that has a SellingEntity Tag. The Tag is code|flag, split on
    ''' the pipe into the code and a bit that is False for "No" and True otherwise, so 15|Yes saves
    ''' selling entity 15 with SellingEntityReference True.
    ''' </summary>
    Private Function gf_SaveEffectivePercentage(ByRef sFinCode As String, ByRef dgvEffectivePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveEffectivePercentage = True

            Dim sProcName As String

            Dim pAdvInterCoCodeParam As SqlClient.SqlParameter
            Dim pEntityCodeParam As SqlClient.SqlParameter
            Dim pNCIParam As SqlClient.SqlParameter
            Dim pPercentageParam As SqlClient.SqlParameter
            Dim EntityRefCodeParam As SqlClient.SqlParameter


            sProcName = "Finproc_M_AdvInterco_EliminationAsso_EffectivePercentageInsert"
            pAdvInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            pEntityCodeParam = New SqlClient.SqlParameter("@SellingEntityCode", SqlDbType.Int)
            pPercentageParam = New SqlClient.SqlParameter("@Percentage", SqlDbType.Float)
            pNCIParam = New SqlClient.SqlParameter("@NCIPercentage", SqlDbType.Float)
            EntityRefCodeParam = New SqlClient.SqlParameter("@SellingEntityReference", SqlDbType.Bit)

            With dgvEffectivePercentage
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        With .Rows(iRowCount)
                            If Not clsExtended.IsDBStrNull(.Cells("SellingEntity").Tag) = "" Then
                                Dim sArrEntity() As String
                                sArrEntity = Split(Trim(CStr(.Cells("SellingEntity").Tag)), "|")
                                If sArrEntity.Length > 0 Then
                                    pAdvInterCoCodeParam.Value = sFinCode
                                    pEntityCodeParam.Value = sArrEntity(0)
                                    pPercentageParam.Value = clsExtended.IsDBNumberNull(.Cells("Percentage").Value)
                                    pNCIParam.Value = clsExtended.IsDBNumberNull(.Cells("NCI").Value)
                                    If sArrEntity(1) = "No" Then
                                        EntityRefCodeParam.Value = False
                                    Else
                                        EntityRefCodeParam.Value = True
                                    End If
                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam, pEntityCodeParam, pPercentageParam, pNCIParam, EntityRefCodeParam)
                                End If
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveEffectivePercentage = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts one stock-pair row for each dgCOAAll row that has book entity, deal entity and
    ''' Inventory Tags. Unlike the exclusion grid, these entity cells hold bare codes, and the
    ''' 'No'/'Yes' flags sit in the hidden reference columns; any value other than "No" is saved as
    ''' a reference. The stock code sent is the Tag of the Inventory column.
    ''' </summary>
    Private Function gf_SaveStock(ByRef sFinCode As String, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveStock = True

            Dim sProcName As String

            Dim FinInterCoCodeParam As SqlClient.SqlParameter
            Dim IntercoEntityCodeParam As SqlClient.SqlParameter
            Dim IntercoEntityDealCodeParam As SqlClient.SqlParameter
            Dim InventoryCodeParam As SqlClient.SqlParameter
            Dim BookEntityRefCodeParam As SqlClient.SqlParameter
            Dim DealEntityRefCodeParam As SqlClient.SqlParameter

            sProcName = "Finproc_M_AdvInterco_EliminationAsso_StockInsert"
            FinInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            IntercoEntityCodeParam = New SqlClient.SqlParameter("@Fin_IntercoEntityCode", SqlDbType.Int)
            IntercoEntityDealCodeParam = New SqlClient.SqlParameter("@Fin_IntercoEntityDealCode", SqlDbType.Int)
            InventoryCodeParam = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            BookEntityRefCodeParam = New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            DealEntityRefCodeParam = New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            With dgCOAAll
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        With .Rows(iRowCount)
                            If clsExtended.IsDBStrNull(.Cells("BookEntity").Tag) > "" And clsExtended.IsDBStrNull(.Cells("DealEntity").Tag) > "" And clsExtended.IsDBStrNull(.Cells("Inventory").Tag) > "" Then 'Validate the Entity1 and 2 cannot be blank
                                FinInterCoCodeParam.Value = sFinCode
                                IntercoEntityCodeParam.Value = .Cells("BookEntity").Tag
                                IntercoEntityDealCodeParam.Value = .Cells("DealEntity").Tag
                                InventoryCodeParam.Value = .Cells("Inventory").Tag
                                If .Cells("BookEntityReference").Value = "No" Then
                                    BookEntityRefCodeParam.Value = False
                                Else
                                    BookEntityRefCodeParam.Value = True
                                End If

                                If .Cells("DealEntityReference").Value = "No" Then
                                    DealEntityRefCodeParam.Value = False
                                Else
                                    DealEntityRefCodeParam.Value = True
                                End If
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, FinInterCoCodeParam, IntercoEntityCodeParam, IntercoEntityDealCodeParam, InventoryCodeParam, BookEntityRefCodeParam, DealEntityRefCodeParam)

                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStock = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed description of one record in the current group, or an empty string when
    ''' the record is missing or the query fails; failures are not reported. gf_SaveRecord uses it
    ''' for the history remark and gf_DeleteRecord for the audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Try
            gf_RetrieveRecord = ""
            Dim sSQL As String
            Dim DsRet As New DataSet
            sSQL = "SELECT Fin_Interco_Description FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & _
                  "' AND Fin_AdvIntercoAsso_Code = '" & Replace(sFinCode, "'", "''") & "'"

            DsRet = clsConnection.gf_ExecuteDataset(sSQL)

            With DsRet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("Fin_Interco_Description"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes a record's child rows. When bAll is True it also writes a Delete audit entry and
    ''' removes the main row, all inside a transaction it opens and commits itself. With bAll False
    ''' it touches no transaction, so it runs inside gf_SaveRecord's. An empty code returns False at
    ''' once without touching the database. On an exception the rollback happens only when bAll is
    ''' True, and the error is reported in both cases.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sInterCoCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim sProcName As String
            Dim pAdvInterCoCodeParam As SqlClient.SqlParameter
            Dim sQueryValue As String = ""

            If sInterCoCode = "" Then Exit Function

            If bAll Then clsConnection.gf_BeginTrans()

            pAdvInterCoCodeParam = New SqlClient.SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            pAdvInterCoCodeParam.Value = sInterCoCode

            sProcName = "Finproc_M_AdvInterco_EliminationAsso_Delete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam)

            'Audit Trial****************************************************************************************************************
            If bAll = True Then
                ' The description is read after the child delete but before the main delete, while
                ' the main row still exists. Reading it later would log an empty description.
                sQueryValue = gf_RetrieveRecord(sInterCoCode)
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", sQueryValue, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                '****************************************************************************************************************************

                sProcName = "Finproc_M_AdvInterco_EliminationAsso_Main_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pAdvInterCoCodeParam)
            End If

            If bAll Then clsConnection.gf_CommitTrans()

            gf_DeleteRecord = True

        Catch ex As Exception
            If bAll Then clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the stock item with code sFinCode from the current group's stock list; there is no
    ''' Try here, so a query error reaches the caller.
    ''' </summary>
    Public Function gf_RetrieveAdvIntercoSetup(ByRef sFinCode As String) As DataSet
        Dim sSQL As String

        sSQL = "SELECT Fin_Adv_StockCode, Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
        gf_RetrieveAdvIntercoSetup = clsConnection.gf_ExecuteDataset(sSQL)

    End Function

    ''' <summary>
    ''' Removes every row whose column 0 Tag, split on the pipe, matches sEntity and
    ''' sEntityReference: entity 15 with "No" removes 15|No and keeps 15|Yes. Rows are walked from
    ''' last to first so that RemoveAt does not shift rows still to be visited. Exceptions are
    ''' swallowed, which can leave the grid partly cleared without any message.
    ''' </summary>
    Private Function gf_DataGridEntityDeletion(ByRef dgdataGridView As DrateTix.FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReference As String) As Boolean
        Try
            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iRowCount = .RowCount - 1 To 0 Step -1
                        If Not clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(0).Tag) = "" Then
                            Dim sEntArray() As String
                            sEntArray = Split(Trim(.Rows(iRowCount).Cells(0).Tag), "|")
                            If sEntArray.Length > 0 Then
                                If sEntArray(0) = sEntity And sEntArray(1) = sEntityReference Then
                                    dgdataGridView.Rows.RemoveAt(iRowCount)
                                End If
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Removes each row where the column 0 Tag matches together with the first reference column, or
    ''' the column 1 Tag matches together with the second. VB's And binds tighter than Or, so the
    ''' test reads as (book side matches) Or (deal side matches), and either side is enough. Walking
    ''' from the bottom keeps RemoveAt from skipping rows; errors are swallowed.
    ''' </summary>
    Private Function gf_DataGridEntityDelete(ByRef dgdataGridView As DrateTix.FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntReferenceCol1Name As String, ByRef sEntReferenceCol2Name As String, ByRef sEntityReference As String) As Boolean
        Try
            'Delete rows where the entity is in column 1 or column 2
            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iRowCount = .RowCount - 1 To 0 Step -1
                        If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(0).Tag) = sEntity And clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(sEntReferenceCol1Name).Value) = sEntityReference Or clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(1).Tag) = sEntity And clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(sEntReferenceCol2Name).Value) = sEntityReference Then
                            dgdataGridView.Rows.RemoveAt(iRowCount)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Removes rows whose column 0 Tag, read as a number, equals sEntity and whose named reference
    ''' column holds sEntityReference. It is used on the shareholding grid, whose Tags are bare
    ''' codes; errors are swallowed.
    ''' </summary>
    Private Function gf_DataGridEntityDeleteEntity(ByRef dgdataGridView As DrateTix.FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReferenceColName As String, ByRef sEntityReference As String) As Boolean
        Try

            'Delete rows where the entity is in column 1
            With dgdataGridView
                .Refresh()
                If .RowCount > 0 Then
                    For iRowCount = .RowCount - 1 To 0 Step -1
                        If clsExtended.IsDBNumberNothing(.Rows(iRowCount).Cells(0).Tag) = sEntity And clsExtended.IsDBStrNull(.Rows(iRowCount).Cells(sEntityReferenceColName).Value) = sEntityReference Then
                            dgdataGridView.Rows.RemoveAt(iRowCount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills Percentage and NCI in row iRowIndex of objDataTable for selling entity sEntityCode,
    ''' using the _Asso hierarchy procedure with the current group, period and investing company.
    ''' Nothing happens when no investing company is chosen. The procedure's text result becomes
    ''' Percentage, and NCI is 100 minus it, except for a main entity accepted by gf_IsEntityAsso,
    ''' whose NCI comes from gs_RetrieveAssoParentInfo. An empty result blanks both cells;
    ''' exceptions are swallowed.
    ''' </summary>
    Public Sub gs_RetrievePercentageElimination(ByRef sEntityCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef objDataTable As DataTable, ByRef iRowIndex As Integer)
        Try
            If cboInvestingCo.Text.Trim = "" Then Exit Sub

            Dim sProcName As String
            Dim pGroupParam As SqlClient.SqlParameter
            Dim pPeriodParam As SqlClient.SqlParameter
            Dim pSellingParam As SqlClient.SqlParameter
            Dim pSubGroupParam As SqlClient.SqlParameter
            Dim pPercentageResultParam As SqlClient.SqlParameter


            sProcName = "Finproc_Trx_Hierachy_Relationship_AdvInterco_Asso"
            pGroupParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pSellingParam = New SqlClient.SqlParameter("@SellingEntityCode", SqlDbType.Int)
            pPeriodParam = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            pSubGroupParam = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            pPercentageResultParam = New SqlClient.SqlParameter("@PercentageResult", SqlDbType.NVarChar, 20)

            pGroupParam.Value = GroupId
            pSellingParam.Value = sEntityCode
            pPeriodParam.Value = sPeriodCode
            pSubGroupParam.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")

            ' InputOutput with a starting value of "", so the parameter carries a value going in;
            ' if it still reads "" afterwards, that is treated below as no result.
            pPercentageResultParam.Direction = ParameterDirection.InputOutput
            pPercentageResultParam.Value = ""

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, pGroupParam, pSellingParam, pPeriodParam, pSubGroupParam, pPercentageResultParam)

            With objDataTable
                With .Rows(iRowIndex)

                    If Not pPercentageResultParam.Value = "" Then
                        .Item("Percentage") = clsExtended.IsDBNumberNull(pPercentageResultParam.Value)
                        If .Item("EntityReference") = "Yes" Then
                            ' (1 - p / 100) × 100 equals 100 - p: a result of 60 gives NCI 40, and
                            ' 100 gives 0.
                            .Item("NCI") = (1 - (clsExtended.IsDBNumberNull(pPercentageResultParam.Value) / 100)) * 100
                        Else
                            If Not gf_IsEntityAsso(sEntityCode) Then
                                .Item("NCI") = (1 - (clsExtended.IsDBNumberNull(pPercentageResultParam.Value) / 100)) * 100
                            Else
                                Dim sNCI As String = ""
                                ' pSubGroupParam.Value, the investing company code, is passed as
                                ' sGroupCode, so gs_RetrieveAssoParentInfo returns 0 when the
                                ' associate's immediate holder is that company.
                                Call gs_RetrieveAssoParentInfo(sEntityCode, pSubGroupParam.Value, sNCI)
                                .Item("NCI") = sNCI
                            End If
                        End If
                    Else
                        .Item("Percentage") = ""
                        .Item("NCI") = ""
                    End If

                End With
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes the effective percentage and NCI of a selling entity into row iRowIndex of
    ''' objDataTable, taking both from gs_RetrieveEffectivePercentageCellRefresh. The two cells are
    ''' written even when the refresh leaves them as empty strings. Nothing is written when no
    ''' investing company is chosen, and exceptions are swallowed.
    ''' </summary>
    Public Sub gs_RetrieveEffectivePercentage(ByRef sEntityCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef sEntityReference As String, ByRef objDataTable As DataTable, ByRef iRowIndex As Integer, ByRef dgvShareHolding As DrateTix.FMerge_DataGridViewEntry)
        Try
            If cboInvestingCo.Text.Trim = "" Then Exit Sub

            Dim sPercentage As String = ""
            Dim sNCI As String = ""

            Call gs_RetrieveEffectivePercentageCellRefresh(sEntityCode, cboInvestingCo, sEntityReference, sPercentage, sNCI, dgvShareHolding)

            With objDataTable
                With .Rows(iRowIndex)
                    .Item("Percentage") = sPercentage
                    .Item("NCI") = sNCI
                End With
            End With
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Computes a selling entity's effective percentage through the hierarchy procedure without the
    ''' _Asso suffix and returns it, with its NCI, through the ByRef strings. NCI is 100 minus the
    ''' percentage for entity references and for main entities that gf_IsEntityAsso rejects. For a
    ''' main entity that it accepts, NCI is that entity's Shareholding % from dgvShareHolding minus
    ''' the effective percentage. An empty result blanks both outputs; an exception leaves them as
    ''' they were.
    ''' </summary>
    Public Sub gs_RetrieveEffectivePercentageCellRefresh(ByRef sEntityCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef sEntityReference As String, ByRef sPercentage As String, ByRef sNCI As String, ByRef dgvShareHolding As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim sProcName As String
            Dim sResult As String = ""
            Dim dPercentage As Double
            Dim dPercentageSellEntity As Double
            sProcName = "Finproc_Trx_Hierachy_Relationship_AdvInterco"

            Dim pGroupParam As SqlClient.SqlParameter
            Dim pBookEntityParam As SqlClient.SqlParameter
            Dim pPeriodParam As SqlClient.SqlParameter
            Dim pSubGroupParam As SqlClient.SqlParameter
            Dim pPercentageResultParam As SqlClient.SqlParameter

            pGroupParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pBookEntityParam = New SqlClient.SqlParameter("@SellingEntityCode", SqlDbType.Int)
            pPeriodParam = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            pSubGroupParam = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            pPercentageResultParam = New SqlClient.SqlParameter("@PercentageResult", SqlDbType.NVarChar, 20)

            pGroupParam.Value = GroupId
            pBookEntityParam.Value = sEntityCode
            pPeriodParam.Value = sPeriodCode
            pSubGroupParam.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")

            pPercentageResultParam.Direction = ParameterDirection.InputOutput
            pPercentageResultParam.Value = ""

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, pGroupParam, pBookEntityParam, pPeriodParam, pSubGroupParam, pPercentageResultParam)
            ' A NULL output parameter also becomes "" here and is treated as no result.
            sResult = clsExtended.IsDBStrNull(pPercentageResultParam.Value)

            If Not sResult = "" Then
                sPercentage = clsExtended.IsDBNumberNull(sResult)
                If sEntityReference = "Yes" Then
                    sNCI = ((1 - (clsExtended.IsDBNumberNull(sResult) / 100)) * 100)
                Else
                    If Not gf_IsEntityAsso(sEntityCode) Then
                        sNCI = ((1 - (clsExtended.IsDBNumberNull(sResult) / 100)) * 100)
                    Else
                        dPercentageSellEntity = 0
                        With dgvShareHolding
                            If .Rows.Count > 0 Then
                                For iRowCount = 0 To .Rows.Count - 1
                                    If Not clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("SellEntity").Tag) = "" Then
                                        If clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("EntityReference").Value) = "No" Then
                                            ' The Tag is compared with the code directly. Only the
                                            ' first matching row marked 'No' counts, and with no
                                            ' match the base stays 0.
                                            If .Rows(iRowCount).Cells("SellEntity").Tag = sEntityCode Then
                                                dPercentageSellEntity = clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("Percentage").Value)
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End With

                        dPercentage = 0
                        ' Shareholding % 30 with an effective 18 gives NCI 12.
                        dPercentage = (dPercentageSellEntity - clsExtended.IsDBNumberNull(sPercentage))
                        sNCI = dPercentage
                    End If
                End If
            Else
                sPercentage = ""
                sNCI = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Allows the delete unless the record already appears in
    ''' Trx_AdvInterCoAsso_UP_ET_Batch_Details; in that case the LevelThreeFour message is shown and
    ''' False returned. An empty code returns True without a query. A query error is reported and
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateDeleteRecord(ByRef sFinCode As String) As Boolean
        Dim lDataset As DataSet
        Dim sSQLText As String

        Try
            gf_ValidateDeleteRecord = True

            If sFinCode = "" Then Exit Function

            'Validate existence in upto transaction
            lDataset = New DataSet
            sSQLText = "SELECT * FROM Trx_AdvInterCoAsso_UP_ET_Batch_Details WITH (NOLOCK) WHERE Fin_AdvIntercoAsso_Code = '" & Replace(sFinCode, "'", "''") & "'"
            lDataset.Dispose()
            lDataset = clsConnection.gf_ExecuteDataset(sSQLText)
            If Not gf_ValidateDeleteRecordDetail(lDataset) Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gf_ValidateDeleteRecord = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Any row in the first table blocks the delete, while an empty result or no table lets it
    ''' pass. An exception gives False without a message.
    ''' </summary>
    Private Function gf_ValidateDeleteRecordDetail(ByRef lDataset As DataSet) As Boolean

        Try
            gf_ValidateDeleteRecordDetail = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            gf_ValidateDeleteRecordDetail = False
                            Exit Function

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateDeleteRecordDetail = False
        End Try

    End Function

    ''' <summary>
    ''' Pre-ticks the Select column on the visible rows of dgEntityExclude. Entity reference rows
    ''' are ticked. A main entity is unticked when any of its Trx_Entity_History rows has
    ''' EntityTypeCode 3, whatever the date, and ticked otherwise. This differs from
    ''' gf_IsEntityAsso, which reads only the latest row up to the period end. Hidden rows keep
    ''' their value, one query runs per visible main entity, and errors are swallowed.
    ''' </summary>
    Public Function gf_SelectNotAssoExcl(ByRef dgEntityExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim bSelectCheck As Boolean
            Dim iCount As Integer

            Dim DsList As New DataSet
            Dim sSQL As String

            With dgEntityExclude
                For iCount = 0 To .Rows.Count - 1
                    If .Rows(iCount).Visible Then
                        ' Only 'No' rows are looked up, since the query reads M_Entity_Main and
                        ' the codes of entity references come from another table.
                        If .Rows(iCount).Cells("EntityReference").Value = "No" Then
                            bSelectCheck = True
                            sSQL = "SELECT A.Fin_Entity_Main_Code, Description, EntityTypeCode FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                                    "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "WHERE Group_Code = '" & GroupId & "' AND EntityTypeCode = 3 AND " & _
                                    "      A.Fin_Entity_Main_Code = '" & .Rows(iCount).Cells("Fin_Entity_Main_Code").Value & "'"
                            DsList = clsConnection.gf_ExecuteDataset(sSQL)
                            With DsList
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            bSelectCheck = False
                                        End If
                                    End With
                                End If
                            End With
                            .Rows(iCount).Cells("Select").Value = bSelectCheck
                        Else
                            .Rows(iCount).Cells("Select").Value = True
                        End If
                    End If
                Next
            End With
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the entity's latest history row up to the current period end has
    ''' EntityTypeCode "3". No history, any other type, or an error gives False. The period comes
    ''' from sPeriodCode, so the form must be initialised first; if two history rows share the
    ''' latest date, only row 0 is read.
    ''' </summary>
    Public Function gf_IsEntityAsso(ByRef sEntityCode As String) As Boolean
        Dim DsList As New DataSet
        Dim sTSQL As String
        Try
            gf_IsEntityAsso = False
            sTSQL = ""
            DsList = New DataSet

            ' The query text is built by the shared helper, so this check and
            ' gs_RetrieveAssoParentInfo read the same latest history row.
            ps_InitializeAssoTSQL(sEntityCode, sTSQL)

            DsList = clsConnection.gf_ExecuteDataset(sTSQL)
            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Check for associate company
                            If .Rows(0).Item("EntityTypeCode") = "3" Then
                                gf_IsEntityAsso = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_IsEntityAsso = False
        End Try

    End Function

    ''' <summary>
    ''' Builds, without running, the query for an entity's latest Trx_Entity_History row on or
    ''' before the end date of period sPeriodCode. Both dates pass through CONVERT style 106, which
    ''' drops the time of day, so an entry made during the period's last day still counts. The inner
    ''' query finds the latest TrxDate, and the join returns the full row, including the immediate
    ''' holding company and entity type.
    ''' </summary>
    Private Sub ps_InitializeAssoTSQL(ByRef sEntityCode As String, ByRef sTSQL As String)
        Try

            'Latest entity history record up to the period end date
            sTSQL = "SELECT A.Fin_Entity_Main_Code, Imediate_Holding_Company_Code, EntityTypeCode FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN " & _
                     "     (SELECT Fin_Entity_Main_Code, MAX(TrxDate) AS TrxDate " & _
                     "      FROM Trx_Entity_History WITH (NOLOCK) " & _
                     "      WHERE Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                     "            CONVERT(DATETIME, CONVERT(CHAR(25), TrxDate, 106)) <= " & _
                     "            CONVERT(DATETIME, CONVERT(CHAR(25), (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                     "                                                 WHERE Fin_Period_Code = '" & sPeriodCode & "'), 106)) " & _
                     "      GROUP BY Fin_Entity_Main_Code) X ON " & _
                     "     A.Fin_Entity_Main_Code = X.Fin_Entity_Main_Code And A.TrxDate = X.TrxDate"

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Derives an associate's NCI percentage from its holding chain, everything as of the current
    ''' period end. It finds the entity's immediate holder and returns 0 when that holder is the
    ''' group's smallest entity code or equals sGroupCode. Otherwise it finds the holder's own
    ''' immediate holder, sums the shares the holder has issued and the shares that parent bought
    ''' into it, and returns 100 minus the owned percentage. Any exception leaves "0".
    ''' </summary>
    Public Sub gs_RetrieveAssoParentInfo(ByRef sEntityCode As String, ByRef sGroupCode As String, ByRef sAssoNCIPercentage As String)

        Try
            Dim sSQL As String = ""
            Dim DsList As New DataSet
            Dim sResultHolding As String = "0"
            Dim sResultParentHolding As String = "0"
            Dim sResultMaxGroup As String = "0"
            Dim dNCISubsidiary As Double = 0
            Dim dNCITotalShareIssued As Double = 0


            ' Set first, so every early exit and any swallowed exception returns "0".
            sAssoNCIPercentage = "0"
            'Locate the immediate holding company of the entity
            Call ps_InitializeAssoTSQL(sEntityCode, sSQL)
            DsList = clsConnection.gf_ExecuteDataset(sSQL)

            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sResultHolding = .Rows(0).Item("Imediate_Holding_Company_Code")
                        End If
                    End With
                End If
            End With

            'Via Entity Main
            sSQL = "SELECT MIN(Fin_Entity_Main_Code) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'"
            ' The smallest entity code of the group is kept in sResultMaxGroup, and a holder equal
            ' to it gets no NCI below.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)

            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sResultMaxGroup = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            'If the holding company is the group level then there is no NCI
            If sResultHolding = sResultMaxGroup Then
                sAssoNCIPercentage = "0"
                Exit Sub
            End If

            ' A holder equal to sGroupCode, the investing company passed in, also gives 0.
            If sResultHolding = sGroupCode Then
                sAssoNCIPercentage = "0"
                Exit Sub
            End If

            'Locate the holding company of the holding company
            Call ps_InitializeAssoTSQL(sResultHolding, sSQL)
            ' The same latest-history query, now run for the holder, gives the parent whose
            ' purchases are summed below; without history it stays "0".
            DsList = clsConnection.gf_ExecuteDataset(sSQL)
            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sResultParentHolding = .Rows(0).Item("Imediate_Holding_Company_Code")
                        End If
                    End With
                End If
            End With

            'Via Total share issued
            sSQL = "SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) FROM M_Entity_TotalShareIssued WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & sResultHolding & "' AND " & _
                    "       CONVERT(DATETIME, CONVERT(CHAR(25), TrxDate, 106)) <= " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(25), (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                    "                                           WHERE Fin_Period_Code = '" & sPeriodCode & "'), 106))"

            ' Sums every share issue of the holder dated up to the period end, not only the latest
            ' one.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)

            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dNCITotalShareIssued = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            'Check for subsidiary shareholding one
            sSQL = "SELECT ISNULL(SUM(ISNULL(NoOfSharePurchased,0)),0) FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & sResultHolding & "' AND Investing_Company = '" & sResultParentHolding & "' AND " & _
                   "       CONVERT(DATETIME, CONVERT(CHAR(25), TrxDate, 106)) <= " & _
                   "      CONVERT(DATETIME, CONVERT(CHAR(25), (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                   "                                           WHERE Fin_Period_Code = '" & sPeriodCode & "'), 106))"
            ' Counts only the purchases made by the parent found above into the holder; shares
            ' bought by any other investor are left out.
            DsList = clsConnection.gf_ExecuteDataset(sSQL)

            With DsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dNCISubsidiary = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            'To avoid divide by zero
            If dNCITotalShareIssued = 0 Then
                sAssoNCIPercentage = "0"
                Exit Sub
            End If

            Dim dResult As Double = 0
            ' The parent's share of the holder, in percent: 800 bought of 1000 issued gives 80,
            ' and NCI below becomes (1 - 0.8) × 100 = 20. A result of exactly 100 is turned into
            ' 0, and a result of 0 also stays 0, because the complement is skipped for 0.
            dResult = ((dNCISubsidiary / dNCITotalShareIssued) * 100)
            If dResult = 100 Then

                dResult = 0 'This portion is meant for 100% subsidiary
            End If

            If Not dResult = 0 Then dResult = ((1 - (dResult / 100)) * 100)

            sAssoNCIPercentage = dResult

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Asks the base class whether the user group may save (blnIsSave True) or delete (False) on
    ''' the AdvInterCoSetup form. The group is passed through the local sGroup and written back to
    ''' UserGroupId after the call. An exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            Dim sForm As String
            Dim sGroup As String

            If blnIsSave Then
                sForm = "AdvInterCoSetup"
                sGroup = UserGroupId
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm(sForm, sGroup)
                UserGroupId = sGroup
            Else
                sForm = "AdvInterCoSetup"
                sGroup = UserGroupId
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm(sForm, sGroup)
                UserGroupId = sGroup
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the batch-process permission on the AdvInterCoSetup form, including the
    ''' write-back of the user group.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            Dim sForm As String
            Dim sGroup As String

            sForm = "AdvInterCoSetup"
            sGroup = UserGroupId
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm(sForm, sGroup)
            UserGroupId = sGroup
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        Finally
        End Try
    End Function

End Class
