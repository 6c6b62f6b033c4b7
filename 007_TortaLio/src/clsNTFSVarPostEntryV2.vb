' Drives a journal entry screen that posts variances between cells of notes templates. It builds
' the summary and detail grids, feeds the grid lookups, fills dependent cells after a pick, totals
' amounts, validates an entry, and saves, deletes or reloads it. The form calls the six-argument
' gf_IntializeForm first, gf_DatagridLookupColumn before a lookup opens, gf_GetChartOfAccDesc
' after a value is chosen, and gf_Validate before gf_SaveRecord. Every method shares the
' detail-grid layout built by gf_Initializeform, where each cell's Tag carries a database code and
' its Value the shown text. A save calls gf_CommitTrans only after the header, audit row, detail
' rows and journal number all succeed, and gf_RollbackTrans otherwise.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix
Imports DrateTix.clsExtend
Imports DrateTix.FMerge_DataGridViewEntry

''' <summary>
''' Derives from clsData and overrides its five record functions, but does its real work through
''' overloads that take the form's controls as arguments, so the class holds no reference to the
''' form itself.
''' </summary>
Public Class clsNTFSVarPostEntryV2
    Inherits clsData
    ''' <summary>
    ''' Holds TransactionYearType as copied each time the lookups are set up, and is the text placed
    ''' on the period label; being public, the form can read it as well.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Function from MDI"
    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default, False or
    ''' Nothing for the DataSet; callers use the overloads below instead.
    ''' </summary>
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
#End Region

#Region "Funtion for Form"

