' Backs a data-entry form for specified-balance records, each keyed by entity and period, with two
' entry grids: a group grid of accounts and amounts, and an entity grid that adds exchange rate,
' manual-rate flag and local amount. Opening the form builds the grid columns, lists the saved
' records for the current group and year, and sets up the entity and period lookups; loading a
' record refills both grids from the database. Saving validates first: header fields, then a
' duplicate-record query, then grid and per-row rules, then year locks. The save runs inside one
' transaction that deletes an existing record's detail rows, inserts or updates the main row by
' stored procedure, and re-inserts every filled grid row. Grid columns are addressed both by index
' and by Name, so the column order built in gf_Initializeform has to stay in step with the click,
' lookup and description handlers.
Imports FMergeBusiness

''' <summary>
''' The parameterless overrides inherited from clsData are left empty; the form works through the
''' overloads below, which take its controls as arguments.
''' </summary>
Public Class clsTrxRJESpecifyBalEntry
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only to fetch a level-four account by its internal code after a grid cell changes; see
    ''' gf_GetChartOfAccDesc and gf_GetChartOfCOALevel1Code.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Used only by the grid-level validation, to ask whether the chosen entity is set up as a
    ''' group.
    ''' </summary>
    Private pclsTrxCashFlowExtraEntry As New clsTrxCashFlowExtraEntry
    ''' <summary>
    ''' Copied from TransactionYearType each time the lookups are set up, and shown as the period
    ''' label's text.
    ''' </summary>
    Public pTransactionYearType As String
    ''' <summary>
    ''' Empty body, so it returns the default False; deletion goes through the overload that takes
    ''' sFinCode.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing; records are loaded by the overloads that either fill the form's controls or
    ''' return values through ByRef arguments.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Prepares the form when it opens. It resets both entry grids to empty columns, loads the
    ''' summary list of saved records for the current group and fiscal year, narrows that list to
    ''' the current period, and then configures the entity and period lookups. Any exception is
    ''' passed to gclsError and stops the remaining steps, so a failing summary query leaves the
    ''' lookups unconfigured.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef lblPeriod As Label, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dtblData As DataTable
            Dim dsTemp As New DataSet
            Dim strSQLQuerry As String

            ' Rebuilds the grid columns first, so the form starts from an empty record before any
            ' summary row is picked.
            Call gf_Initializeform(dgvRJESpecifyBalGroup, dgvRJESpecifyBalEntity)

            ' Lists one row per saved record, joined to the entity name and, through period, to
            ' year so it can be limited to CurrentYear. CAST(FiscalPeriod AS INT) sorts periods as
            ' numbers, e.g. 2 before 10, instead of as text, where "10" would come before "2".
            strSQLQuerry = "SELECT Fin_RJE_SpecifyBal_Code, A.EntityCode, B.Description" & _
                            ", A.Fin_Period_Code, FiscalPeriod" & _
                            " FROM Trx_RJE_SpecifyBal_Main A WITH (NOLOCK)" & _
                            " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                            "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                            "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                            "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code" & _
                            " WHERE A.GroupCode = '" & GroupId & _
                            "' AND FiscalYear = '" & CurrentYear & _
                            "' ORDER BY CAST(FiscalPeriod AS INT), Description"
            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLQuerry)

            ' The grid binds to the first returned table; the header renames below assume the
            ' query's column names.
            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()
                ' The internal codes stay in the bound table but are hidden, so a selected summary
                ' row still carries the record, entity and period codes.
                .Columns("Fin_RJE_SpecifyBal_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False

                .Columns("Description").HeaderText = "Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With
            ' Checked together with the row filter set two lines below, so the checkbox reflects
            ' that the list is already filtered.
            dgvSummary.chkFilterBy.Checked = True
            dtblData = dgvSummary.dgvData.DataSource
            ' RowFilter hides other periods without another query; e.g. CurrentPeriod 3 gives the
            ' filter "FiscalPeriod = 3". The value is inserted without quotes, so an empty
            ' CurrentPeriod would leave an incomplete filter expression.
            dtblData.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            ' The same table is assigned back, so the grid shows the filtered default view.
            dgvSummary.dgvData.DataSource = dtblData

            ' Calls the private three-argument overload, which configures the entity lookup and
            ' fills the period lookup.
            Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears and rebuilds both entry grids in a fixed column order: COA code (0), COA description
    ''' (1), hidden level-one code (2) and amount (3). The entity grid adds exchange rate (4),
    ''' manual-rate checkbox (5) and local amount (6). gf_DetailDatagridLookupColumn and
    ''' gf_GetChartOfAccDesc rely on these indexes, and the validation and save code relies on the
    ''' Names, so reordering or renaming here breaks them. Width is header length times a factor:
    ''' "COA Description" has 15 characters, so 15 × 38 = 570 pixels.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvRJESpecifyBalGroup
                ' Clearing rows and columns lets this run both when the form opens and before each
                ' record loads, always starting from the same empty layout.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "COA Code"
                ' The code and description columns share the Tag Fin_COA_Code, which is passed to
                ' AddLookupData. The COA_Code cell's own Tag later holds the chosen account's
                ' internal code, and validation and saving read it from there.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "COA Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' Hidden, but gs_ValidateDetail reads it to decide which sign the amount must
                ' have.
                .Columns(2).HeaderText = "COA_LevelOne_Code"
                .Columns(2).Tag = "COA_LevelOne_Code"
                .Columns(2).Name = "COA_LevelOne_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 38
                .Columns(2).Visible = False

                ' Column 3 is the amount number box; clicking it makes
                ' gf_DetailDatagridLookupColumn call AddNumberBox with (True, 0, 0).
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Amount"
                .Columns(3).Name = "Amount"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 21
            End With

            With dgvRJESpecifyBalEntity
                .Rows.Clear()
                .Columns.Clear()
                ' Same first four columns as the group grid, so the shared handlers work on either
                ' grid by index.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "COA Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "COA Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "COA_LevelOne_Code"
                .Columns(2).Tag = "COA_LevelOne_Code"
                .Columns(2).Name = "COA_LevelOne_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 38
                .Columns(2).Visible = False

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Amount"
                .Columns(3).Name = "Amount"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 21

                ' Read-only with a beige background by default. On load,
                ' gs_RetrieveRecord_SpecifyBalDGV unlocks it only on rows whose ManualRate is
                ' ticked.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Exchange Rate"
                .Columns(4).Name = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 12
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True

                ' A plain checkbox column. pf_SaveRJESpecifyBalEntity reads its value with CBool,
                ' where an untouched new cell gives False.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Manual Rate"
                .Columns(5).Name = "ManualRate"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8

                ' Read-only. The save passes whatever number the cell holds.
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Local Amount"
                .Columns(6).Name = "LocalAmount"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 12
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the entity lookup at entities from Trx_Entity_History for the current group and fills
    ''' the period lookup through gf_retrieveLookUpPeriod. gf_RetrieveRecord calls this before it
    ''' selects the saved entity and period by code with ReturnID.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef lblPeriod As Label, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Refreshed on every call, so the label follows the current TransactionYearType.
            pTransactionYearType = TransactionYearType

            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description" & _
                            ", ISNULL(B.SubGroup_Code,'') AS SubGroup_Code" & _
                            " FROM Trx_Entity_History A WITH (NOLOCK)" & _
                            " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON" & _
                            "      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                ' The history table can hold several rows per entity; GROUP BY collapses them to
                ' one per entity. The ISNULL in the select turns a missing SubGroup_Code into an
                ' empty string.
                .WhereClause = "WHERE Group_Code = '" & GroupId & _
                            "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                ' Description is the column the lookup returns. Other methods read the entity code
                ' with Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            Call FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pTransactionYearType
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Handles a click on a grid cell by column index. Columns 0 and 1 open the account lookup,
    ''' column 3 gets a number box with (True, 0, 0) and column 4 one with (False, 13, 0). Columns
    ''' 2, 5 and 6 fall through with no action. The group grid has only columns 0 to 3, so case 4
    ''' applies only to the entity grid's exchange rate.
    ''' </summary>
    Public Sub gf_DetailDatagridLookupColumn(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                              ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 0, 1
                    Call gf_DetailDatagridLookupColumnDetail(dgCommon, intClickColumn)
                Case 3
                    dgCommon.AddNumberBox(True, 0, 0)
                Case 4
                    dgCommon.AddNumberBox(False, 13, 0)
            End Select
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the account lookup for column 0 or 1. It lists level-four accounts of the current
    ''' group whose level-one parent has Type 'BS' and COA_LevelOne_Code below 50, ordered by
    ''' COA_Code. Column 0 searches on the Code alias and column 1 on Description. The column's Tag
    ''' is passed as the first argument.
    ''' </summary>
    Private Sub gf_DetailDatagridLookupColumnDetail(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef intClickColumn As Integer)
        Try
            Dim strColumnName, strRefTableName, strWhereClause As String

            strColumnName = ""
            strWhereClause = ""
            Select Case intClickColumn
                Case 0, 1
                    ' Joins down through levels three, two and one so the filter can test the
                    ' level-one parent of each level-four account.
                    strColumnName = "SELECT Fin_COA_Code, COA_Code AS Code" & _
                                    ", A.Description" & _
                                    " FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                                    " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON" & _
                                    "      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                                    "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON" & _
                                    "      B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                                    "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    strWhereClause = "WHERE A.GroupCode='" & GroupId & "' AND D.Type='BS' AND COA_LevelOne_Code < 50 ORDER BY COA_Code"
                    If intClickColumn = 0 Or intClickColumn = 2 Then
                        strRefTableName = "Code"
                    Else
                        strRefTableName = "Description"
                    End If

                    ' strConnection is the same shared connection string the entity lookup uses.
                    ' The remaining literal arguments are passed as they stand.
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, strConnection, strColumnName, strWhereClause, strRefTableName, "", _
                                                   "ObreRix", "M_COA_LevelFour", True)
            End Select
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' After a code or description is picked in column iCol of the selected row, fills in the other
    ''' cell of the pair from the account record. A pick in column 0 writes the description into
    ''' column 1; a pick in column 1 writes the code into column 0. Both cells get the internal
    ''' Fin_COA_Code as Tag. It reads SelectedCells(0), so the edited cell must be the selected one.
    ''' An empty Tag or an empty result leaves the row unchanged, and any other iCol does nothing
    ''' after the lookup.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Try
            Dim dstCOALevelTwo As New DataSet
            Dim iColIndex As Integer

            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                ' Passes "All", then reads Fin_COA_Code, Description and COA_Code from the first
                ' returned row.
                dstCOALevelTwo = pclsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "All")
                With dstCOALevelTwo
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iColIndex = iCol
                                Select Case iCol
                                    Case 0
                                        iColIndex = iColIndex + 1
                                        ' Example: a code picked in column 0 of row 4 sets cell
                                        ' (1, 4) to the account description, with Fin_COA_Code as
                                        ' its Tag.
                                        dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0)("Fin_COA_Code")
                                        dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0)("Description")
                                    Case 1
                                        iColIndex = iColIndex - 1
                                        dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0)("Fin_COA_Code")
                                        dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0)("COA_Code")
                                End Select
                            End If
                        End With
                    End If

                End With
            End If
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected account's level-one code into the hidden COA_LevelOne_Code cell of the
    ''' same row, as both Value and Tag. gs_ValidateDetail then tests the right sign rule for edited
    ''' rows, not only for loaded ones. The column is found by Name, so this works on either grid.
    ''' An empty Tag or an empty result leaves the cell as it was.
    ''' </summary>
    Public Sub gf_GetChartOfCOALevel1Code(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim dstCOALevelTwo As New DataSet
            Dim iColIndex As Integer

            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                dstCOALevelTwo = pclsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "LevelOne")
                With dstCOALevelTwo
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iColIndex = dgvDetails.Columns("COA_LevelOne_Code").Index
                                dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0)("COA_LevelOne_Code")
                                dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0)("COA_LevelOne_Code")
                            End If
                        End With
                    End If

                End With
            End If
            Exit Try
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Validation before a save. It runs these checks in order and stops at the first failure:
    ''' entity and period chosen; no other record of the group with the same entity and period; at
    ''' least one grid row, plus the group rule; per-row checks on both grids; the year lock on the
    ''' chosen period; the year lock on the period the record was stored under. Each failure sets an
    ''' ErrorProvider message on the control at fault. A grid failure also selects the tab that
    ''' holds the faulty grid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef chkDoNotValidateSpecifyBal As CheckBox, _
                                ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblRJESpecifiedBalGroup As Label, _
                                ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblRJESpecifyBalEntity As Label, _
                                ByRef tabRJESpecifyBal As TabControl) As Boolean
        Try
            Dim intErrCnt, intErrEntity, iErrGroup As Integer
            Dim dstData As New DataSet
            Dim dtblCheck As New DataTable
            Dim strSQLQuerry As String

            ErrorProvider.Clear()
            ' dtblCheck is a one-column scratch table that gs_ValidateDetail uses to find accounts
            ' repeated within a grid.
            dtblCheck.Columns.Add("Fin_COA_Code", GetType(System.String))

            ' The header check clears ErrorProvider again and returns early, so no later check
            ' runs when the entity or period is empty.
            If gf_Validate(ErrorProvider, cboEntity, cboPeriod) = False Then
                Return False
            End If

            ' Single quotes in the entity and period codes are doubled so they stay inside the SQL
            ' string literals.
            strSQLQuerry = "SELECT Fin_RJE_SpecifyBal_Code" & _
                         " FROM Trx_RJE_SpecifyBal_Main WITH (NOLOCK)" & _
                         " WHERE GroupCode = '" & GroupId & _
                         "' AND EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & _
                         "' AND " & _
                         "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                         "'"
            ' When editing, the record's own code is excluded, so re-saving it is not a duplicate
            ' of itself. For a new record (empty sFinCode), any match counts as a duplicate.
            If sFinCode <> "" Then
                strSQLQuerry = strSQLQuerry & " AND Fin_RJE_SpecifyBal_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dstData = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dstData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' Grid-level rules run before the per-row pass, so an empty form or a non-group entity
            ' is reported before any cell errors.
            If gf_Validate(dgvRJESpecifyBalGroup, dgvRJESpecifyBalEntity, ErrorProvider, cboEntity, cboPeriod) = False Then
                Return False
            End If

            iErrGroup = 0
            intErrEntity = 0
            intErrCnt = 0

            ' Both calls share dtblCheck, but gs_ValidateDetail clears it at the start, so
            ' duplicates are found within each grid and not across the two. Error counts come back
            ' through the ByRef counters, which start at 0.
            gs_ValidateDetail(dgvRJESpecifyBalGroup, False, _
                                iErrGroup, chkDoNotValidateSpecifyBal, dtblCheck)
            gs_ValidateDetail(dgvRJESpecifyBalEntity, True, _
                               intErrEntity, chkDoNotValidateSpecifyBal, dtblCheck)

            ' Group-grid errors take priority: when both grids have errors, only the group label
            ' gets the message and the group tab is selected. Entity errors are reported only when
            ' the group grid is clean.
            If iErrGroup > 0 Then
                intErrCnt = intErrCnt + 1
                ErrorProvider.SetError(lblRJESpecifiedBalGroup, FMergeBusiness.clsError.resourcesError.GetString("FixErr"))
                tabRJESpecifyBal.SelectTab("TabRJESpecifyBalGroup")
            End If
            If intErrCnt = 0 Then
                If intErrEntity > 0 Then
                    intErrCnt = intErrCnt + 1
                    ErrorProvider.SetError(lblRJESpecifyBalEntity, FMergeBusiness.clsError.resourcesError.GetString("FixErr"))
                    tabRJESpecifyBal.SelectTab("TabRJESpecifyBalEntity")
                End If
            End If

            If intErrCnt <> 0 Then
                Return False
            End If

            ' Checks the period now chosen. gf_ValidateRecord below checks the period stored with
            ' the record, which can differ from the chosen one when a record is being edited.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then Return False

            ' Passes False for bIsDelete, since this path is a save.
            If Me.gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Header check only: entity first, then period, each tested after Trim so a blank entry counts
    ''' as empty. It calls Clear itself, so any error a caller set before this call is removed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try

            ErrorProvider.Clear()

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row of one grid that has an account code. For each problem it sets the cell's
    ''' ErrorText, makes the row visible and adds 1 to iCount, so one row can add more than 1. An
    ''' account may appear only once per grid. Unless chkDoNotValidateSpecifyBal is ticked,
    ''' level-one codes 10, 20 and 25 need an amount of at least 0, and 30, 36 and 40 need at most
    ''' 0. In the entity grid, the rate must be non-zero and not negative. Rows without a code have
    ''' their errors cleared and are not counted.
    ''' </summary>
    Private Sub gs_ValidateDetail(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef blnIsEntityDGV As Boolean, _
                                        ByRef iCount As Integer, _
                                        ByRef chkDoNotValidateSpecifyBal As CheckBox, _
                                        ByRef dtblCheck As DataTable)
        Try
            Dim Drow As DataRow
            Dim rowClick() As DataRow

            Dim icount2 As Integer
            Dim dblAmount As Double
            Dim strTemp As String

            ' Cleared for each grid, so an account used in both the group and entity grids is not
            ' reported as a duplicate.
            dtblCheck.Rows.Clear()
            With dgvDetails
                If .Rows.Count > 0 Then
                    For icount2 = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(icount2).Cells("COA_Code").Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(icount2).Cells("COA_Code").Tag) = "" Then
                                .Rows(icount2).Cells("COA_Code").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalAccCode")
                                .Rows(icount2).Visible = True
                                iCount = iCount + 1
                            End If
                            ' Example: if row 0 and row 3 both carry Tag 125, row 0 adds 125 to
                            ' dtblCheck, and row 3's Select then finds it and gets DuplicateCOA.
                            ' The first occurrence passes.
                            rowClick = dtblCheck.Select("Fin_COA_Code = '" & .Rows(icount2).Cells("COA_Code").Tag & "'")

                            If rowClick.Length = 0 Then
                                Drow = dtblCheck.NewRow()
                                Drow("Fin_COA_Code") = .Rows(icount2).Cells("COA_Code").Tag
                                dtblCheck.Rows.Add(Drow)
                            Else
                                .Rows(icount2).Cells("COA_Code").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("DuplicateCOA")
                                .Rows(icount2).Visible = True
                                iCount = iCount + 1
                            End If

                            ' Old amount and rate errors are cleared before being checked again.
                            ' COA_Code error text is cleared only in the empty-row branch below.
                            .Rows(icount2).Cells("Amount").ErrorText = ""
                            If blnIsEntityDGV = True Then
                                .Rows(icount2).Cells("Rate").ErrorText = ""
                            End If

                            If chkDoNotValidateSpecifyBal.Checked = False Then
                                ' The level-one code comes from the hidden column, filled on load
                                ' or by gf_GetChartOfCOALevel1Code. Codes outside the two lists
                                ' get no sign check. Example: code "30" with amount 150 is flagged
                                ' NegativeAmtCOA2, while -150 passes.
                                strTemp = .Rows(icount2).Cells("COA_LevelOne_Code").Value
                                dblAmount = clsExtended.IsDBNumberNull(.Rows(icount2).Cells("Amount").Value)
                                Select Case strTemp
                                    Case "10", "20", "25"
                                        If dblAmount < 0 Then
                                            .Rows(icount2).Cells("Amount").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PositiveAmtCOA2")
                                            .Rows(icount2).Visible = True
                                            iCount = iCount + 1
                                        End If

                                    Case "30", "36", "40"
                                        If dblAmount > 0 Then
                                            .Rows(icount2).Cells("Amount").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("NegativeAmtCOA2")
                                            .Rows(icount2).Visible = True
                                            iCount = iCount + 1
                                        End If
                                End Select
                            End If

                            If blnIsEntityDGV = True Then
                                ' The nested Try means a ManualRate value that cannot be converted
                                ' to Boolean does not end the whole loop. The rate error is then
                                ' cleared and nothing is counted for that cell.
                                Try
                                    ' A zero rate is rejected on both branches, whether the rate
                                    ' is manual or not.
                                    If .Rows(icount2).Cells("ManualRate").Value Then
                                        If clsExtended.IsDBNumberNull(.Rows(icount2).Cells("Rate").Value) = 0 Then
                                            .Rows(icount2).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvRate")
                                            .Rows(icount2).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    Else
                                        If clsExtended.IsDBNumberNull(.Rows(icount2).Cells("Rate").Value) = 0 Then
                                            .Rows(icount2).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvRate")
                                            .Rows(icount2).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    End If
                                    ' Example: rate -1.5 passes the zero test and is flagged
                                    ' PositiveAmtOnly here. Rate 0 is flagged once, by the zero
                                    ' test only.
                                    If clsExtended.IsDBNumberNull(.Rows(icount2).Cells("Rate").Value) < 0 Then
                                        .Rows(icount2).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PositiveAmtOnly")
                                        .Rows(icount2).Visible = True
                                        iCount = iCount + 1
                                    End If
                                Catch ex As Exception
                                    .Rows(icount2).Cells("Rate").ErrorText = ""
                                End Try

                            End If
                        Else
                            ' Rows with no account code are skipped by saving too, so leftover
                            ' errors on them are cleared rather than counted.
                            .Rows(icount2).Cells("COA_Code").ErrorText = ""
                            .Rows(icount2).Cells("Amount").ErrorText = ""
                            If blnIsEntityDGV = True Then
                                .Rows(icount2).Cells("Rate").ErrorText = ""
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Grid-level rules that run before the per-row pass. At least one grid must hold an account
    ''' row, or NoData is set on both lookups. The group grid may hold rows only when
    ''' pf_EntityIsGroup says the chosen entity is a group. The result starts True and is set False
    ''' on each failure. The NoData case does not return, but the group check can then not fail,
    ''' since it needs group rows.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim blnIsGroup As Boolean
            Dim iCount1, iCount2 As Integer
            Dim strMsg As String
            gf_Validate = True

            ' Only rows with an account Tag are counted, so blank rows added by the grid do not
            ' count as data.
            iCount1 = gf_Validate_Detail_GotDataCount(dgvRJESpecifyBalGroup)
            iCount2 = gf_Validate_Detail_GotDataCount(dgvRJESpecifyBalEntity)

            If iCount1 = 0 And iCount2 = 0 Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("NoData"))
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("NoData"))
                gf_Validate = False
            End If


            blnIsGroup = False
            ' Asks with the entity code, not the displayed name.
            blnIsGroup = pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(cboEntity.Text("Fin_Entity_Main_Code"))

            If blnIsGroup = False Then
                strMsg = "This entity was not define as group. You are not allowed to define any record on "
                ' Only the group grid is restricted; a non-group entity may still have entity-grid
                ' rows.
                If iCount1 > 0 Then
                    ErrorProvider.SetError(cboEntity, strMsg & "RJE Specified Balance Group")
                    gf_Validate = False
                    Exit Function
                End If
            End If

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Counts rows whose COA_Code cell has a non-empty Tag, which are the rows with an account
    ''' chosen. It returns 0 on error, so a failure here reads as "no data".
    ''' </summary>
    Private Function gf_Validate_Detail_GotDataCount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Integer
        Try
            Dim icount2 As Integer
            gf_Validate_Detail_GotDataCount = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For icount2 = 0 To .Rows.Count - 1
                        With .Rows(icount2)
                            If clsExtended.IsDBStrNull(.Cells("COA_Code").Tag) <> "" Then
                                gf_Validate_Detail_GotDataCount = gf_Validate_Detail_GotDataCount + 1
                            End If
                        End With
                    Next
                End If
            End With
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate_Detail_GotDataCount = 0
        End Try
    End Function

    ''' <summary>
    ''' For an existing record, finds the period it was saved under and passes it to
    ''' gf_ValidateYearLockRecord, with bIsDelete passed through so the same check serves saves and
    ''' deletes. A new record (empty sFinCode) passes at once. If the record is not found, strPeriod
    ''' stays "0". A failure message from the lock check is shown on the period lookup.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef sFinCode As String, _
                                            ByRef bIsDelete As Boolean, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dstData As New DataSet
            Dim strSQLQuerry, strPeriod, strMsg As String

            gf_ValidateRecord = True
            If sFinCode = "" Then Exit Function

            strPeriod = "0"
            dstData = New DataSet
            strSQLQuerry = "SELECT Fin_Period_Code FROM Trx_RJE_SpecifyBal_Main WITH (NOLOCK)" & _
                                " WHERE GroupCode = '" & GroupId & _
                                "' AND Fin_RJE_SpecifyBal_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dstData = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dstData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the query filters by group and record
                            ' code.
                            strPeriod = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            strMsg = ""

            If gf_ValidateYearLockRecord(strPeriod, bIsDelete, False, strMsg) = False Then
                ErrorProvider.SetError(cboPeriod, strMsg)
                gf_ValidateRecord = False
            End If
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef chkDoNotValidateSpecifyBal As CheckBox, _
                                    ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim strNewValue As String = ""
            Dim strMsg As String = ""
            Dim strProductGroupCodeOLD As String = ""
            Dim strOldEntity As String = ""
            Dim strOldPeriod As String = ""
            Dim strOldValue As String = ""
            Dim strSPName As String
            Dim sqlParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParamEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim sqlParamPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim sqlParamDoNotValidateSpecifyBal As New SqlClient.SqlParameter("@DoNotValidateSpecifyBal", SqlDbType.Bit)
            Dim sqlParamLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim sqlParamReturnCode As New SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_ReturnCode", SqlDbType.Int)

            ' Begun before any read or write, so the old-row deletion, the audit entry and all
            ' inserts commit or roll back together.
            gf_BeginTrans()

            If sFinCode = "" Then
                strSPName = "Finproc_Trx_RJE_SpecifyBal_MainInsert"
                ' The output direction lets the insert procedure hand back the new record code,
                ' which both child saves below use as their parent key. Value is set to "" and
                ' then to 0, so only 0 remains.
                sqlParamReturnCode.Direction = ParameterDirection.Output
                sqlParamReturnCode.Value = ""
                sqlParamReturnCode.Value = 0
                strNewValue = "Insert"
            Else
                ' Reads the stored values. Note how the arguments map: strProductGroupCodeOLD gets
                ' the entity code, strOldEntity the entity name, strOldPeriod the period code and
                ' strOldValue the fiscal period.
                gf_RetrieveRecord(sFinCode, strProductGroupCodeOLD, strOldEntity, strOldPeriod, strOldValue)

                ' Codes are compared, but names are shown. Example: stored entity code 7 against
                ' chosen 9 gives Entity has been change from "old name" to "new name".
                If strProductGroupCodeOLD <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    strMsg = "Entity has been change from " & Chr(34) & strOldEntity & Chr(34) & " to " & Chr(34) & cboEntity.Text & Chr(34)
                End If

                If strOldPeriod <> cboPeriod.Text("Fin_Period_Code") Then
                    ' A second change goes on a new line, so one audit message can describe both.
                    If strMsg <> "" Then strMsg = strMsg & vbNewLine
                    strMsg = strMsg & "Transaction period has been change from " & Chr(34) & strOldValue & Chr(34) & " to " & Chr(34) & cboPeriod.Text & Chr(34)
                End If

                strSPName = "Finproc_Trx_RJE_SpecifyBal_MainUpdate"

                ' The new input parameter keeps sFinCode as its Value, so the child saves below
                ' read the existing code from it after the update procedure runs.
                sqlParamReturnCode = New SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)
                sqlParamReturnCode.Value = sFinCode

                ' bAll False deletes only the detail rows and leaves transaction control to this
                ' method, so the grids can be inserted again in full.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                strNewValue = "Update"
            End If

            sqlParamGroupCode.Value = GroupId
            sqlParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sqlParamPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParamDoNotValidateSpecifyBal.Value = chkDoNotValidateSpecifyBal.Checked
            sqlParamLoginId.Value = LoginId

            Dim strFinYear As String = ""
            Dim strPeriod As String = ""
            ' Turns the period code into fiscal-year and period text for the audit entry.
            clsExtended.gs_RetrieveFinancialYearNPeriod(sqlParamPeriodCode.Value, strFinYear, strPeriod)

            ' The audit row is written before the main procedure; if it fails, the work rolls back
            ' before the header is written.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text, "", "", strFinYear, strPeriod, strMsg, strNewValue, True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlParamGroupCode, _
                                          sqlParamEntityCode, sqlParamPeriodCode, sqlParamDoNotValidateSpecifyBal, sqlParamLoginId, sqlParamReturnCode)

            ' Group rows are saved first, then entity rows, each keyed by the value now held in
            ' sqlParamReturnCode.
            If pf_SaveRJESpecifyBalGroup(sqlParamReturnCode.Value, dgvRJESpecifyBalGroup) = False Then
                gf_RollbackTrans()
                Return False
            End If

            If pf_SaveRJESpecifyBalEntity(sqlParamReturnCode.Value, dgvRJESpecifyBalEntity) = False Then
                gf_RollbackTrans()
                Return False
            End If
            Call gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception, including one raised by a stored procedure call, rolls back the whole
            ' save, child deletions included.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one group row for each grid row with an account Tag, setting new values on the same
    ''' three parameter objects each time. Blank rows are skipped. An exception sets the result to
    ''' False, which makes gf_SaveRecord roll back. The exception is not reported here.
    ''' </summary>
    Private Function pf_SaveRJESpecifyBalGroup(ByRef sFinCode As String, _
                                            ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry _
                                           ) As Boolean
        Try
            Dim sqlParamSpecifyBalCode, sqlParamCOACode, sqlParamAmount As New SqlClient.SqlParameter
            Dim iCount As Integer
            Dim strSPName As String

            pf_SaveRJESpecifyBalGroup = True

            strSPName = "Finproc_Trx_RJE_SpecifyBal_GroupInsert"

            sqlParamSpecifyBalCode = New SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)

            sqlParamCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sqlParamAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvRJESpecifyBalGroup
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iCount).Cells("COA_Code").Tag) <> "" Then
                            sqlParamSpecifyBalCode.Value = sFinCode
                            sqlParamCOACode.Value = .Rows(iCount).Cells("COA_Code").Tag
                            ' An empty amount is sent as whatever number IsDBNumberNull returns
                            ' for it, not as NULL.
                            sqlParamAmount.Value = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlParamSpecifyBalCode, _
                                              sqlParamCOACode, sqlParamAmount)
                        End If
                    Next iCount
                End If
            End With

            Exit Function
        Catch ex As Exception
            pf_SaveRJESpecifyBalGroup = False

        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the group save, adding exchange rate, manual-rate flag and local amount.
    ''' CBool on a DBNull ManualRate cell throws, so the function returns False and the save rolls
    ''' back.
    ''' </summary>
    Private Function pf_SaveRJESpecifyBalEntity(ByRef sFinCode As String, _
                                           ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry _
                                          ) As Boolean
        Try
            Dim sqlParamSpecifyBalCode, sqlParamCOACode, sqlParamAmount, sqlParamRate, sqlParamLocalAmt As New SqlClient.SqlParameter
            Dim sqlParamManualRate As New SqlClient.SqlParameter
            Dim iCount As Integer
            Dim strSPName As String

            pf_SaveRJESpecifyBalEntity = True

            strSPName = "Finproc_Trx_RJE_SpecifyBal_DetailInsert"

            sqlParamSpecifyBalCode = New SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)

            sqlParamCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sqlParamAmount = New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            sqlParamRate = New SqlClient.SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            sqlParamManualRate = New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
            sqlParamLocalAmt = New SqlClient.SqlParameter("@LocalAmount", SqlDbType.Decimal)

            With dgvRJESpecifyBalEntity
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iCount).Cells("COA_Code").Tag) <> "" Then
                            sqlParamSpecifyBalCode.Value = sFinCode
                            sqlParamCOACode.Value = .Rows(iCount).Cells("COA_Code").Tag
                            sqlParamAmount.Value = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Amount").Value)
                            sqlParamRate.Value = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Rate").Value)
                            ' An untouched new checkbox cell holds Nothing, which CBool turns into
                            ' False.
                            sqlParamManualRate.Value = CBool(.Rows(iCount).Cells("ManualRate").Value)
                            sqlParamLocalAmt.Value = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("LocalAmount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlParamSpecifyBalCode, _
                                              sqlParamCOACode, sqlParamAmount, _
                                              sqlParamRate, sqlParamManualRate, _
                                              sqlParamLocalAmt)
                        End If
                    Next iCount
                End If
            End With
            Exit Function
        Catch ex As Exception
            pf_SaveRJESpecifyBalEntity = False

        End Try
    End Function

    ''' <summary>
    ''' Returns, through its ByRef arguments, the entity code, entity name, period code and fiscal
    ''' period of one record of the current group. When no row matches, the arguments keep their
    ''' incoming values. Exceptions are swallowed, and callers ignore the Boolean result.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef sEntityCode As String, _
                                      ByRef sEntity As String, _
                                      ByRef sFin_Period_Code As String, _
                                      ByRef sFiscalPeriod As String) As Boolean
        Try
            Dim dstData As New DataSet
            Dim strSQLQuerry As String

            strSQLQuerry = "SELECT A.EntityCode, B.Description AS Entity" & _
                                ", A.Fin_Period_Code, FiscalPeriod" & _
                            " FROM Trx_RJE_SpecifyBal_Main A WITH (NOLOCK)" & _
                            " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                            "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                            "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code" & _
                            " WHERE A.GroupCode = '" & GroupId & _
                                "' AND Fin_RJE_SpecifyBal_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dstData = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dstData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEntityCode = .Rows(0)("EntityCode")
                            sEntity = .Rows(0)("Entity")
                            sFin_Period_Code = .Rows(0)("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Removes a record's child rows through the DetailDelete procedure. With bAll True it also
    ''' writes a Delete audit entry and removes the main row, all inside its own transaction. With
    ''' bAll False, as when called from gf_SaveRecord, it removes only the child rows and leaves
    ''' begin, commit and rollback to the caller. An empty sFinCode exits with the default False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                   ByRef bAll As Boolean, _
                                   ByRef sFormName As String) As Boolean

        Try
            Dim sqlParamSpcifyBalCode As New SqlClient.SqlParameter
            Dim strEntityCode, strEntity As String
            Dim strOldEntity, strOldPeriod As String
            Dim strSPName As String
            Dim strPeriod, strFinYear As String
            strEntityCode = ""
            strEntity = ""
            strOldEntity = ""
            strOldPeriod = ""

            If sFinCode = "" Then Exit Function

            ' A transaction is begun only for a full delete. With bAll False, the caller's
            ' transaction is already open.
            If bAll = True Then gf_BeginTrans()

            sqlParamSpcifyBalCode = New SqlClient.SqlParameter("@Fin_RJE_SpecifyBal_Code", SqlDbType.Int)
            sqlParamSpcifyBalCode.Value = sFinCode

            strSPName = "Finproc_Trx_RJE_SpecifyBal_DetailDelete"

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlParamSpcifyBalCode)


            If bAll = True Then

                ' The record is read before its main row is deleted, so the audit entry can name
                ' it. Note how the arguments map: strEntity gets the entity name, strOldEntity the
                ' period code and strOldPeriod the fiscal period, which is why strOldEntity is
                ' passed on as the period below.
                Call gf_RetrieveRecord(sFinCode, strEntityCode, strEntity, strOldEntity, strOldPeriod)

                strFinYear = ""
                strPeriod = ""
                clsExtended.gs_RetrieveFinancialYearNPeriod(strOldEntity, strFinYear, strPeriod)

                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", strEntity, "", "", strFinYear, strPeriod, "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                ' The main row goes last, after its detail rows, reusing the same code parameter.
                strSPName = "Finproc_Trx_RJE_SpecifyBal_MainDelete"

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlParamSpcifyBalCode)
            End If
            If bAll = True Then gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Rolls back only when this method began the transaction.
            If bAll = True Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads a saved record into the form. It configures the lookups, selects the stored entity and
    ''' period by code, restores the no-validate flag, fills the closing and average currency
    ''' fields, then rebuilds both grids and fills them from the group and detail tables. Lookups
    ''' are configured before ReturnID selects the stored codes, and grids are rebuilt before
    ''' filling, so rows from a previously shown record are removed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                     ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                     ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                     ByRef chkDoNotValidateSpecifyBal As CheckBox, _
                                     ByRef dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef numAddCloRate As DrateTix.FMerge_NumberBox, _
                                ByRef numAddCloCode As DrateTix.FMerge_TextBox, _
                                ByRef numAddCloDesc As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim dstData As New DataSet
            Dim strSQLQuerry As String

            ' The header is read by record code alone, with no GroupCode filter.
            strSQLQuerry = "SELECT * FROM Trx_RJE_SpecifyBal_Main WITH (NOLOCK)" & _
                            " WHERE Fin_RJE_SpecifyBal_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dstData = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLQuerry)
            With dstData
                If .Tables.Count > 0 Then
                    ' Runs whenever a table comes back, even with no rows, so the lookups are
                    ' reset before anything is selected.
                    Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboEntity.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")
                                cboPeriod.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")
                                ' Assigned straight from the column; a NULL here raises an
                                ' exception, which the outer handler reports, and the grids are
                                ' then not loaded.
                                chkDoNotValidateSpecifyBal.Checked = .Item("DoNotValidateSpecifyBal")

                                ' Runs after entity and period are selected, since both lookups
                                ' are passed in.
                                clsExtended.gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
                                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

                            End With
                        End If
                    End With
                End If
            End With

            dgvRJESpecifyBalGroup.Enabled = True
            dgvRJESpecifyBalEntity.Enabled = True
            gf_Initializeform(dgvRJESpecifyBalGroup, dgvRJESpecifyBalEntity)

            ' Casting COA_Code to NUMERIC(22,0) sorts codes numerically, e.g. 900 before 1000. A
            ' non-numeric code makes the query fail.
            strSQLQuerry = "SELECT A.Fin_COA_Code, B.COA_Code, B.Description AS COADesc" & _
                               ", COA_LevelOne_Code, Amount" & _
                            " FROM Trx_RJE_SpecifyBal_Group A WITH (NOLOCK)" & _
                            " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code= D.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
                            " WHERE Fin_RJE_SpecifyBal_Code = '" & Replace(sFinCode, "'", "''") & _
                            "' ORDER BY CAST(B.COA_Code AS NUMERIC(22,0))"

            dstData.Dispose()
            dstData = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQLQuerry)
            Call Me.gs_RetrieveRecord_SpecifyBalDGV(dstData, dgvRJESpecifyBalGroup, False)

            ' Same joins as the group query, adding exchange rate, local amount and manual-rate
            ' flag for the entity grid.
            strSQLQuerry = "SELECT A.Fin_COA_Code, B.COA_Code, B.Description AS COADesc" & _
                                ", COA_LevelOne_Code, Amount, ExchangeRate" & _
                                ",        LocalAmount, ManualRate" & _
                            " FROM Trx_RJE_SpecifyBal_Detail A WITH (NOLOCK)" & _
                            " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code" & _
                            "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code= D.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
                            " WHERE Fin_RJE_SpecifyBal_Code = '" & Replace(sFinCode, "'", "''") & _
                            "' ORDER BY CAST(B.COA_Code AS NUMERIC(22,0))"

            dstData.Dispose()
            dstData = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQLQuerry)
            Call Me.gs_RetrieveRecord_SpecifyBalDGV(dstData, dgvRJESpecifyBalEntity, True)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills a grid from the first table of the dataset. Errors are reported, but can leave the
    ''' grid partly filled.
    ''' </summary>
    Private Sub gs_RetrieveRecord_SpecifyBalDGV(ByRef lDataSet As DataSet, _
                                                      ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, _
                                                      ByRef blnIsEntityLevel As Boolean)
        Try
            Dim iRow As DataGridViewRow
            Dim iRowCount As Integer
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add(count) appends that many blank rows, which are then
                            ' addressed from index 0. This assumes the grid is empty, as
                            ' gf_Initializeform leaves it just before.
                            objDataGrid.Rows.Add(.Rows.Count)
                            For iRowCount = 0 To .Rows.Count - 1
                                iRow = objDataGrid.Rows(iRowCount)
                                With .Rows(iRowCount)
                                    iRow.Cells("COA_Code").Value = .Item("COA_Code")
                                    ' The code and description cells both get Fin_COA_Code as Tag,
                                    ' the same as gf_GetChartOfAccDesc writes after a lookup.
                                    ' Validation and saving therefore read the same key however
                                    ' the row was filled.
                                    iRow.Cells("COA_Code").Tag = .Item("Fin_COA_Code")

                                    iRow.Cells("AccDesc").Value = .Item("COADesc")
                                    iRow.Cells("AccDesc").Tag = .Item("Fin_COA_Code")

                                    iRow.Cells("COA_LevelOne_Code").Value = .Item("COA_LevelOne_Code")
                                    iRow.Cells("COA_LevelOne_Code").Tag = .Item("COA_LevelOne_Code")

                                    iRow.Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Amount")), False)
                                    If blnIsEntityLevel = True Then
                                        iRow.Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                        ' A NULL ManualRate loads as unticked instead of failing
                                        ' in CBool.
                                        iRow.Cells("ManualRate").Value = Not IsDBNull(.Item("ManualRate")) AndAlso CBool(.Item("ManualRate"))
                                        ' The rate is editable only on manual-rate rows. Example:
                                        ' ManualRate 1 gives a white, editable cell; 0 or NULL
                                        ' gives a beige, read-only one.
                                        If CBool(iRow.Cells("ManualRate").Value) = False Then
                                            iRow.Cells("Rate").Style.BackColor = Color.Beige
                                            iRow.Cells("Rate").ReadOnly = True
                                        Else
                                            iRow.Cells("Rate").Style.BackColor = Color.White
                                            iRow.Cells("Rate").ReadOnly = False
                                        End If

                                        iRow.Cells("LocalAmount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("LocalAmount")), False)
                                        iRow.Cells("LocalAmount").Style.BackColor = Color.Beige
                                        iRow.Cells("LocalAmount").ReadOnly = True
                                    End If
                                End With
                            Next
                            ' No cell is left selected after filling; gf_GetChartOfAccDesc and
                            ' gf_GetChartOfCOALevel1Code act on SelectedCells(0).
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks save permission (blnIsSave True) or delete permission for the "RJETranx" form key
    ''' against the user's group. An exception goes to the error handler and the result is False,
    ''' denying the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("RJETranx", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("RJETranx", clsData.UserGroupId)
            End If
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks process permission for the same form key. An exception gives False, denying the batch
    ''' process.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("RJETranx", clsData.UserGroupId)
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