#Region "Initialize Form"
    ''' <summary>
    ''' Prepares the screen for a new entry: resets the detail grid, binds the summary grid to the
    ''' group's entries for the current fiscal year, narrows it to the current period, sets up the
    ''' entity and period lookups, and puts the next journal number into txtJournalNo. Any error is
    ''' reported through gclsError and the remaining steps are skipped; no return value is set on
    ''' any path.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                     ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dtChecking As DataTable
            Dim dssummary As DataSet
            Dim sSql As String

            Try
                dssummary = New DataSet

                'Call Initilaize Datagrid
                gf_Initializeform(dgvDetails)

                ' The right outer join keeps entries whose EntityCode has no M_Entity_Main row,
                ' showing '-' as Entity; the nested period and year joins supply FiscalPeriod and
                ' FiscalYear and tie the year to the entry's group. Rows come sorted by JournalNo
                ' and then FiscalPeriod.
                sSql = "SELECT B.Fin_Note_VarPost_Entry_Code, B.GroupCode, B.EntityCode, " & _
                       "ISNULL(A.Description, '-') AS Entity, " & _
                       "       JournalNo, " & _
                       "Remarks, " & _
                       "FiscalPeriod " & _
                       "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN " & _
                       "Trx_NotesV2_VariancePost_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
                       "     M_Period C WITH (NOLOCK) INNER JOIN " & _
                       "M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON " & _
                       "     B.Fin_Period_Code = C.Fin_Period_Code AND B.GroupCode = D.GroupCode ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                       "WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & CurrentYear & "' " & _
                       "ORDER BY JournalNo, FiscalPeriod"
                dssummary = gf_ExecuteDataset(sSql)

                ' The column names used here must match the aliases in the query above; a renamed
                ' alias makes the Columns lookup throw and the handler report it. The three code
                ' columns are hidden but remain in the bound DataTable.
                With dgvSummary.dgvData
                    .DataSource = dssummary.Tables(0)
                    .Refresh()
                    .Columns("Fin_Note_VarPost_Entry_Code").Visible = False
                    .Columns("GroupCode").Visible = False
                    .Columns("EntityCode").Visible = False
                    .Columns("Entity").HeaderText = "Entity"
                    .Columns("JournalNo").HeaderText = "Journal No"
                    .Columns("FiscalPeriod").HeaderText = "Period"
                    .Columns("Entity").Width = 270
                    .Columns("JournalNo").Width = 120
                    .Columns("Remarks").Width = 260
                    .Columns("FiscalPeriod").Width = 100
                End With

                'Control checkbox
                dgvSummary.chkFilterBy.Checked = True

                'Filter By Period
                dtChecking = CType(dgvSummary.dgvData.DataSource, DataTable)
                ' The filter narrows only the DataTable's DefaultView, so all rows of the year
                ' stay loaded; with CurrentPeriod 3 the filter text is FiscalPeriod = 3, compared
                ' as a number.
                dtChecking.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
                dgvSummary.dgvData.DataSource = dtChecking

                'GetLookUp
                gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

                txtJournalNo.Text = ""
                ' The same key "JounalNTFS-VPV2" is passed again by gf_SaveRecord, with an extra
                ' True, once a new entry has been saved; the box is emptied before this call.
                gf_AutoNumber("JounalNTFS-VPV2", txtJournalNo, "", "")

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
            End Try
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing, removing rows and columns, then inserts twelve
    ''' columns at fixed positions 0 to 11. gf_GetChartOfAccDesc addresses these columns by index,
    ''' while validation, save and retrieve use their Names, so moving or adding a column means
    ''' changing both. A column's Tag holds the field name handed to AddLookupData; each cell later
    ''' carries its own code in its cell Tag.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            'intialize datagrid
            With dgvDetails
                .Rows.Clear()
                .Columns.Clear()

                'NTFS Varinace Posting Setup
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NTFS Variance Posting Setup"
                .Columns(0).Name = "VariancePost"
                .Columns(0).Tag = "Fin_Notes_MVarianceCode"
                ' Widths scale with header length: this 27-character header times 54 gives 1458
                ' pixels, and each column below uses its own factor.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 54
                'NTFSTemplate
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "NTFS Template"
                .Columns(1).Name = "NTFSTemplate"
                .Columns(1).Tag = "Fin_Notes_Code"
                .Columns(1).ReadOnly = True
                ' "NTFS Template" is 13 characters, so 13 × 36 = 468. It is read-only because
                ' gf_GetChartOfAccDesc fills it from the chosen setup.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                'Fin_SourceNotes_SubCategory_Code
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                ' Columns 2 and 3 are hidden holders for the source subcategory and subtranx
                ' codes; gf_GetChartOfAccDesc writes them, and the row, range and decimal checks
                ' and pf_SaveDetail read their Tags.
                .Columns(2).HeaderText = "Fin_SourceNotes_SubCategory_Code"
                .Columns(2).Name = "Fin_SourceNotes_SubCategory_Code"
                .Columns(2).Tag = "Fin_SourceNotes_SubCategory_Code"
                .Columns(2).Visible = False

                'Fin_SourceNotes_SubTranx_Code
                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Fin_SourceNotes_SubTranx_Code"
                .Columns(3).Name = "Fin_SourceNotes_SubTranx_Code"
                .Columns(3).Tag = "Fin_SourceNotes_SubTranx_Code"
                .Columns(3).Visible = False

                'Source Cell
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                ' Columns 4 and 5 share the Tag Fin_Code and show the same source cell, by code
                ' and by description; picking either one fills the other.
                .Columns(4).HeaderText = "Source Cell"
                .Columns(4).Name = "SourceCell"
                .Columns(4).Tag = "Fin_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 21
                ' Starts read-only and beige; gf_RetrieveRecord turns it white and editable on
                ' rows it loads.
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                'Source Cell Description
                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Source Cell Description"
                .Columns(5).Name = "SourceCellDescription"
                .Columns(5).Tag = "Fin_Code"
                ' "Source Cell Description" is 23 characters, so 23 × 17 = 391 pixels.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 17
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige

                'Fin_TargetNotes_SubCategory_Code
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                ' Columns 6 and 7 mirror columns 2 and 3 for the target side, and are emptied
                ' whenever a new source cell is picked.
                .Columns(6).HeaderText = "Fin_TargetNotes_SubCategory_Code"
                .Columns(6).Name = "Fin_TargetNotes_SubCategory_Code"
                .Columns(6).Tag = "Fin_TargetNotes_SubCategory_Code"
                .Columns(6).Visible = False

                'Fin_TargetNotes_SubTranx_Code
                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "Fin_TargetNotes_SubTranx_Code"
                .Columns(7).Name = "Fin_TargetNotes_SubTranx_Code"
                .Columns(7).Tag = "Fin_TargetNotes_SubTranx_Code"
                .Columns(7).Visible = False

                'Target Cell
                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                ' Columns 8 and 9 pair up like columns 4 and 5, for the target cell.
                .Columns(8).HeaderText = "Target Cell"
                .Columns(8).Name = "TargetCell"
                .Columns(8).Tag = "Fin_Code"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 11
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige

                'Target Cell Description
                .Columns.Insert(9, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(9).HeaderText = "Target Cell Description"
                .Columns(9).Name = "TargetCellDescription"
                .Columns(9).Tag = "Fin_Code"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 12
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige

                'Nature
                .Columns.Insert(10, New FMerge_DataGridViewEntry.LookupColumn)
                ' The Nature lookup returns ParameterID under the alias Nature, matching this
                ' column's Tag; pf_SaveDetail sends the cell Tag, or "-" when it is empty.
                .Columns(10).HeaderText = "Nature"
                .Columns(10).Name = "Nature"
                .Columns(10).Tag = "Nature"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 9
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige

                'Amount
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The header reads Amount but the Name is Total, and every other method reaches
                ' the amount through Cells("Total"). Values are signed: on save a positive amount
                ' becomes a debit and a negative one a credit.
                .Columns(11).HeaderText = "Amount"
                .Columns(11).Name = "Total"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 11
                .Columns(11).ReadOnly = True
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shared by new-entry setup and gf_RetrieveRecord, so both paths configure the entity and
    ''' period lookups the same way before a value is placed in them. The entity lookup receives its
    ''' query in separate select, where and order parts and returns Description as its shown value.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                                             ByRef lblPeriod As System.Windows.Forms.Label, _
                                                                             ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = TransactionYearType

            'cboEntity
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                                                  "M_Entity_Main.Description, " & _
                                                  "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                                                  "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                                  "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                                  "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY leaves one row per entity even when Trx_Entity_History holds
                ' several rows for it; only entities with history under the current group are
                ' listed.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                                "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'Period 
            'Get Transaction Year
            gf_retrieveLookUpPeriod(cboPeriod, "")
            ' The label shows the transaction year type copied at the top of this method.
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "DGV DataGrid Details"
    ''' <summary>
    ''' Prepares the lookup for the clicked detail column before it opens, choosing the data source
    ''' by column index and handing it to AddLookupData under that column's Tag. The cell lookups
    ''' depend on values the form passes in: the chosen setup code and template code, and for the
    ''' target side also the source cell code, the checkbox and the clicked row. Column indexes
    ''' without a case get a number box instead.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, _
                                       ByRef sFin_Notes_MVarianceCode As String, _
                                       ByRef sFinNote As String, _
                                       ByRef sSourceCellCode As String, _
                                       ByRef chkAllTargetCell As CheckBox, _
                                       ByRef iClickRow As Integer)
        Dim sSql As String
        Dim sWhereClause As String
        Dim sFilter As String
        Dim sTargetCellAll As String
        Dim sSourceCellID As String
        Try
            sWhereClause = ""
            sTargetCellAll = ""
            sSourceCellID = ""

            Select Case iClickColumn
                Case 0
                    ' Lists the group's variance posting setups as Code and Description, filtered
                    ' on Description; the picked Fin_Notes_MVarianceCode becomes the Tag of column
                    ' 0.
                    sSql = "SELECT Fin_Notes_MVarianceCode, " & _
                           "NTAVarianceCode AS Code, " & _
                           "NTAVarianceDesc AS Description " & _
                           "FROM M_NotesV2_VariancePost_Main WITH (NOLOCK)"
                    sWhereClause = "WHERE GroupCode = '" & GroupId & "' " & _
                                            "ORDER BY NTAVarianceCode"
                    sFilter = "Description"

                    'Assign datagridview column Look up value
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, _
                                  sSql, sWhereClause, sFilter, "", "TortaLio", "M_NTFS_VarPostingV2", True)
                Case 4, 5
                    ' Movement_NotesV2_InitializeVarPostTranxCell is called with different third
                    ' arguments: '0' here to list source cells, '1' below to list target cells,
                    ' and 2 in gf_GetChartOfAccDesc to fetch the detail of one picked cell. Values
                    ' go through pf_SqlText, so quotes inside them are doubled.
                    sSql = "EXEC Movement_NotesV2_InitializeVarPostTranxCell '" & pf_SqlText(sFin_Notes_MVarianceCode) & "', '" & pf_SqlText(sFinNote) & "', '0', '', 0, ''"
                    sWhereClause = ""

                    'Filter
                    If iClickColumn = 4 Then
                        sFilter = "Cell"
                    Else
                        sFilter = "CellDescription"
                    End If

                    'Assign datagridview column Look up value
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, _
                                     sSql, sWhereClause, sFilter, "", "TortaLio", "M_NTFS_VarPostingV2", True)
                Case 8, 9
                    ' The checkbox becomes an unquoted 1 or 0 in the fifth argument position, the
                    ' same position where the source-cell call passes an unquoted 0.
                    If chkAllTargetCell.Checked = True Then
                        sTargetCellAll = "1"
                    Else
                        sTargetCellAll = "0"
                    End If

                    ' Reads the Tag of the clicked target cell itself, which stays empty until a
                    ' target has been picked, and sends it as the last argument.
                    sSourceCellID = IsDBStrNull(dgvDetails.Rows(iClickRow).Cells(iClickColumn).Tag)

                    ' Mode '1' also sends the chosen source cell code, so the target list depends
                    ' on the source picked in column 4 or 5; this is why gf_GetChartOfAccDesc
                    ' empties the target columns when the source changes.
                    sSql = "EXEC Movement_NotesV2_InitializeVarPostTranxCell '" & pf_SqlText(sFin_Notes_MVarianceCode) & "', '" & pf_SqlText(sFinNote) & "', '1', '" & pf_SqlText(sSourceCellCode) & "', " & sTargetCellAll & ", '" & pf_SqlText(sSourceCellID) & "'"
                    sWhereClause = ""

                    'Filter
                    If iClickColumn = 8 Then
                        sFilter = "Cell"
                    Else
                        sFilter = "CellDescription"
                    End If

                    'Assign datagridview column Look up value
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, _
                                     sSql, sWhereClause, sFilter, "", "TortaLio", "M_NTFS_VarPostingV2", True)
                Case 10
                    ' Lists system parameters of type Report_Custom_Nature; unlike the other
                    ' lookups it passes empty strings for the last two text arguments.
                    sSql = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                    sWhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                    sFilter = "Description"

                    'Assign datagridview column Look up value
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, _
                                               sSql, sWhereClause, sFilter, "", "", "", True)
                Case Else
                    ' Any other column index, including 11 (Amount), gets a number box editor
                    ' instead of a lookup.
                    dgvDetails.AddNumberBox(True, 4, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a lookup has written a code into a cell's Tag, and fills the cells that depend on
    ''' it in the same row. Column 0 resets the row and loads the setup's template; column 4 or 5
    ''' loads the hidden source codes and the partner cell and empties the target side; column 8 or
    ''' 9 does the same for the target side. Exceptions, including a query that returns no row, are
    ''' caught and ignored, leaving any cells already updated as they are.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                    ByRef iCol As Integer, _
                                    ByRef iRow As Integer, _
                                    ByRef sFin_Notes_MVarianceCode As String, _
                                    ByRef sFinNote As String)
        Dim sSql As String
        Dim x As Integer
        Dim dsAcc As DataSet

        Try
            dsAcc = New DataSet

            With dgvDetails
                ' An empty cell means the choice was removed, so only its Tag is emptied and the
                ' rest of the row stays unchanged.
                If IsDBStrNull(dgvDetails(iCol, iRow).Value) = "" Then
                    dgvDetails(iCol, iRow).Tag = ""
                    Exit Sub
                Else
                    ' The queries below need the picked code, so nothing happens unless the Tag is
                    ' set; the > "" test holds for any non-empty string.
                    If IsDBStrNull(dgvDetails(iCol, iRow).Tag) > "" Then
                        Select Case iCol
                            Case 0
                                'This is to clear all named data inside datagridview when user change Chart Of account
                                For x = 1 To 9 Step 1
                                    dgvDetails(x, iRow).Tag = ""
                                    dgvDetails(x, iRow).Value = ""
                                Next

                                'Sql Query
                                sSql = "SELECT A.Fin_Notes_Code, Notes_Main_Description " & _
                                       "FROM M_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                                       "M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                                       "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                                       "WHERE Fin_Notes_MVarianceCode = '" & pf_SqlText(dgvDetails(iCol, iRow).Tag) & "'"
                                ' The setup is expected to return a row; Rows(0) on an empty
                                ' result throws, and the empty Catch then ends the method with
                                ' columns 1 to 9 already cleared.
                                dsAcc = gf_ExecuteDataset(sSql)

                                'cell Record
                                dgvDetails(1, iRow).Tag = dsAcc.Tables(0).Rows(0)("Fin_Notes_Code")
                                dgvDetails(1, iRow).Value = dsAcc.Tables(0).Rows(0)("Notes_Main_Description")

                            ' Mode 2 of the cell procedure is read here for one row describing the
                            ' picked cell: its subcategory and subtranx codes, Fin_Code, Cell and
                            ' CellDescription.
                            Case 4, 5
                                'Sql Query
                                sSql = "EXEC Movement_NotesV2_InitializeVarPostTranxCell '" & pf_SqlText(sFin_Notes_MVarianceCode) & "', '" & pf_SqlText(sFinNote) & "', 2, " & _
                                       "            '" & pf_SqlText(dgvDetails(iCol, iRow).Tag) & "', 0, ''"
                                dsAcc = gf_ExecuteDataset(sSql)

                                'Record
                                dgvDetails(2, iRow).Tag = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code")
                                ' The hidden columns get the code in both Tag and Value; the
                                ' validators and pf_SaveDetail read the Tag.
                                dgvDetails(2, iRow).Value = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code")

                                dgvDetails(3, iRow).Tag = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code")
                                dgvDetails(3, iRow).Value = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code")

                                ' Only the partner of the picked cell is filled, Fin_Code into its
                                ' Tag and the other text into its Value, so columns 4 and 5 (or 8
                                ' and 9) end up with the same Tag. These lines reach the row
                                ' through SelectedCells(0).RowIndex rather than iRow, so they
                                ' expect the first selected cell to sit on the edited row.
                                Select Case iCol
                                    Case 4 'Cell
                                        dgvDetails(5, .SelectedCells(0).RowIndex).Tag = dsAcc.Tables(0).Rows(0)("Fin_Code")
                                        dgvDetails(5, .SelectedCells(0).RowIndex).Value = dsAcc.Tables(0).Rows(0)("CellDescription")
                                    Case 5 'Cell Description
                                        dgvDetails(4, .SelectedCells(0).RowIndex).Tag = dsAcc.Tables(0).Rows(0)("Fin_Code")
                                        dgvDetails(4, .SelectedCells(0).RowIndex).Value = dsAcc.Tables(0).Rows(0)("Cell")
                                End Select

                                'This is to clear all named data inside datagridview when user change Chart Of account
                                For x = 6 To 9 Step 1
                                    dgvDetails(x, .SelectedCells(0).RowIndex).Tag = ""
                                    dgvDetails(x, .SelectedCells(0).RowIndex).Value = ""
                                Next
                            ' The target side uses the same mode 2 call with the target cell's Tag
                            ' and fills columns 6 and 7; nothing is emptied here.
                            Case 8, 9
                                'Sql Query
                                sSql = "EXEC Movement_NotesV2_InitializeVarPostTranxCell '" & pf_SqlText(sFin_Notes_MVarianceCode) & "', '" & pf_SqlText(sFinNote) & "', 2, " & _
                                       "            '" & pf_SqlText(dgvDetails(iCol, iRow).Tag) & "', 0, ''"
                                dsAcc = gf_ExecuteDataset(sSql)

                                'Record
                                dgvDetails(6, iRow).Tag = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code")
                                dgvDetails(6, iRow).Value = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code")

                                dgvDetails(7, iRow).Tag = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code")
                                dgvDetails(7, iRow).Value = dsAcc.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code")

                                Select Case iCol
                                    Case 8 'Cell
                                        dgvDetails(9, .SelectedCells(0).RowIndex).Tag = dsAcc.Tables(0).Rows(0)("Fin_Code")
                                        dgvDetails(9, .SelectedCells(0).RowIndex).Value = dsAcc.Tables(0).Rows(0)("CellDescription")
                                    Case 9 'Cell Description
                                        dgvDetails(8, .SelectedCells(0).RowIndex).Tag = dsAcc.Tables(0).Rows(0)("Fin_Code")
                                        dgvDetails(8, .SelectedCells(0).RowIndex).Value = dsAcc.Tables(0).Rows(0)("Cell")
                                End Select
                            Case Else
                        End Select
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "DGV Summary"
    ''' <summary>
    ''' Sums the Amount column into txtTotal, using the text box itself as the running total: it is
    ''' set to 0, each amount is added to CDbl of the current text, and the result is formatted once
    ''' at the end. Amounts are signed, so rows of 150.5 and -20 give 130.5 before formatting.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                   ByRef txtTotal As DrateTix.FMerge_TextBox)
        Dim idvCount As Integer

        Try
            ' Starting from 0 gives the first CDbl a number to parse; an empty grid leaves the
            ' total at 0, which is then formatted.
            txtTotal.Text = 0

            With dgvDetails
                For idvCount = 0 To .Rows.Count - 1 Step 1
                    ' A row whose first cell is empty is skipped even if it holds an amount;
                    ' Nothing and DBNull amounts are skipped as well.
                    If .Rows(idvCount).Cells(0).Value > "" Then
                        If Not .Rows(idvCount).Cells("Total").Value Is Nothing And Not IsDBNull(.Rows(idvCount).Cells("Total").Value) Then
                            txtTotal.Text = CDbl(txtTotal.Text) + IsDBNumberNull(.Rows(idvCount).Cells("Total").Value)
                        End If
                    End If
                Next

                ' Formatting happens only after the loop, so every CDbl above parses the plain
                ' sums written during the loop.
                txtTotal.Text = gf_NumBoxFormatNumber(txtTotal.Text)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Validate"
    ''' <summary>
    ''' Checks the whole entry before a save and returns False at the first failing group: journal
    ''' number present, free of spaces, and unused by another entry of the group; entity, period and
    ''' aggregate filled; then the row checks; then the lock of the chosen period and the lock of
    ''' the stored entry. Header failures mark the control through ErrorProvider, while row failures
    ''' set ErrorText on cells. BatchErrorStatus receives a message only for an empty or duplicate
    ''' journal number and for row errors.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef txtTotal As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                Optional ByRef BatchErrorStatus As String = "") As Boolean
        Dim idx As Integer
        Dim iErrorCount As Integer
        Dim dsChecking As DataSet
        Dim sSql As String

        Try
            'Remove all error
            ErrorProvider.Clear()
            dsChecking = New DataSet

            ' -- Validate Journal No. --- ' 
            If txtJournalNo.Text.Trim = "" Then
                ' Each header check returns at once, so only one header error is shown at a time.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                BatchErrorStatus = resourcesError.GetString("TrxJournalNo")
                Return False
            End If

            'Check Space
            If txtJournalNo.Text.Contains(" ") Then
                ' A space anywhere in the text is rejected, including leading and trailing ones.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            ' Quotes are doubled the same way pf_SqlText does, and the trimmed text is compared,
            ' matching the value gf_SaveRecord stores.
            sSql = "SELECT JournalNo FROM Trx_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND JournalNo = '" & Trim(txtJournalNo.Text).Replace("'", "''") & "' "

            'Edit
            If sFinCode <> "" Then
                ' When editing, the entry's own row is excluded, so entry 42 keeping its journal
                ' number is not reported as a duplicate of itself.
                sSql = sSql & "AND Fin_Note_VarPost_Entry_Code <> '" & pf_SqlText(sFinCode) & "'"
            End If

            'Query Data
            dsChecking = gf_ExecuteDataset(sSql)

            With dsChecking
                ' No rows in the result means the number is free.
                If .Tables.Count > 0 Then
                    Dim dtNote As DataTable
                    dtNote = .Tables(0)
                    If dtNote.Rows.Count > 0 Then
                        ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                        BatchErrorStatus = resourcesError.GetString("TrxJournalNoExist")
                        Return False
                    End If
                    dtNote = Nothing
                End If
            End With
            'Validate Entity
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
                Return False
            End If

            'Validate Period
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            'Validate Aggregate
            If txtAggregate.Text = "" Then
                ' Only an exactly empty text fails here; the value is trimmed when saved.
                ErrorProvider.SetError(txtAggregate, resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            ' In the first row pass, a row with a non-zero amount must have a setup, and every row
            ' with an amount or a setup must have all eight source and target codes. A row with
            ' both runs the eight checks twice and can add up to 16, but the count is only
            ' compared with zero, so the doubling does not change the result.
            iErrorCount = 0

            'VariancePost 
            With dgvDetails
                For idx = 0 To .Rows.Count - 1
                    With .Rows(idx)
                        'Total Amount Checking
                        If IsDBNumberNull(.Cells("Total").Value) <> 0 Then
                            If IsDBStrNull(.Cells("VariancePost").Tag) = "" Then
                                .Cells("VariancePost").ErrorText = resourcesError.GetString("TrxNotesJournalVariancePost")
                                iErrorCount = iErrorCount + 1
                            End If

                            'Validate Dgv with Amount
                            gf_Validate(dgvDetails, iErrorCount, idx)
                        End If

                        'Call Function Validate
                        If IsDBStrNull(.Cells("VariancePost").Tag) <> "" Then
                            gf_Validate(dgvDetails, iErrorCount, idx)
                        End If
                    End With
                Next

                If iErrorCount > 0 Then
                    BatchErrorStatus = resourcesError.GetString("NTFSVariancePostVariousErr")
                    Return False
                End If
            End With


            'Validate Range Amount in Defined    
            iErrorCount = 0
            ' Reached only when every row passed the first pass: rows with a setup are checked
            ' against the configured range and decimal setting, and every row is checked before
            ' failing, so each bad cell shows its own error.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For idx = 0 To .Rows.Count - 1
                        With .Rows(idx)
                            If IsDBStrNull(.Cells("VariancePost").Tag) <> "" Then
                                gf_ValidateAmtWintinRange(dgvDetails, iErrorCount, idx)
                                gf_ValidateAmtDecimal(dgvDetails, iErrorCount, idx)
                            End If
                        End With
                    Next
                End If

                If iErrorCount > 0 Then
                    BatchErrorStatus = resourcesError.GetString("NTFSVariancePostVariousErr")
                    Return False
                End If
            End With

            'Validate period
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Return False
            End If

            ' gf_ValidateYearLock above checks the period now chosen in cboPeriod, while
            ' gf_ValidateRecord checks the period the entry is stored under; for a new entry the
            ' latter passes at once.
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds one error for each of the eight source and target codes whose Tag is empty, so a row
    ''' with nothing picked adds 8 to iCheck. Errors for the hidden code columns are placed on the
    ''' visible SourceCell or TargetCell, since a hidden cell cannot display ErrorText. Exceptions
    ''' are ignored.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                                ByRef iCheck As Integer, _
                                                ByRef iLoopRowIndex As Integer) As Boolean
        Try
            With dgvDetails
                With .Rows(iLoopRowIndex)
                    If IsDBStrNull(.Cells("Fin_SourceNotes_SubCategory_Code").Tag) = "" Then
                        .Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("Fin_SourceNotes_SubTranx_Code").Tag) = "" Then
                        .Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("SourceCell").Tag) = "" Then
                        .Cells("SourceCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("SourceCellDescription").Tag) = "" Then
                        .Cells("SourceCellDescription").ErrorText = resourcesError.GetString("NoNTFSVariancePostSourceCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("Fin_TargetNotes_SubCategory_Code").Tag) = "" Then
                        .Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("Fin_TargetNotes_SubTranx_Code").Tag) = "" Then
                        .Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("TargetCell").Tag) = "" Then
                        .Cells("TargetCell").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                        iCheck = iCheck + 1
                    End If

                    If IsDBStrNull(.Cells("TargetCellDescription").Tag) = "" Then
                        .Cells("TargetCellDescription").ErrorText = resourcesError.GetString("NoNTFSVariancePostTargetCell")
                        iCheck = iCheck + 1
                    End If
                End With
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Compares the row amount with the RangeFrom and RangeTo configured for its setup, first
    ''' through the detail line that matches both source and target codes. Both bounds are inclusive
    ''' and a missing bound reads as 0, so with a range of -500 to 500 an amount of 600 fails only
    ''' the upper check and adds 1 to iCheck. When no configured line is found at all, the amount is
    ''' not checked. Exceptions are ignored.
    ''' </summary>
    Private Function gf_ValidateAmtWintinRange(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                          ByRef iCheck As Integer, _
                                          ByRef iLoopRowIndex As Integer) As Boolean

        Dim sSql As String
        Dim dsChecking As DataSet
        Dim dsRemarks As DataSet
        Dim dtChecking As DataTable

        Try
            sSql = ""

            dsChecking = New DataSet
            dsRemarks = New DataSet
            'Main Tables

            With dgvDetails
                With .Rows(iLoopRowIndex)
                    sSql = "SELECT ISNULL(RangeFrom,0) AS RangeFrom, ISNULL(RangeTo,0) AS RangeTo " & _
                           "FROM M_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                           "M_NotesV2_VariancePost_Detail B WITH (NOLOCK) ON " & _
                           "     A.Fin_Notes_MVarianceCode = B.Fin_Notes_MVarianceCode " & _
                           "WHERE GroupCode = '" & clsData.GroupId & "' AND A.Fin_Notes_MVarianceCode = '" & pf_SqlText(.Cells("VariancePost").Tag) & "' AND " & _
                           "      Fin_SourceNotes_SubCategory_Code = '" & pf_SqlText(.Cells("Fin_SourceNotes_SubCategory_Code").Tag) & "' AND " & _
                           "      Fin_SourceNotes_SubTranx_Code = '" & pf_SqlText(.Cells("Fin_SourceNotes_SubTranx_Code").Tag) & "' AND " & _
                           "      Fin_TargetNotes_SubCategory_Code = '" & pf_SqlText(.Cells("Fin_TargetNotes_SubCategory_Code").Tag) & "' AND " & _
                           "      Fin_TargetNotes_SubTranx_Code = '" & pf_SqlText(.Cells("Fin_TargetNotes_SubTranx_Code").Tag) & "'"
                End With
            End With

            dsChecking = gf_ExecuteDataset(sSql)

            With dsChecking
                If .Tables.Count > 0 Then
                    dtChecking = .Tables(0)
                    If dtChecking.Rows.Count > 0 Then
                        'AmtRangeFrom
                        If dtChecking.Rows(0)("RangeFrom") > IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) Then
                            dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                            iCheck = iCheck + 1
                        End If

                        'AmtRangeTo
                        If IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) > dtChecking.Rows(0)("RangeTo") Then
                            dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                            iCheck = iCheck + 1
                        End If
                    Else
                        ' Used when no exact source-and-target line matches: lines for the same
                        ' setup and source are taken whatever their target, ordered by the
                        ' target's category type, main category, subcategory, section, main tranx
                        ' and subtranx codes, and the first one supplies the range. The inner
                        ' joins drop lines whose target is absent from any of those tables.
                        sSql = "SELECT ISNULL(RangeFrom,0) AS RangeFrom, ISNULL(RangeTo,0) AS RangeTo " & _
                                              "FROM M_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                                              "M_NotesV2_VariancePost_Detail B WITH (NOLOCK) ON " & _
                                              "     A.Fin_Notes_MVarianceCode = B.Fin_Notes_MVarianceCode " & _
                                              "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON " & _
                                              "     B.Fin_TargetNotes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " & _
                                              "     INNER JOIN M_Notes_MainCategory D WITH (NOLOCK) ON " & _
                                              "     C.Fin_Notes_MainCategory_Code = D.Fin_Notes_MainCategory_Code " & _
                                              "     INNER JOIN M_Notes_CategoryType E WITH (NOLOCK) ON " & _
                                              "     D.Fin_Notes_CategoryType_Code = E.Fin_Notes_CategoryType_Code " & _
                                              "     INNER JOIN M_Notes_SubTranx F WITH (NOLOCK) ON B.Fin_TargetNotes_SubTranx_Code = F.Fin_Notes_SubTranx_Code " & _
                                              "     INNER JOIN M_Notes_MainTranx G WITH (NOLOCK) ON F.Fin_Notes_MainTranx_Code = G.Fin_Notes_MainTranx_Code " & _
                                              "     INNER JOIN M_Notes_Section H WITH (NOLOCK) ON G.Fin_Notes_Section_Code = H.Fin_Notes_Section_Code " & _
                                              "WHERE A.GroupCode = '" & clsData.GroupId & "' AND " & _
                                              "      A.Fin_Notes_MVarianceCode = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("VariancePost").Tag) & "' AND " & _
                                              "      Fin_SourceNotes_SubCategory_Code = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("Fin_SourceNotes_SubCategory_Code").Tag) & "' AND " & _
                                              "      Fin_SourceNotes_SubTranx_Code = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("Fin_SourceNotes_SubTranx_Code").Tag) & "' " & _
                                              "ORDER BY E.Code, D.Code, C.Code, H.Code, G.Code, F.Code"
                        dsRemarks = gf_ExecuteDataset(sSql)
                        If dsRemarks.Tables.Count > 0 Then
                            'Range From
                            If dsRemarks.Tables(0).Rows.Count > 0 Then
                                If dsRemarks.Tables(0).Rows(0)("RangeFrom") > IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) Then
                                    dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                                    iCheck = iCheck + 1
                                End If

                                'Range To
                                If IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) > dsRemarks.Tables(0).Rows(0)("RangeTo") Then
                                    dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                                    iCheck = iCheck + 1
                                End If
                            End If
                        End If
                    End If
                    dtChecking = Nothing
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Decides whether the row amount may carry decimals by reading ValuesSetting for the setup's
    ''' template and the row's target subcategory and subtranx. With NoDecimalPoint any non-zero
    ''' fraction is an error; with DecimalPoint more than two fraction digits is an error; any other
    ''' setting skips the check. When neither query finds a row, the initial NoDecimalPoint applies.
    ''' Exceptions are ignored.
    ''' </summary>
    Private Function gf_ValidateAmtDecimal(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                           ByRef iCheck As Integer, _
                                           ByRef iLoopRowIndex As Integer) As Boolean

        Dim sSql As String
        Dim dsChecking As DataSet
        Dim dsRemarks As DataSet
        Dim dtChecking As DataTable
        Dim sValuesSetting As String
        Dim sGetDecimal As String
        Dim sValueDummy() As String
        Dim dValueDummy As Double
        Dim sGetDec() As String
        Dim sGetMainDec As String
        Dim sGetMainDec2DecPt As String

        Try
            sSql = ""
            sValuesSetting = "NoDecimalPoint"

            dsChecking = New DataSet
            dsRemarks = New DataSet
            'Main Tables

            With dgvDetails
                With .Rows(iLoopRowIndex)
                    ' The first query reaches the setting through the setup's detail line for this
                    ' target; the query below reads it straight from the template's setup values
                    ' when no such detail line matches.
                    sSql = "SELECT ISNULL(ValuesSetting,'NoDecimalPoint') AS ValuesSetting " & _
                           "FROM M_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                           "M_NotesV2_VariancePost_Detail B WITH (NOLOCK) ON " & _
                           "     A.Fin_Notes_MVarianceCode = B.Fin_Notes_MVarianceCode " & _
                           "     INNER JOIN M_NotesV2_Setup_Values C WITH (NOLOCK) ON " & _
                           "     A.Fin_Notes_Code = C.Fin_Notes_Code AND " & _
                           "B.Fin_TargetNotes_SubCategory_Code = C.Fin_Notes_SubCategory_Code AND " & _
                           "     B.Fin_TargetNotes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                           "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_Notes_MVarianceCode = '" & pf_SqlText(.Cells("VariancePost").Tag) & "' AND " & _
                           "      Fin_TargetNotes_SubCategory_Code = '" & pf_SqlText(.Cells("Fin_TargetNotes_SubCategory_Code").Tag) & "' AND " & _
                           "      Fin_TargetNotes_SubTranx_Code = '" & pf_SqlText(.Cells("Fin_TargetNotes_SubTranx_Code").Tag) & "'"
                End With
            End With

            dsChecking = gf_ExecuteDataset(sSql)

            With dsChecking
                If .Tables.Count > 0 Then
                    dtChecking = .Tables(0)
                    If dtChecking.Rows.Count > 0 Then
                        sValuesSetting = CStr(dtChecking.Rows(0)("ValuesSetting"))
                    Else
                        sSql = "SELECT ISNULL(ValuesSetting,'NoDecimalPoint') AS ValuesSetting " & _
                               "FROM M_NotesV2_Setup_Values WITH (NOLOCK) " & _
                               "WHERE Fin_Notes_Code = ISNULL((SELECT Fin_Notes_Code FROM M_NotesV2_VariancePost_Main WITH (NOLOCK) " & _
                               "                               WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                               "                                     Fin_Notes_MVarianceCode = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("VariancePost").Tag) & "'),0) AND " & _
                               "      Fin_Notes_SubCategory_Code = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("Fin_TargetNotes_SubCategory_Code").Tag) & "' AND " & _
                               "      Fin_Notes_SubTranx_Code = '" & pf_SqlText(dgvDetails.Rows(iLoopRowIndex).Cells("Fin_TargetNotes_SubTranx_Code").Tag) & "'"
                        dsRemarks = gf_ExecuteDataset(sSql)
                        If dsRemarks.Tables.Count > 0 Then
                            If dsRemarks.Tables(0).Rows.Count > 0 Then
                                sValuesSetting = CStr(dsRemarks.Tables(0).Rows(0)("ValuesSetting"))
                            End If
                        End If
                    End If
                    dtChecking = Nothing
                End If
            End With

            'No Decimal Account
            If sValuesSetting = "NoDecimalPoint" Then
                ' The check runs only when the cell text contains a dot; the amount then goes
                ' through IsDBNumberNull and CStr, so if that yields the number, 12.00 becomes
                ' "12" with no fraction and passes, while 12.50 becomes "12.5", its fraction 5 is
                ' non-zero and the row is flagged.
                If IsDBStrNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value).Contains(".") Then
                    sGetDecimal = CStr(IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value))
                    sValueDummy = Split(Trim(sGetDecimal), ".")

                    If sValueDummy.Length > 1 Then
                        dValueDummy = CDbl(sValueDummy(sValueDummy.Length - 1))
                        'Validate decimal amount
                        If dValueDummy <> 0 Then
                            dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("NTFSDecimalErr")
                            iCheck = iCheck + 1
                        End If
                    End If
                End If
            End If

            'Decimal Account
            If sValuesSetting = "DecimalPoint" Then
                ' The same round trip as above, but here the digits after the last dot are
                ' counted: 3.125 leaves "125", three digits, and is flagged, while 3.10 becomes
                ' "3.1" and passes.
                If IsDBStrNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value).Contains(".") Then
                    sGetMainDec = CStr(IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value))
                    sGetDec = Split(Trim(sGetMainDec), ".")

                    If sGetDec.Length > 1 Then
                        'get usergrid 2 decimal value
                        sGetMainDec2DecPt = sGetDec(sGetDec.Length - 1)
                        'validate 2 decimal point
                        If sGetMainDec2DecPt.Length > 2 Then
                            dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = resourcesError.GetString("NTFS2DecimalErr")
                            iCheck = iCheck + 1
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Lets a new entry pass at once; otherwise it reads the Fin_Period_Code the entry is stored
    ''' under and hands it, with bIsDelete, to gf_ValidateYearLockRecord, placing any returned
    ''' message on cboPeriod. If the entry is not found the period stays "0".
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                        ByRef sFinCode As String, _
                                        ByRef bIsDelete As Boolean, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim sSql As String
        Dim dsChecking As DataSet
        Dim dtChecking As DataTable
        Dim sPeriod As String
        Dim sError As String

        Try
            gf_ValidateRecord = True

            'sFinCode = 0 governs new record
            If sFinCode = "" Then
                Exit Function
            End If
            sPeriod = "0"
            dsChecking = New DataSet
            sSql = "SELECT Fin_Period_Code FROM Trx_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Note_VarPost_Entry_Code = '" & pf_SqlText(sFinCode) & "'"
            dsChecking = gf_ExecuteDataset(sSql)
            With dsChecking
                If .Tables.Count > 0 Then
                    dtChecking = .Tables(0)
                    If dtChecking.Rows.Count > 0 Then
                        sPeriod = dtChecking.Rows(0)("Fin_Period_Code")
                    End If
                    dtChecking = Nothing
                End If
            End With

            sError = ""
            If gf_ValidateYearLockRecord(sPeriod, bIsDelete, False, sError) = False Then
                ErrorProvider.SetError(cboPeriod, sError)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Save"
    ''' <summary>
    ''' Saves the header and replaces all detail rows of one entry inside one transaction. A new
    ''' entry (empty sFinCode) uses the insert procedure, whose output parameter returns the new
    ''' entry code. An edit uses the update procedure and first deletes the entry's existing details
    ''' through gf_DeleteRecord. An audit row is written next, then the header procedure runs,
    ''' pf_SaveDetail inserts the rows under the entry code, a new entry takes its journal number,
    ''' and gf_CommitTrans runs last; any False result or exception along the way calls
    ''' gf_RollbackTrans.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                  ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                  ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                  ByRef chkAllTargetCell As CheckBox, _
                                  ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Dim sAction As String
        Dim sSQLStoreProcedure As String
        Dim parGroupCode As SqlClient.SqlParameter
        Dim parEntityCode As SqlClient.SqlParameter
        Dim parJournalType As SqlClient.SqlParameter
        Dim parJournalNo As SqlClient.SqlParameter
        Dim parRemarks As SqlClient.SqlParameter
        Dim parFinPeriodCode As SqlClient.SqlParameter
        Dim parAggregateCode2 As SqlClient.SqlParameter
        Dim parLoginId As SqlClient.SqlParameter
        Dim parShowUserInputCell As SqlClient.SqlParameter
        Dim parFinNoteVarPostEntryCodeReturn As SqlClient.SqlParameter

        Dim sOtherRemarks As String
        Dim sExistingJournalNo As String
        Dim sExistingYear As String
        Dim sExistingPeriod As String
        Dim sYear As String
        Dim sPeriod As String

        Try
            sAction = ""
            sOtherRemarks = ""
            sExistingJournalNo = ""
            sExistingPeriod = ""
            sExistingYear = ""

            'Parameters declaration
            parGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            parJournalType = New SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
            parJournalNo = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
            parRemarks = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            parFinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            parAggregateCode2 = New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
            parLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            parShowUserInputCell = New SqlClient.SqlParameter("@ShowUserInputCell", SqlDbType.Bit)
            ' Declared as the output that carries the new entry code on insert; on edit this
            ' variable is replaced by an input parameter holding the existing code, so after the
            ' procedure its Value is the entry code in both cases.
            parFinNoteVarPostEntryCodeReturn = New SqlClient.SqlParameter("@Fin_Note_VarPost_EntryCodeReturn", SqlDbType.Int)

            ' The transaction is opened before the old details are deleted, so that deletion and
            ' the inserts below share it.
            gf_BeginTrans()

            'new
            If sFinCode = "" Then
                sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_MainInsert"

                parFinNoteVarPostEntryCodeReturn.Direction = ParameterDirection.Output
                parFinNoteVarPostEntryCodeReturn.Value = ""
                parFinNoteVarPostEntryCodeReturn.Value = 0

                sAction = "Insert"
            Else 'Edit
                'Audit Trail
                gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingYear, sExistingPeriod)

                ' The old journal number is read only for the audit remark, which stays empty when
                ' the number is unchanged; renaming A1 to A2 gives: Journal no has been change
                ' from "A1" to "A2".
                If sExistingJournalNo <> Trim(txtJournalNo.Text) Then
                    sOtherRemarks = "Journal no has been change from """ & sExistingJournalNo & """ to """ & Trim(txtJournalNo.Text) & """"
                End If

                sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_MainUpdate"

                parFinNoteVarPostEntryCodeReturn = New SqlClient.SqlParameter("@Fin_Note_VarPost_Entry_Code", SqlDbType.Int)
                parFinNoteVarPostEntryCodeReturn.Value = sFinCode

                'delete Detail
                If gf_DeleteRecord(sFinCode, 0, False, False, False, sFormName) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                sAction = "Update"
            End If

            parGroupCode.Value = clsData.GroupId
            ' The entity and period codes are read by column name through the lookups' Text, the
            ' same column names that ReturnID uses in gf_RetrieveRecord.
            parEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            parJournalType.Value = "J"
            parJournalNo.Value = Trim(txtJournalNo.Text)
            parRemarks.Value = Trim(txtRemarks.Text)

            'FinPeriod
            parFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            parAggregateCode2.Value = Trim(txtAggregate.Text)
            parLoginId.Value = clsData.LoginId
            ' Stored as the ShowUserInputCell bit and restored into the checkbox by
            ' gf_RetrieveRecord; the same checkbox supplies the 1 or 0 sent to the target-cell
            ' lookup.
            parShowUserInputCell.Value = chkAllTargetCell.Checked

            'Audit Trail
            sYear = ""
            sPeriod = ""

            ' The year and period for the audit row come from the period now selected, not from
            ' the stored one.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)

            ' The audit row is written before the header procedure runs; a False result rolls back
            ' and stops the save.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", parJournalNo.Value, "", "", "", "", sYear, sPeriod, sOtherRemarks, sAction, True, "") = False Then
                gf_RollbackTrans()
                Return False
            Else
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoreProcedure, parGroupCode, _
                                          parEntityCode, parJournalType, parJournalNo, parRemarks, parFinPeriodCode, _
                                          parAggregateCode2, parLoginId, parShowUserInputCell, parFinNoteVarPostEntryCodeReturn)

                ' Receives the output code of a new entry or the existing code of an edit; a False
                ' result triggers the rollback.
                If pf_SaveDetail(parFinNoteVarPostEntryCodeReturn.Value, dgvDetails) = False Then
                    gf_RollbackTrans()
                    Return False
                Else
                    If sFinCode = "" Then
                        ' Only a new entry advances the journal numbering, and only after its
                        ' details are saved; this call adds a fifth argument True that the call in
                        ' gf_IntializeForm leaves out.
                        If gf_AutoNumber("JounalNTFS-VPV2", txtJournalNo, "", "", True) = False Then
                            gf_RollbackTrans()
                            Return False
                        End If
                    End If

                    gf_CommitTrans()
                    Return True
                End If
            End If
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per grid row whose setup Tag is set, reusing the same parameter
    ''' objects and overwriting their values on each pass. Rows without a setup are skipped even if
    ''' they hold an amount; gf_Validate rejects such rows when the amount is non-zero. Returns True
    ''' unless an exception occurs, which is reported and becomes False, so the caller rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                           ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim idx As Integer
        Dim sSQLStoreProcedure As String
        Dim parFinNoteVarPostEntryCode As SqlClient.SqlParameter
        Dim parFinNotesMVarianceCode As SqlClient.SqlParameter
        Dim parFinSourceNotesSubCategoryCode As SqlClient.SqlParameter
        Dim parFinSourceNotesSubTranxCode As SqlClient.SqlParameter
        Dim parFinTargetNotesSubCategoryCode As SqlClient.SqlParameter
        Dim parFinTargetNotesSubTranxCode As SqlClient.SqlParameter
        Dim parTranNature As SqlClient.SqlParameter
        Dim parDebit As SqlClient.SqlParameter
        Dim parCredit As SqlClient.SqlParameter

        Try
            pf_SaveDetail = True

            sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_DetailInsert"

            'Parameters declaration
            parFinNoteVarPostEntryCode = New SqlClient.SqlParameter("@Fin_Note_VarPost_Entry_Code", SqlDbType.Int)
            parFinNotesMVarianceCode = New SqlClient.SqlParameter("@Fin_Notes_MVarianceCode", SqlDbType.Int)
            parFinSourceNotesSubCategoryCode = New SqlClient.SqlParameter("@Fin_SourceNotes_SubCategory_Code", SqlDbType.Int)
            parFinSourceNotesSubTranxCode = New SqlClient.SqlParameter("@Fin_SourceNotes_SubTranx_Code", SqlDbType.Int)
            parFinTargetNotesSubCategoryCode = New SqlClient.SqlParameter("@Fin_TargetNotes_SubCategory_Code", SqlDbType.Int)
            parFinTargetNotesSubTranxCode = New SqlClient.SqlParameter("@Fin_TargetNotes_SubTranx_Code", SqlDbType.Int)
            parTranNature = New SqlClient.SqlParameter("@TranNature", SqlDbType.NVarChar, 20)
            parDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            parCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For idx = 0 To .Rows.Count - 1 Step 1
                        With .Rows(idx)
                            If IsDBStrNull(.Cells("VariancePost").Tag) <> "" Then
                                ' The same entry code from gf_SaveRecord is sent with every row.
                                parFinNoteVarPostEntryCode.Value = sFinCode
                                parFinNotesMVarianceCode.Value = IsDBNumberNothing(.Cells("VariancePost").Tag)
                                parFinSourceNotesSubCategoryCode.Value = IsDBStrNull(.Cells("Fin_SourceNotes_SubCategory_Code").Tag)
                                parFinSourceNotesSubTranxCode.Value = IsDBStrNull(.Cells("Fin_SourceNotes_SubTranx_Code").Tag)
                                parFinTargetNotesSubCategoryCode.Value = IsDBStrNull(.Cells("Fin_TargetNotes_SubCategory_Code").Tag)
                                parFinTargetNotesSubTranxCode.Value = IsDBStrNull(.Cells("Fin_TargetNotes_SubTranx_Code").Tag)


                                ' An empty Nature is stored as "-".
                                If IsDBStrNull(.Cells("Nature").Tag) = "" Then
                                    parTranNature.Value = "-"
                                Else
                                    parTranNature.Value = .Cells("Nature").Tag
                                End If

                                'Total
                                'Debit  = ( Variance Posting Amount ) <-- Positive Amount
                                'Credit = ( Variance Posting Amount ) <-- Negative Amount
                                If IsDBNumberNull(.Cells("Total").Value) > 0 Then
                                    ' A positive amount goes to Debit; zero and negative amounts
                                    ' go to Credit with the sign removed, so -250 gives Debit 0
                                    ' and Credit 250, and 0 gives 0 for both.
                                    parDebit.Value = IsDBNumberNull(.Cells("Total").Value)
                                    parCredit.Value = 0
                                Else
                                    parDebit.Value = 0
                                    parCredit.Value = IsDBNumberNull(.Cells("Total").Value) * -1
                                End If

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoreProcedure, parFinNoteVarPostEntryCode, _
                                                          parFinNotesMVarianceCode, parFinSourceNotesSubCategoryCode, parFinSourceNotesSubTranxCode, _
                                                          parFinTargetNotesSubCategoryCode, parFinTargetNotesSubTranxCode, parTranNature, parDebit, _
                                                          parCredit)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored journal number, fiscal year and fiscal period of an entry through its
    ''' period and year rows; the outputs keep their passed-in values when the entry is not found,
    ''' and exceptions are ignored. Save and delete both use it for the audit trail, so it must run
    ''' while the header row still exists.
    ''' </summary>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, _
                                          ByRef sExistingJournalNo As String, _
                                          ByRef sExistingYear As String, _
                                          ByRef sExistingPeriod As String)
        Dim sSql As String
        Dim dsData As DataSet

        Try
            'If User want to change information in existing record
            'Audit Trail
            dsData = New DataSet
            sSql = "SELECT JournalNo, FiscalYear, FiscalPeriod " & _
                   "FROM Trx_NotesV2_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                   "M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND Fin_Note_VarPost_Entry_Code = '" & pf_SqlText(sFinCode) & "'"
            dsData = gf_ExecuteDataset(sSql)

            With dsData
                If .Tables.Count > 0 Then
                    Dim dtData As DataTable
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        sExistingJournalNo = dtData.Rows(0)("JournalNo")
                        sExistingYear = dtData.Rows(0)("FiscalYear")
                        sExistingPeriod = dtData.Rows(0)("FiscalPeriod")
                    End If

                    dtData = Nothing
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes an entry in one of three ways. With blnDeleteFromTemplateSetup False it removes the
    ''' detail rows, and when bAll is set it also writes a Delete audit row and removes the header;
    ''' with the flag True it removes only the header, also passing sFinNote. bDelete True wraps the
    ''' work in a transaction of its own, while the save path passes False so the caller's
    ''' transaction is used. An empty sFinCode returns False without touching anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFinNote As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef bDelete As Boolean, _
                                    ByRef blnDeleteFromTemplateSetup As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Dim parFinNoteVarPostEntryCode As SqlClient.SqlParameter
        Dim parFinNotesCode As SqlClient.SqlParameter
        Dim sSQLStoreProcedure As String
        Dim sNoteVarPostCode As String
        Dim sYear As String
        Dim sPeriod As String

        Try
            sNoteVarPostCode = ""
            sYear = ""
            sPeriod = ""

            'sFinCode = 0 governs new record
            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete = True Then
                gf_BeginTrans()
            End If

            'Parameters declaration
            parFinNoteVarPostEntryCode = New SqlClient.SqlParameter("@Fin_Note_VarPost_Entry_Code", SqlDbType.Int)
            parFinNotesCode = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            ' gf_SaveRecord passes the number 0 for sFinNote, which arrives here as the text "0".
            parFinNoteVarPostEntryCode.Value = sFinCode
            parFinNotesCode.Value = sFinNote

            If blnDeleteFromTemplateSetup = False Then
                sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_DetailDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoreProcedure, parFinNoteVarPostEntryCode)

                'Audit Trail
                'Function to determine whether parent data or sub-data being deleted from database
                If bAll = True Then

                    ' The journal number, year and period must be read before the header delete
                    ' below, because the audit row records them. A failed audit insert calls
                    ' gf_RollbackTrans whether or not this method opened the transaction.
                    gf_RetrieveExistingRecord(sFinCode, sNoteVarPostCode, sYear, sPeriod)

                    If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sNoteVarPostCode, "", "", "", "", sYear, sPeriod, "", "Delete", True, "") = False Then
                        gf_RollbackTrans()
                        Return False
                    End If


                    sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_MainDelete"
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoreProcedure, parFinNoteVarPostEntryCode, parFinNotesCode)
                End If
            Else
                ' From template setup only the header procedure runs, with the same two parameters
                ' as the bAll branch and no audit row.
                sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStoreProcedure, parFinNoteVarPostEntryCode, parFinNotesCode)
            End If

            If bDelete = True Then
                gf_CommitTrans()
            End If
            gf_DeleteRecord = True


        Catch ex As Exception
            ' Rolls back only when this method opened the transaction; otherwise the False result
            ' lets the caller roll back.
            If bDelete = True Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Loads a saved entry into the screen. It reads the header row, re-initialises the lookups and
    ''' selects the stored entity and period, and fills the text boxes and checkbox. It then
    ''' rebuilds the detail grid and fills it from the detail retrieve procedure. Each row gets the
    ''' same Tag and Value pairs that the lookups and gf_GetChartOfAccDesc produce, so validation
    ''' and save treat loaded rows like newly entered ones. Returns True even when no header or
    ''' detail row is found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                      ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                      ByRef chkAllTargetCell As CheckBox, _
                                      ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim dsMain As DataSet
        Dim sSQLStoreProcedure As String
        Dim parFinNoteVarPostEntryCode As SqlClient.SqlParameter
        Dim dtpMain As DataTable
        Dim drRowMain As DataRow
        Dim idx As Integer
        Dim dRow As DataGridViewRow
        Dim drRow As DataRow

        Try
            dsMain = New DataSet

            Dim sSql As String

            'Query datasource
            sSql = "SELECT * FROM Trx_NotesV2_VariancePost_Main WITH (NOLOCK) WHERE Fin_Note_VarPost_Entry_Code = '" & pf_SqlText(sFinCode) & "'"
            ' The header is read by entry code alone, without the group filter used by the other
            ' queries.
            dsMain = gf_ExecuteDataset(sSql)

            With dsMain
                If .Tables.Count > 0 Then
                    ' The lookups receive their queries here, before ReturnID is asked to select
                    ' the stored codes.
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

                    dtpMain = .Tables(0)
                    If dtpMain.Rows.Count > 0 Then
                        drRowMain = dtpMain.Rows(0)

                        ' ReturnID selects by column name, the same Fin_Entity_Main_Code and
                        ' Fin_Period_Code columns gf_SaveRecord reads back.
                        cboEntity.ReturnID(Trim(IsDBStrNull(drRowMain("EntityCode"))), "Fin_Entity_Main_Code")

                        cboPeriod.ReturnID(Trim(IsDBStrNull(drRowMain("Fin_Period_Code"))), "Fin_Period_Code")
                        txtJournalNo.Text = Trim(IsDBStrNull(drRowMain("JournalNo")))
                        txtRemarks.Text = Trim(IsDBStrNull(drRowMain("Remarks")))
                        txtAggregate.Text = Trim(IsDBStrNull(drRowMain("AggregateCode2")))
                        chkAllTargetCell.Checked = CBool(drRowMain("ShowUserInputCell"))

                        drRowMain = Nothing
                    End If
                    dtpMain = Nothing
                End If
            End With

            ' gf_Initializeform empties rows and columns, so after the Rows.Add below, grid row
            ' idx lines up with result row idx.
            gf_Initializeform(dgvDetails)
            sSQLStoreProcedure = "Finproc_Trx_NotesV2_VariancePost_Detail_Retrieve"

            parFinNoteVarPostEntryCode = New SqlClient.SqlParameter("@Fin_Note_VarPost_Entry_Code", SqlDbType.Int)
            parFinNoteVarPostEntryCode.Value = sFinCode

            dsMain.Dispose()
            dsMain = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLStoreProcedure, parFinNoteVarPostEntryCode)
            With dsMain
                If .Tables.Count > 0 Then
                    dtpMain = .Tables(0)
                    If dtpMain.Rows.Count > 0 Then
                        ' Adds all rows in one call, then fills them by position.
                        dgvDetails.Rows.Add(dtpMain.Rows.Count)
                        For idx = 0 To dtpMain.Rows.Count - 1
                            dRow = dgvDetails.Rows(idx)
                            drRow = dtpMain.Rows(idx)

                            'NTFS Varinace Posting Setup
                            dRow.Cells("VariancePost").Value = drRow("VariancePost")
                            ' The Value holds the setup text for display, and the Tag holds the
                            ' Fin_Notes_MVarianceCode that validation and pf_SaveDetail read.
                            dRow.Cells("VariancePost").Tag = drRow("Fin_Notes_MVarianceCode")
                            'Template
                            dRow.Cells("NTFSTemplate").Value = drRow("NTFSTemplate")
                            dRow.Cells("NTFSTemplate").Tag = drRow("Fin_Notes_Code")

                            'Source SubCategory
                            dRow.Cells("Fin_SourceNotes_SubCategory_Code").Value = drRow("Fin_SourceNotes_SubCategory_Code")
                            dRow.Cells("Fin_SourceNotes_SubCategory_Code").Tag = drRow("Fin_SourceNotes_SubCategory_Code")

                            'Source SubTranx
                            dRow.Cells("Fin_SourceNotes_SubTranx_Code").Value = drRow("Fin_SourceNotes_SubTranx_Code")
                            dRow.Cells("Fin_SourceNotes_SubTranx_Code").Tag = drRow("Fin_SourceNotes_SubTranx_Code")

                            'Source Cell
                            dRow.Cells("SourceCell").Value = drRow("SourceCell")
                            ' Both source columns get SourceCellCode as their Tag, matching the
                            ' shared Fin_Code Tag they receive when picked.
                            dRow.Cells("SourceCell").Tag = drRow("SourceCellCode")
                            ' Loaded lookup cells are made white and editable, unlike the beige
                            ' read-only defaults from gf_Initializeform.
                            dRow.Cells("SourceCell").Style.BackColor = Color.White
                            dRow.Cells("SourceCell").ReadOnly = False

                            'Source Cell Description
                            dRow.Cells("SourceCellDescription").Value = drRow("SourceCellDescription")
                            dRow.Cells("SourceCellDescription").Tag = drRow("SourceCellCode")
                            dRow.Cells("SourceCellDescription").Style.BackColor = Color.White
                            dRow.Cells("SourceCellDescription").ReadOnly = False

                            'Target cell subcategory
                            dRow.Cells("Fin_TargetNotes_SubCategory_Code").Value = drRow("Fin_TargetNotes_SubCategory_Code")
                            dRow.Cells("Fin_TargetNotes_SubCategory_Code").Tag = drRow("Fin_TargetNotes_SubCategory_Code")

                            'Target cell Subtranx
                            dRow.Cells("Fin_TargetNotes_SubTranx_Code").Value = drRow("Fin_TargetNotes_SubTranx_Code")
                            dRow.Cells("Fin_TargetNotes_SubTranx_Code").Tag = drRow("Fin_TargetNotes_SubTranx_Code")

                            'Target Cell
                            dRow.Cells("TargetCell").Value = drRow("TargetCell")
                            dRow.Cells("TargetCell").Tag = drRow("TargetCellCode")
                            dRow.Cells("TargetCell").Style.BackColor = Color.White
                            dRow.Cells("TargetCell").ReadOnly = False

                            'Target Cell Description
                            dRow.Cells("TargetCellDescription").Value = drRow("TargetCellDescription")
                            dRow.Cells("TargetCellDescription").Tag = drRow("TargetCellCode")
                            dRow.Cells("TargetCellDescription").Style.BackColor = Color.White
                            dRow.Cells("TargetCellDescription").ReadOnly = False

                            'Nature
                            dRow.Cells("Nature").Value = drRow("TranNature")
                            ' The stored nature serves as both Tag and Value; pf_SaveDetail sends
                            ' the Tag back.
                            dRow.Cells("Nature").Tag = drRow("TranNature")
                            dRow.Cells("Nature").Style.BackColor = Color.White
                            dRow.Cells("Nature").ReadOnly = False

                            'Total
                            dRow.Cells("Total").Value = gf_NumBoxFormatNumber(IsDBNumberNull(drRow("Amt")))
                            dRow.Cells("Total").Style.BackColor = Color.White
                            dRow.Cells("Total").ReadOnly = False

                            drRow = Nothing
                        Next
                        dgvDetails.ClearSelection()
                    End If
                    dtpMain = Nothing
                End If
            End With
            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "User Validation"
    ''' <summary>
    ''' Returns the save permission check when blnIsSave is True and the delete permission check
    ''' otherwise, both for the form key NTFSTrans and the user's group. Errors are reported with
    ''' False as the handler's second argument, unlike the other methods here, and count as no
    ''' permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                'Validate save Security
                If gf_ValidateAllowSaveForm("NTFSTrans", UserGroupId) = False Then
                    Return False
                End If
            Else
                'Validate delete Security
                If gf_ValidateAllowDeleteForm("NTFSTrans", UserGroupId) = False Then
                    Return False
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    Private Function pf_SqlText(ByVal oValue As Object) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal: a'b becomes
        ' a''b.
        Return IsDBStrNull(oValue).Replace("'", "''")
    End Function
#End Region

#End Region

End Class
