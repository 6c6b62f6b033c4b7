' Drives a setup screen for inter-company stock codes, where each code carries a set of
' chart-of-account choices plus per-entity and joint-venture overrides. The form first calls the
' control-taking gf_IntializeForm, which binds the summary grid, builds the entity and JV grids
' and points the account lookups at their filtered account queries. gf_RetrieveRecord then fills
' those same controls for a chosen record. Before saving, gf_Validate checks text, uniqueness,
' lookups and grid rows in a fixed order and stops at the first failing stage. gf_SaveRecord runs
' inside one transaction: audit entry, insert or update procedure, then every entity and JV row,
' rolling back if any step fails; deletion is gated by gf_ValidateDeleteRecord.
Option Explicit On

Imports DrateTix
Imports FMergeBusiness.clsConstant
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient

''' <summary>
''' Works through the inherited data layer (gf_ExecuteDataset, gf_ExecuteStoredProcedure and the
''' transaction calls) and the shared GroupId, LoginId and strConnection values, so many queries
''' here filter on the current group. The grids it fills are passed in by reference from the form;
''' in every grid cell the Tag carries the database code and the Value carries the text shown to the
''' user, and save, validation and retrieve all rely on that split.
''' </summary>
Public Class clsMAdvInterCoStockSetup
    Inherits clsData

#Region "Basic"
    ''' <summary>
    ''' The parameterless base overrides in this region have empty bodies, so the Boolean ones fall
    ''' back to False and the retrieve override returns Nothing; the overloads further down that
    ''' take form controls carry the behaviour.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Setup"
    ''' <summary>
    ''' Entry point that must run before the other control-based methods: it binds the summary list,
    ''' builds both entity grids and configures the eight account lookups. Later methods depend on
    ''' this setup, for example gf_Validate, pf_SaveEntity and pf_SaveJV address grid cells by the
    ''' column names created here. Any exception, including one rethrown from gf_initializeEntities,
    ''' is reported through gclsError rather than passed to the form.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboSales As FMerge_LookUp, ByRef cboPurchases As FMerge_LookUp, _
                                     ByRef cboInventory As FMerge_LookUp, ByRef cboUnrealProfit As FMerge_LookUp, _
                                     ByRef cboDTA As FMerge_LookUp, ByRef cboTaxExpenses As FMerge_LookUp, _
                                     ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef cboNCIBS As FMerge_LookUp, _
                                     ByRef cboNCIIS As FMerge_LookUp, ByRef dgvJV As FMerge_DataGridViewEntry) As Boolean
        Dim dtsCode As System.Data.DataSet
        Dim strSQL As String

        Try
            dtsCode = New System.Data.DataSet

            ' Rows are ordered by Code so the summary list reads in code order; the
            ' Fin_Adv_StockCode column carries the key that the other methods in this class take
            ' as sFinCode.
            strSQL = "SELECT Fin_Adv_StockCode, Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            dtsCode = gf_ExecuteDataset(strSQL)

            ' Auto-sizing is switched off before binding so the grid does not resize columns to
            ' content as the table is attached; the columns are then adjusted by name, which only
            ' works after DataSource has created them.
            With dgvSummary.dgvData
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .DataSource = dtsCode.Tables(0)
                .Refresh()

                ' The key column stays in the bound table but is hidden, so a selected row still
                ' carries the code needed to load, save or delete that record.
                .Columns("Fin_Adv_StockCode").Visible = False
                .Columns("Code").HeaderText = "Inventory Code"
                .Columns("Description").HeaderText = "Inventory Description"
            End With

            ' Entity grids are rebuilt before the lookups are configured; gf_RetrieveRecord
            ' repeats both steps when a record is loaded.
            Call gf_initializeEntities(dgvEntities, dgvJV)

            'Call Initialize Datadrid Miscellaneous tabs
            Call gf_IntializeForm(cboSales, cboPurchases, cboInventory, cboUnrealProfit, cboDTA, cboTaxExpenses, cboNCIBS, cboNCIIS)

        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgvEntities and dgvJV from scratch with fixed column positions, then adds one row
    ''' per entity to each grid. Column order matters: gf_DatagridLookupColumn and
    ''' gf_JVDatagridLookupColumn pick the account filter by column index, so moving a column
    ''' changes which account range its lookup offers. Exceptions are rethrown so the calling public
    ''' method reports them.
    ''' </summary>
    Private Function gf_initializeEntities(ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef dgvJV As FMerge_DataGridViewEntry) As Boolean
        Dim dtsEntities As System.Data.DataSet
        Dim strSQL As String

        Try
            dtsEntities = New System.Data.DataSet

            With dgvEntities
                ' Both grids are emptied on every call, so calling this again, as
                ' gf_RetrieveRecord does, discards any overrides shown for a previously loaded
                ' record.
                .Rows.Clear()
                .Columns.Clear()

                ' Column 0 shows the entity description in Value and keeps its code in the cell
                ' Tag, while the column Tag names the source field. Widths are header length times
                ' a factor: "Entity" has 6 characters, so 6 × 5 = 30 pixels.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 5
                .Columns(0).ReadOnly = True

                ' Column 1 is the "Same as default" checkbox; when ticked, validation ignores the
                ' row's account cells and no detail row is saved for it. Its width is 15
                ' characters × 8 = 120 pixels.
                .Columns.Insert(1, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(1).HeaderText = "Same as default"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Default"

                ' Columns 2 to 5 are lookup columns for the row's own accounts; the column Tag
                ' "Fin_COA_Code" is what the lookup subs hand to AddLookupData as the field to
                ' look up. Sales/Income gets 12 × 12 = 144 pixels.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Sales/Income"
                .Columns(2).Name = "Sales"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Purchase/Expenses"
                .Columns(3).Name = "Purchase"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 12

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Inventory (SOFP)"
                .Columns(4).Name = "Inventory"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 8

                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Unrealised Profit"
                .Columns(5).Name = "UnrealProfit"
                .Columns(5).Tag = "Fin_COA_Code"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8

                ' Column 6 is hidden and read-only: it marks whether the row came from
                ' M_EntityReference rather than M_Entity_Main, which decides how pf_SaveEntity
                ' splits the row's code between @EntityCode and @EntityReferenceCode.
                .Columns.Insert(6, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Is Reference Entity"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 8
                .Columns(6).Name = "ReferenceEntity"
                .Columns(6).ReadOnly = True
                .Columns(6).Visible = False

                ' Rows are only added by the loader below, never typed in by the user, so each row
                ' corresponds to an entity returned by the query.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            'Initialize the datagridview dgvJV
            With dgvJV
                .Rows.Clear()
                .Columns.Clear()

                ' The JV grid mirrors the entity grid but with three account columns: Entity at 0,
                ' Default at 1, lookups at 2 to 4 and the hidden ReferenceEntity flag at 5, so its
                ' lookup indices differ from the entity grid's. The 35-character "Share of
                ' Profit/(Loss) of JV Equity" header gets 35 × 8 = 280 pixels.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 5
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(1).HeaderText = "Same as default"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Default"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Investment In JV Equity"
                .Columns(2).Name = "InvJV"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Share of Profit/(Loss) of JV Equity"
                .Columns(3).Name = "ShareJV"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Share of Tax of JV Equity"
                .Columns(4).Name = "TaxJV"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 8

                .Columns.Insert(5, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Is Reference Entity"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8
                .Columns(5).Name = "ReferenceEntity"
                .Columns(5).ReadOnly = True
                .Columns(5).Visible = False

                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            'Load entities
            strSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, IsReference) AS " & _
                     "    ( " & _
                     "        SELECT Fin_Entity_Main_Code, Description, 0 FROM M_Entity_Main WITH (NOLOCK) " & _
                     "        WHERE Group_Code = '" & GroupId & "' " & _
                     "        UNION ALL " & _
                     "        SELECT Fin_EntityReference_Code, Description, 1 FROM M_EntityReference WITH (NOLOCK) " & _
                     "        WHERE GroupCode = '" & GroupId & "' " & _
                     "    ) SELECT * FROM tblTemp ORDER BY Description"
            ' The union lists the group's entities (IsReference 0) and reference entities
            ' (IsReference 1) in one description-sorted list. The first column of each part
            ' becomes the row's code, so codes from the two tables can coincide, and the
            ' IsReference flag is what tells two such rows apart later.
            dtsEntities = gf_ExecuteDataset(strSQL)

            With dtsEntities
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Both grids receive the same number of rows in the same order, so row
                            ' i in dgvEntities and row i in dgvJV describe the same entity.
                            ' Rows.Add(n) creates n empty rows at once, which the loop then fills
                            ' by index.
                            dgvEntities.Rows.Add(.Rows.Count)
                            dgvJV.Rows.Add(.Rows.Count)

                            For intCtr As Integer = 0 To .Rows.Count - 1
                                ' The description is shown while the code goes into the cell Tag;
                                ' saving and retrieving match rows on the Tag, not on the visible
                                ' text.
                                dgvEntities.Rows(intCtr).Cells("Entity").Value = .Rows(intCtr).Item("Description")
                                dgvEntities.Rows(intCtr).Cells("Entity").Tag = .Rows(intCtr).Item("Fin_Entity_Main_Code")

                                'Set the default to true
                                dgvEntities.Rows(intCtr).Cells("Default").Value = True

                                'Set other cells the same
                                dgvEntities.Rows(intCtr).Cells("Sales").ReadOnly = True
                                ' Every row starts as "same as default", so its account cells are
                                ' locked and shaded beige; gf_RetrieveRecord and, for JV rows,
                                ' gs_InitiazeDGVJVDesc turn cells white and editable for rows that
                                ' carry their own accounts.
                                dgvEntities.Rows(intCtr).Cells("Sales").Style.BackColor = Color.Beige

                                dgvEntities.Rows(intCtr).Cells("Purchase").ReadOnly = True
                                dgvEntities.Rows(intCtr).Cells("Purchase").Style.BackColor = Color.Beige

                                dgvEntities.Rows(intCtr).Cells("Inventory").ReadOnly = True
                                dgvEntities.Rows(intCtr).Cells("Inventory").Style.BackColor = Color.Beige

                                dgvEntities.Rows(intCtr).Cells("UnrealProfit").ReadOnly = True
                                dgvEntities.Rows(intCtr).Cells("UnrealProfit").Style.BackColor = Color.Beige

                                'Initialize datagridview dgvJV
                                dgvJV.Rows(intCtr).Cells("Entity").Value = .Rows(intCtr).Item("Description")
                                dgvJV.Rows(intCtr).Cells("Entity").Tag = .Rows(intCtr).Item("Fin_Entity_Main_Code")

                                'Set the default to true
                                dgvJV.Rows(intCtr).Cells("Default").Value = True

                                'Set other cells the same
                                dgvJV.Rows(intCtr).Cells("InvJV").ReadOnly = True
                                dgvJV.Rows(intCtr).Cells("InvJV").Style.BackColor = Color.Beige
                                dgvJV.Rows(intCtr).Cells("ShareJV").ReadOnly = True
                                dgvJV.Rows(intCtr).Cells("ShareJV").Style.BackColor = Color.Beige
                                dgvJV.Rows(intCtr).Cells("TaxJV").ReadOnly = True
                                dgvJV.Rows(intCtr).Cells("TaxJV").Style.BackColor = Color.Beige

                                ' IsReference is 0 or 1 from the query; copying it into the hidden
                                ' column of both grids lets pf_SaveEntity and pf_SaveJV send the
                                ' code either as an entity code (flag False) or as a reference
                                ' code (flag True).
                                If .Rows(intCtr).Item("IsReference") = 0 Then
                                    dgvEntities.Rows(intCtr).Cells("ReferenceEntity").Value = False
                                    dgvJV.Rows(intCtr).Cells("ReferenceEntity").Value = False
                                Else
                                    dgvEntities.Rows(intCtr).Cells("ReferenceEntity").Value = True
                                    dgvJV.Rows(intCtr).Cells("ReferenceEntity").Value = True
                                End If

                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Rethrown unchanged so the public caller's handler shows the error; this method has
            ' no reporting of its own.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Points the eight account lookups at ListCOA rows of the current group, each with a level-one
    ''' code filter: sales, purchases and unrealised profit use the 60 to 91 range, inventory and
    ''' deferred tax use 10 to 40, and tax expenses, NCIBS and NCIIS each use a single level-one
    ''' code. The ranges compare two-character strings, so '75' falls inside BETWEEN '60' AND '91'
    ''' and '95' does not. Each lookup returns its Description column and sorts by COA_Code.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboSales As FMerge_LookUp, ByRef cboPurchase As FMerge_LookUp, _
                                      ByRef cboInventory As FMerge_LookUp, ByRef cboUnrealProf As FMerge_LookUp, _
                                      ByRef cboDeferTax As FMerge_LookUp, ByRef cboTaxExp As FMerge_LookUp, _
                                      ByRef cboNCIBS As FMerge_LookUp, ByRef cboNCIIS As FMerge_LookUp) As Boolean
        Dim strQuery, strWhereClause, strWhereClauseBS As String

        Try
            ' Query, WHERE clause and ORDER BY are handed to each lookup through separate
            ' properties here, unlike the grid lookup subs below, where ORDER BY is appended to
            ' the WHERE text.
            strQuery = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '60' AND '91'"
            strWhereClauseBS = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '40'"

            With cboSales
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboPurchase
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboInventory
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClauseBS
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboUnrealProf
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboDeferTax
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClauseBS
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            ' Tax expenses are limited to level-one code '95' alone, narrower than the range
            ' filters used above.
            With cboTaxExp
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '95'"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboNCIBS
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '59'"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboNCIIS
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '97'"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Attaches lookup data for the clicked column of the entity grid, chosen by the column index
    ''' laid out in gf_initializeEntities. Columns 2, 3 and 5 (Sales, Purchase, Unrealised Profit)
    ''' get the 60 to 91 account range and column 4 (Inventory) gets 10 to 40; any other index, such
    ''' as the Entity text or the checkboxes, adds nothing. The column's own Tag supplies the field
    ''' name passed to AddLookupData.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgEntities As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim strQuery, strDisplayMember, strValueMember, strWhereClause, strWhereClauseBS As String

        Try
            strWhereClause = ""
            strValueMember = "Description"
            strQuery = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            ' Here ORDER BY is part of the WHERE text passed to AddLookupData, so it has to stay
            ' at the end of the string if the filter is extended.
            strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '60' AND '91' ORDER BY COA_Code"
            strWhereClauseBS = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '40' ORDER BY COA_Code"

            ' Example: a click on column 4 (Inventory) takes the Case 4 branch and offers only
            ' accounts in the '10' to '40' range, the same filter that cboInventory uses.
            Select Case iClickColumn
                Case 2, 3, 5
                    strDisplayMember = strQuery
                    strWhereClause = strWhereClause
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, strConnection, strDisplayMember, strWhereClause, strValueMember, "", "ObreRix", "M_COA_LevelFour", True)
                Case 4
                    strDisplayMember = strQuery
                    strWhereClause = strWhereClauseBS
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, strConnection, strDisplayMember, strWhereClause, strValueMember, "", "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, True)


        End Try
    End Sub

    ''' <summary>
    ''' JV counterpart of gf_DatagridLookupColumn, keyed by the JV grid's column positions: column 2
    ''' (investment in JV equity) uses level-one codes '10' to '20', column 3 (share of profit or
    ''' loss) uses '95' or '93', and column 4 (share of tax) uses '93' only. Indices here differ
    ''' from the entity grid, so changing either grid's layout means updating the matching Select
    ''' Case.
    ''' </summary>
    Public Sub gf_JVDatagridLookupColumn(ByRef dgvJV As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim strQuery, strDisplayMember, strValueMember, strWhereClause, strWhereClauseBS, strWhereClauseTS As String

        Try
            strWhereClause = ""
            strValueMember = "Description"
            strQuery = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '20' ORDER BY COA_Code"
            strWhereClauseTS = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code IN ('95','93') ORDER BY COA_Code"
            strWhereClauseBS = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code IN ('93') ORDER BY COA_Code"

            Select Case iClickColumn
                Case 2
                    strDisplayMember = strQuery
                    strWhereClause = strWhereClause
                    dgvJV.AddLookupData(dgvJV.Columns(iClickColumn).Tag, strConnection, strDisplayMember, strWhereClause, strValueMember, "", "ObreRix", "M_COA_LevelFour", True)
                Case 3
                    strDisplayMember = strQuery
                    strWhereClause = strWhereClauseTS
                    dgvJV.AddLookupData(dgvJV.Columns(iClickColumn).Tag, strConnection, strDisplayMember, strWhereClause, strValueMember, "", "ObreRix", "M_COA_LevelFour", True)
                Case 4
                    strDisplayMember = strQuery
                    strWhereClause = strWhereClauseBS
                    dgvJV.AddLookupData(dgvJV.Columns(iClickColumn).Tag, strConnection, strDisplayMember, strWhereClause, strValueMember, "", "ObreRix", "M_COA_LevelFour", True)
            End Select


        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

    ''' <summary>
    ''' Switches one JV row to its own accounts: the three account cells turn white and editable,
    ''' then they are pre-filled from the group's JV equity profile so the user starts from the
    ''' group's accounts. If the profile has no row, the cells are unlocked but keep whatever they
    ''' held.
    ''' </summary>
    Public Sub gs_InitiazeDGVJVDesc(ByRef dgvJV As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer)
        Dim dtsSP As DataSet
        Dim strSQL As String

        Try
            'Instantiate dataset and command object
            dtsSP = New DataSet

            With dgvJV
                'Reset cell style
                .Item(.Columns("InvJV").Index, iRowIndex).Style.BackColor = Color.White
                .Item(.Columns("InvJV").Index, iRowIndex).ReadOnly = False

                .Item(.Columns("ShareJV").Index, iRowIndex).Style.BackColor = Color.White
                .Item(.Columns("ShareJV").Index, iRowIndex).ReadOnly = False

                .Item(.Columns("TaxJV").Index, iRowIndex).Style.BackColor = Color.White
                .Item(.Columns("TaxJV").Index, iRowIndex).ReadOnly = False
            End With

            strSQL = "SELECT InvestmentJVEquity, B.Description AS InvestmentJVEquityDesc, ShareOfJVEquity, C.Description AS ShareOfJVEquityDesc, " & _
                     "       TaxOfJVEquity, D.Description AS TaxOfJVEquityDesc " & _
                     "FROM M_GroupProfile_JVEquity A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON InvestmentJVEquity = B.Fin_COA_Code " & _
                     "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON ShareOfJVEquity = C.Fin_COA_Code " & _
                     "     INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON TaxOfJVEquity = D.Fin_COA_Code " & _
                     "WHERE A.GroupCode = '" & GroupId & "'"
            ' The inner joins mean a profile row comes back only when all three of its accounts
            ' exist in M_COA_LevelFour; if any one is missing, nothing is copied. Only the first
            ' returned row is used.
            dtsSP = gf_ExecuteDataset(strSQL)

            With dtsSP
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' As elsewhere, the Tag takes the account code that
                                ' pf_SaveJVDetail will send and Value takes the description the
                                ' user sees.
                                dgvJV.Item(dgvJV.Columns("InvJV").Index, iRowIndex).Tag = .Item("InvestmentJVEquity")
                                dgvJV.Item(dgvJV.Columns("InvJV").Index, iRowIndex).Value = .Item("InvestmentJVEquityDesc")
                                dgvJV.Item(dgvJV.Columns("ShareJV").Index, iRowIndex).Tag = .Item("ShareOfJVEquity")
                                dgvJV.Item(dgvJV.Columns("ShareJV").Index, iRowIndex).Value = .Item("ShareOfJVEquityDesc")
                                dgvJV.Item(dgvJV.Columns("TaxJV").Index, iRowIndex).Tag = .Item("TaxOfJVEquity")
                                dgvJV.Item(dgvJV.Columns("TaxJV").Index, iRowIndex).Value = .Item("TaxOfJVEquityDesc")
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks the whole form in a fixed order and stops at the first stage that fails: non-empty
    ''' code and description, no spaces in the code, no leading or trailing space in the
    ''' description, uniqueness of code and description, all eight account lookups filled, then the
    ''' entity grid and the JV grid. Each helper overload clears the ErrorProvider first, so only
    ''' the latest error stays visible. The grid stages differ in that they mark every faulty cell
    ''' before failing, so the user sees all missing accounts at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, ByRef sFinCode As String, _
                                ByRef cboSales As FMerge_LookUp, ByRef cboPurchases As FMerge_LookUp, _
                                ByRef cboInventory As FMerge_LookUp, ByRef cboUnrealProfit As FMerge_LookUp, _
                                ByRef cboDTA As FMerge_LookUp, ByRef cboTaxExpenses As FMerge_LookUp, _
                                ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef lblEntity As Label, _
                                ByRef tabAdvanceInterco As TabControl, ByRef cboNCIBS As FMerge_LookUp, _
                                ByRef cboNCIIS As FMerge_LookUp, ByRef dgvJV As FMerge_DataGridViewEntry, ByRef lblJVEntity As Label) As Boolean
        Dim strTemp, strValidate As String
        Dim iError, iTotalError, iRowIndex As Integer
        Dim drwDGV As DataGridViewRow

        Try
            ErrorProvider.Clear()

            ' Starts as True and is only set False by a failing check, so reaching the end means
            ' every stage passed.
            gf_Validate = True

            ' Trimmed text is tested, so a code made only of spaces counts as empty.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            strTemp = txtCode.Text

            ' The untrimmed code is checked, so any space counts, including one at either end: "AB
            ' 1" and " AB1" are both rejected.
            If strTemp.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'code to check the space at front and back of description
            If txtDesc.Text.Trim <> "" Then
                ' The earlier empty check guarantees at least one non-space character, so neither
                ' Substring call can go out of range. Example: " Steel" fails on its first
                ' character, "Steel " on its last (index Length − 1).
                strTemp = txtDesc.Text.Substring(0, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strTemp = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Uniqueness checks query the database: type 0 tests the code and type 1 the
            ' description, both ignoring the record identified by sFinCode.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If

            'AdvanceIR-COA-0011
            '07/03/2012
            'Check the pre-requisite table if data is entered 
            'Account Settings
            If gf_Validate(ErrorProvider, cboSales, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Each lookup check switches to TabAccSetup on failure, so the user is taken to the
            ' first empty lookup in this sequence: sales, purchases, inventory, unrealised profit,
            ' deferred tax, tax expenses, NCIBS, NCIIS.
            If gf_Validate(ErrorProvider, cboPurchases, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboInventory, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboUnrealProfit, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboDTA, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboTaxExpenses, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboNCIBS, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboNCIIS, tabAdvanceInterco) = False Then
                gf_Validate = False
                Exit Function
            End If

            '**************************************************
            'Check if there is any data in dgvEntities if any data
            'raise error
            iTotalError = 0
            ' Entity grid pass: rows with "Same as default" ticked have their error marks cleared,
            ' while each unticked row needs a code in the Tag of all four account cells. Errors
            ' are counted instead of returned at once. Example: one unticked row lacking Sales and
            ' Inventory gives iTotalError = 2, so two cells show errors and the tab switches to
            ' TabEntity.
            With dgvEntities
                If .Rows.Count > 0 Then
                    For iRowIndex = 0 To .Rows.Count - 1
                        drwDGV = .Rows(iRowIndex)

                        ' Rows with a blank entity description are skipped entirely.
                        If IsDBStrNull(drwDGV.Cells("Entity").Value) <> "" Then
                            If drwDGV.Cells("Default").Value = True Then
                                drwDGV.Cells("Sales").ErrorText = ""
                                drwDGV.Cells("Purchase").ErrorText = ""
                                drwDGV.Cells("Inventory").ErrorText = ""
                                drwDGV.Cells("UnrealProfit").ErrorText = ""
                            Else
                                ' The Tag is tested rather than the shown text because the Tag
                                ' holds the account code that pf_SaveEntityDetail will send.
                                If IsDBStrNull(drwDGV.Cells("Sales").Tag) = "" Then
                                    drwDGV.Cells("Sales").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("Sales").ErrorText = ""
                                End If

                                If IsDBStrNull(drwDGV.Cells("Purchase").Tag) = "" Then
                                    drwDGV.Cells("Purchase").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("Purchase").ErrorText = ""
                                End If

                                If IsDBStrNull(drwDGV.Cells("Inventory").Tag) = "" Then
                                    drwDGV.Cells("Inventory").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("Inventory").ErrorText = ""
                                End If

                                If IsDBStrNull(drwDGV.Cells("UnrealProfit").Tag) = "" Then
                                    drwDGV.Cells("UnrealProfit").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("UnrealProfit").ErrorText = ""
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' Only after the whole grid has been scanned is the summary error put on lblEntity and
            ' the entity tab brought forward.
            If iTotalError <> 0 Then
                ErrorProvider.SetError(lblEntity, resourcesError.GetString("ErrFixErrToCont"))
                tabAdvanceInterco.SelectTab("TabEntity")
                gf_Validate = False
                Exit Function
            End If
            '**************************************************
            With dgvJV
                'Check if there is any data in dgvJV if any data
                'raise error
                iTotalError = 0
                ' The counter was reset before this pass, so JV errors are judged on their own;
                ' the entity grid has already passed to get here. Same rule as above: ticked rows
                ' are cleared, unticked rows need all three of InvJV, ShareJV and TaxJV.
                If .Rows.Count > 0 Then
                    For iRowIndex = 0 To .Rows.Count - 1
                        drwDGV = .Rows(iRowIndex)

                        If IsDBStrNull(drwDGV.Cells("Entity").Value) <> "" Then
                            If drwDGV.Cells("Default").Value = True Then
                                drwDGV.Cells("InvJV").ErrorText = ""
                                drwDGV.Cells("ShareJV").ErrorText = ""
                                drwDGV.Cells("TaxJV").ErrorText = ""
                            Else
                                If IsDBStrNull(drwDGV.Cells("InvJV").Tag) = "" Then
                                    drwDGV.Cells("InvJV").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("InvJV").ErrorText = ""
                                End If

                                If IsDBStrNull(drwDGV.Cells("ShareJV").Tag) = "" Then
                                    drwDGV.Cells("ShareJV").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("ShareJV").ErrorText = ""
                                End If

                                If IsDBStrNull(drwDGV.Cells("TaxJV").Tag) = "" Then
                                    drwDGV.Cells("TaxJV").ErrorText = resourcesError.GetString("NoLevelFourCOA")
                                    iTotalError = iTotalError + 1
                                Else
                                    drwDGV.Cells("TaxJV").ErrorText = ""
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' A JV failure puts the summary error on lblJVEntity and switches to TabJVSetting.
            If iTotalError <> 0 Then
                ErrorProvider.SetError(lblJVEntity, resourcesError.GetString("ErrFixErrToCont"))
                tabAdvanceInterco.SelectTab("TabJVSetting")
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Uniqueness check against M_AdvInterCo_Stock_Main: iType 0 compares the Code column and any
    ''' other value compares Description. A non-empty sFinCode excludes that record, so re-saving an
    ''' unchanged record does not collide with itself, while a new record is compared against all
    ''' rows. Any returned row means the value is taken; on exception the error is shown and False
    ''' is returned.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Dim strText, strSC As String
        Dim dtsSpec As DataSet
        Dim dtbSpec As DataTable
        Try
            gf_Validate = True

            ' Clearing here removes any error left by an earlier stage of the public gf_Validate.
            ErrorProvider.Clear()

            strText = txtObjext.Text
            ' Single quotes are doubled before the text is placed inside the SQL literal, so
            ' "AB'C" becomes "AB''C" and the statement stays well formed.
            strText = strText.Replace("'", "''")

            strSC = "SELECT * FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' "

            If iType = 0 Then
                strSC = strSC & " AND Code = '" & strText & "' "
            Else
                strSC = strSC & " AND Description = '" & strText & "' "
            End If

            If Not sFinCode = "" Then
                strSC = strSC & "AND Fin_Adv_StockCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dtsSpec = gf_ExecuteDataset(strSC)


            With dtsSpec
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' A lookup counts as filled when its trimmed Text is non-empty; an empty one gets the
    ''' NoLevelFourCOA message and the account tab is selected so the control is in view.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef objLookUp As FMerge_LookUp, _
                                 ByRef tabAdvanceInterco As TabControl) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If objLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(objLookUp, resourcesError.GetString("NoLevelFourCOA"))
                tabAdvanceInterco.SelectTab("TabAccSetup")
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

#End Region

#Region "Update and Insert Record"
    ''' <summary>
    ''' Saves the header and its entity and JV overrides as one unit. An empty sFinCode selects the
    ''' insert procedure, whose output parameter returns the new key; otherwise the update procedure
    ''' is used, the old detail is deleted first and the existing key is reused. Steps run inside
    ''' the transaction begun here: audit entry, main procedure, entity rows, JV rows, then commit.
    ''' A False from any step, or an exception, rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, _
                                  ByRef cboSales As FMerge_LookUp, ByRef cboPurchases As FMerge_LookUp, _
                                  ByRef cboInventory As FMerge_LookUp, ByRef cboUnrealProfit As FMerge_LookUp, _
                                  ByRef cboDTA As FMerge_LookUp, ByRef cboTaxExpenses As FMerge_LookUp, _
                                  ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef cboNCIBS As FMerge_LookUp, _
                                  ByRef cboNCIIS As FMerge_LookUp, ByRef sFormName As String, _
                                  ByRef dgvJV As FMerge_DataGridViewEntry) As Boolean

        ' All account codes travel as Int parameters; code and description are NVarChar with sizes
        ' 20 and 100, which cap how many characters are sent.
        Dim sqlGroupCodeParam, sqlCodeParam, sqlDescriptionParam, sqlSalesCodeParam As SqlParameter
        Dim sqlPurchasesCodeParam, sqlInventoryCodeParam, sqlUnrealProfitCodeParam As SqlParameter
        Dim sqlDTACodeParam, sqlTaxExpensesCodeParam, sqlLoginId, sqlNCIBSParam, sqlNCIISParam As SqlParameter
        Dim sqlStockCodeReturn As SqlParameter
        Dim strError, strSPName, strPrevRecord, strUpdateMessage As String

        Try
            'Initialize the variable
            strError = ""
            strUpdateMessage = ""
            strPrevRecord = ""

            'Instantiate command object
            sqlGroupCodeParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlCodeParam = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sqlDescriptionParam = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlSalesCodeParam = New SqlParameter("@Fin_Sales_Code", SqlDbType.Int)
            sqlPurchasesCodeParam = New SqlParameter("@Fin_Purchase_Code", SqlDbType.Int)
            sqlInventoryCodeParam = New SqlParameter("@Fin_Inventory_Code", SqlDbType.Int)
            sqlUnrealProfitCodeParam = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
            sqlDTACodeParam = New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            sqlTaxExpensesCodeParam = New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            sqlLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            sqlNCIBSParam = New SqlParameter("@Fin_NCIBS_Code", SqlDbType.Int)
            sqlNCIISParam = New SqlParameter("@Fin_NCIIS_Code", SqlDbType.Int)
            sqlStockCodeReturn = New SqlParameter("@Fin_StockCodeReturn", SqlDbType.Int)

            'Start trans-action process
            gf_BeginTrans()

            ' From here on every database call belongs to the transaction just begun, which is why
            ' each later failure path calls gf_RollbackTrans before leaving.
            If sFinCode = "" Then
                strSPName = "Finproc_M_AdvInterCo_Stock_MainInsert"

                'Initialize value for output parameter
                sqlStockCodeReturn.Direction = ParameterDirection.Output
                ' Insert mode: the parameter is made an output so the procedure can hand back the
                ' new Fin_Adv_StockCode, which the entity and JV saves below then use as their
                ' parent key.
                sqlStockCodeReturn.Value = ""
                sqlStockCodeReturn.Value = 0

                strError = "Insert"
            Else
                'Get previous record
                strPrevRecord = gf_RetrieveRecord(sFinCode)

                ' The stored code is fetched before anything changes, so a rename can be recorded
                ' in the audit trail. Example: stored "A1" and typed "A2" give the message Code
                ' has been change from "A1" to "A2"; an unchanged code leaves the message empty.
                If strPrevRecord <> Trim(txtCode.Text) Then
                    strUpdateMessage = "Code has been change from """ & strPrevRecord & """ to """ & Trim(txtCode.Text) & """"
                End If

                strSPName = "Finproc_M_AdvInterCo_Stock_MainUpdate"

                'Initialize code to update
                sqlStockCodeReturn = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
                ' In update mode the same variable is replaced by an input @Fin_Adv_StockCode
                ' holding the existing key, so after the procedure call its Value is still
                ' sFinCode and the child saves below attach to the same record.
                sqlStockCodeReturn.Value = sFinCode

                'delete record 
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    ' With bAll False, gf_DeleteRecord runs only the detail delete procedure and
                    ' opens no transaction of its own, so that deletion joins this save's
                    ' transaction and is undone by the rollback here. The entity and JV rows are
                    ' then written afresh below.
                    gf_RollbackTrans()
                    Exit Function
                End If

                ' strError carries the action name, "Insert" or "Update", into the audit entry.
                strError = "Update"
            End If

            'Add value for sqlGroupCodeParam
            sqlGroupCodeParam.Value = GroupId
            ' Code and description are trimmed before saving, matching the trimmed comparison used
            ' for the rename message.
            sqlCodeParam.Value = Trim(txtCode.Text)
            sqlDescriptionParam.Value = Trim(txtDesc.Text)

            '* Insert value to cbosales
            sqlSalesCodeParam.Value = cboSales.Text("Fin_COA_Code")

            '* Insert value to cboPurchases
            sqlPurchasesCodeParam.Value = cboPurchases.Text("Fin_COA_Code")

            '* Insert value to cboInventory
            sqlInventoryCodeParam.Value = cboInventory.Text("Fin_COA_Code")

            '* Insert value to cboUnrealProfit
            sqlUnrealProfitCodeParam.Value = cboUnrealProfit.Text("Fin_COA_Code")

            '* Insert value to cboDTA
            sqlDTACodeParam.Value = cboDTA.Text("Fin_COA_Code")

            '* Insert value to cboTaxExpenses
            sqlTaxExpensesCodeParam.Value = cboTaxExpenses.Text("Fin_COA_Code")

            sqlLoginId.Value = LoginId

            '* Insert value to cboNCIBS
            sqlNCIBSParam.Value = cboNCIBS.Text("Fin_COA_Code")

            '* Insert value to cboNCIIS
            sqlNCIISParam.Value = cboNCIIS.Text("Fin_COA_Code")

            With sqlCodeParam
                ' The audit entry is written before the main procedure and inside the same
                ' transaction, so if it fails nothing is saved. The audit receives the trimmed
                ' code held in sqlCodeParam.
                If gf_AuditTrialInsert(sFormName, "", "", "", .Value, "", "", "", "", "", "", "", "", strUpdateMessage, strError, True, "") <> True Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End With

            ' The last parameter is either the insert's output or the update's input key,
            ' depending on the branch taken above.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlGroupCodeParam, sqlCodeParam, sqlDescriptionParam, _
                                  sqlSalesCodeParam, sqlPurchasesCodeParam, sqlInventoryCodeParam, sqlUnrealProfitCodeParam, sqlDTACodeParam _
                                  , sqlTaxExpensesCodeParam, sqlLoginId, sqlNCIBSParam, sqlNCIISParam, sqlStockCodeReturn)

            ' sqlStockCodeReturn.Value is the parent key for the child rows: the new key returned
            ' by the insert, or sFinCode on update. Both child saves report failure by returning
            ' False rather than throwing, so each result is checked and rolls back the whole save.
            If pf_SaveEntity(sqlStockCodeReturn.Value, dgvEntities) = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If pf_SaveJV(sqlStockCodeReturn.Value, dgvJV) = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Commit all update in database
            gf_CommitTrans()
            'Return true after successful update to database 

            gf_SaveRecord = True

        Catch ex As Exception
            ' Rolls back everything begun in this save, including the detail deletion in update
            ' mode.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_AdvInterco_Stock_EntityInsert once per grid row that has an entity code,
    ''' linking it to the stock key passed in as sFinCode. Rows ticked as default are stored with
    ''' IsDefault true and nothing more; for unticked rows the procedure's output key is passed to
    ''' pf_SaveEntityDetail to store the four accounts. The same parameter objects are refilled on
    ''' every pass, and failures return False so gf_SaveRecord can roll back.
    ''' </summary>
    Private Function pf_SaveEntity(ByRef sFinCode As String, ByRef dgvEntities As FMerge_DataGridViewEntry) As Boolean
        Dim sqlStockCodeParam, sqlEntityCodeParam, sqlIsDefaultParam, sqlEnterpriseReferenceCodeParam, sqlStockEntityCodeReturn As SqlParameter
        Dim strError, strSpName As String
        Dim iL As Integer

        Try
            pf_SaveEntity = True

            'Initialize the variable
            strSpName = "Finproc_M_AdvInterco_Stock_EntityInsert"

            'Instantiate command object
            sqlStockCodeParam = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            sqlEntityCodeParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlIsDefaultParam = New SqlParameter("@IsDefault", SqlDbType.Bit)
            sqlEnterpriseReferenceCodeParam = New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            sqlStockEntityCodeReturn = New SqlParameter("Fin_StockEntityCodeReturn", SqlDbType.Int)

            With dgvEntities
                If .Rows.Count > 0 Then
                    For iL = 0 To .Rows.Count - 1
                        With .Rows(iL)
                            ' Rows without a code in the Entity Tag are skipped.
                            If .Cells("Entity").Tag <> "" Then
                                sqlStockCodeParam.Value = sFinCode

                                ' The hidden ReferenceEntity flag decides which code parameter
                                ' carries the Tag and which gets 0. Example: a reference entity
                                ' whose Tag is 12 is sent as @EntityCode 0 and
                                ' @EntityReferenceCode 12; a normal entity with Tag 12 is sent the
                                ' other way round. gf_RetrieveRecord relies on this split to
                                ' rebuild the flag when reloading.
                                If .Cells("ReferenceEntity").Value = False Then
                                    sqlEntityCodeParam.Value = .Cells("Entity").Tag
                                    sqlEnterpriseReferenceCodeParam.Value = 0
                                Else
                                    sqlEntityCodeParam.Value = 0
                                    sqlEnterpriseReferenceCodeParam.Value = .Cells("Entity").Tag
                                End If

                                sqlIsDefaultParam.Value = .Cells("Default").Value

                                'Initialize value for output parameter
                                sqlStockEntityCodeReturn.Direction = ParameterDirection.Output
                                ' The output parameter is reset before each call, so a row never
                                ' reuses the key returned for the previous row.
                                sqlStockEntityCodeReturn.Value = 0

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSpName, sqlStockCodeParam, sqlEntityCodeParam, sqlIsDefaultParam, _
                                                          sqlEnterpriseReferenceCodeParam, sqlStockEntityCodeReturn)

                                'Insert into m_AdvInterco_Stock_Entity_detail
                                If sqlIsDefaultParam.Value = False Then
                                    ' Only rows with their own accounts get a detail record, which
                                    ' matches gf_RetrieveRecord reading back only rows stored with
                                    ' IsDefault = 0.
                                    If pf_SaveEntityDetail(sqlStockEntityCodeReturn.Value, dgvEntities, iL) = False Then
                                        pf_SaveEntity = False
                                        Exit Function
                                    End If
                                End If

                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' Errors are reported here and turned into False, leaving the rollback to
            ' gf_SaveRecord.
            pf_SaveEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Stores the four account codes of one entity-grid row under the entity key returned by
    ''' pf_SaveEntity, received here as sFinCode. Each code is taken from its cell Tag and passed
    ''' through IsDBNumberNothing before being sent as an Int parameter.
    ''' </summary>
    Private Function pf_SaveEntityDetail(ByRef sFinCode As String, ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Dim sqlAdvEntityParam, sqlSalesCodeParam, sqlPurchaseCodeParam, sqlInventoryCodeParam, sqlUnrealProfCodeParam As SqlParameter
        Dim strError, strSPName As String
        Dim iCol As Integer

        Try
            pf_SaveEntityDetail = True

            'Initialize the variable
            strSPName = "Finproc_M_AdvInterco_Stock_Entity_DetailInsert"

            'Instantiate command object
            sqlAdvEntityParam = New SqlParameter("@Fin_Adv_EntityCode", SqlDbType.Int)
            sqlSalesCodeParam = New SqlParameter("@Fin_Sales_Code", SqlDbType.Int)
            sqlPurchaseCodeParam = New SqlParameter("@Fin_Purchase_Code", SqlDbType.Int)
            sqlInventoryCodeParam = New SqlParameter("@Fin_Inventory_Code", SqlDbType.Int)
            sqlUnrealProfCodeParam = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)

            With dgvEntities
                With .Rows(iRowIndex)
                    If .Cells("Entity").Tag <> "" Then
                        sqlAdvEntityParam.Value = sFinCode

                        sqlSalesCodeParam.Value = IsDBNumberNothing(.Cells("Sales").Tag)
                        sqlPurchaseCodeParam.Value = IsDBNumberNothing(.Cells("Purchase").Tag)
                        sqlInventoryCodeParam.Value = IsDBNumberNothing(.Cells("Inventory").Tag)
                        sqlUnrealProfCodeParam.Value = IsDBNumberNothing(.Cells("UnrealProfit").Tag)

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlAdvEntityParam, sqlSalesCodeParam, sqlPurchaseCodeParam, _
                                                  sqlInventoryCodeParam, sqlUnrealProfCodeParam)
                    End If
                End With
            End With
        Catch ex As Exception
            pf_SaveEntityDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' JV counterpart of pf_SaveEntity: one Finproc_M_AdvInterco_Stock_JVInsert call per JV row
    ''' with an entity code, the same entity/reference split driven by the hidden flag, and a call
    ''' to pf_SaveJVDetail with the returned JV key only for rows not ticked as default.
    ''' </summary>
    Private Function pf_SaveJV(ByRef sFinCode As String, ByRef dgvJV As FMerge_DataGridViewEntry) As Boolean
        Dim sqlStockCodeParam, sqlEntityCodeParam, sqlIsDefaultParam, sqlEnterpriseReferenceCodeParam, sqlStockJVCodeReturn As SqlParameter
        Dim strError, strSPName As String
        Dim iL As Integer

        Try
            pf_SaveJV = True

            'Initialize the variable
            strSPName = "Finproc_M_AdvInterco_Stock_JVInsert"

            'Instantiate command object
            sqlStockCodeParam = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            sqlEntityCodeParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sqlIsDefaultParam = New SqlParameter("@IsDefault", SqlDbType.Bit)
            sqlEnterpriseReferenceCodeParam = New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            sqlStockJVCodeReturn = New SqlParameter("@Fin_StockJVCodeReturn", SqlDbType.Int)

            With dgvJV
                If .Rows.Count > 0 Then
                    For iL = 0 To .Rows.Count - 1
                        With .Rows(iL)
                            If .Cells("Entity").Tag <> "" Then
                                sqlStockCodeParam.Value = sFinCode

                                If .Cells("ReferenceEntity").Value = False Then
                                    sqlEntityCodeParam.Value = .Cells("Entity").Tag
                                    sqlEnterpriseReferenceCodeParam.Value = 0
                                Else
                                    sqlEntityCodeParam.Value = 0
                                    sqlEnterpriseReferenceCodeParam.Value = .Cells("Entity").Tag
                                End If

                                sqlIsDefaultParam.Value = .Cells("Default").Value

                                'Initialize value for output parameter
                                sqlStockJVCodeReturn.Direction = ParameterDirection.Output
                                sqlStockJVCodeReturn.Value = 0

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlStockCodeParam, sqlEntityCodeParam, sqlIsDefaultParam, _
                                                          sqlEnterpriseReferenceCodeParam, sqlStockJVCodeReturn)

                                'Insert into m_AdvInterco_Stock_JV_detail
                                If sqlIsDefaultParam.Value = False Then
                                    If pf_SaveJVDetail(sqlStockJVCodeReturn.Value, dgvJV, iL) = False Then
                                        pf_SaveJV = False
                                        Exit Function
                                    End If
                                End If

                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveJV = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Stores the three JV account codes of one row (investment, share of profit or loss, share of
    ''' tax) under the JV key from pf_SaveJV, taking each code from its cell Tag.
    ''' </summary>
    Private Function pf_SaveJVDetail(ByRef sFinCode As String, ByRef dgvJV As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Dim sqlAdvEntityParam, sqlInvJVParam, sqlShareJVParam, sqlTaxJVParam As SqlParameter
        Dim strError, strSPName As String
        Dim iCol As Integer

        Try
            pf_SaveJVDetail = True

            'Initialize the variable
            strSPName = "Finproc_M_AdvInterco_Stock_JV_DetailInsert"

            'Instantiate command object
            sqlAdvEntityParam = New SqlParameter("@Fin_Adv_JVCode", SqlDbType.Int)
            sqlInvJVParam = New SqlParameter("@InvestmentJVEquity", SqlDbType.Int)
            sqlShareJVParam = New SqlParameter("@ShareOfJVEquity", SqlDbType.Int)
            sqlTaxJVParam = New SqlParameter("@TaxOfJVEquity", SqlDbType.Int)

            With dgvJV
                With .Rows(iRowIndex)
                    If .Cells("Entity").Tag <> "" Then
                        sqlAdvEntityParam.Value = sFinCode

                        sqlInvJVParam.Value = IsDBNumberNothing(.Cells("InvJV").Tag)
                        sqlShareJVParam.Value = IsDBNumberNothing(.Cells("ShareJV").Tag)
                        sqlTaxJVParam.Value = IsDBNumberNothing(.Cells("TaxJV").Tag)

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlAdvEntityParam, sqlInvJVParam, sqlShareJVParam, _
                                                  sqlTaxJVParam)
                    End If
                End With

            End With
        Catch ex As Exception
            pf_SaveJVDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Returns the trimmed Code of the given record within the current group, or an empty string if
    ''' no row matches or the query fails. gf_SaveRecord uses it for the rename message and
    ''' gf_DeleteRecord for the deletion audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim dtsRetrieve As DataSet
        Dim strSQL As String

        Try
            'Instantiate dataset and command object
            gf_RetrieveRecord = ""
            dtsRetrieve = New DataSet

            'get the summary of data
            strSQL = "SELECT Code FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRetrieve = gf_ExecuteDataset(strSQL)

            'Assign data value to the controls
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0).Item("Code"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes a stock code's detail and, when bAll is True, the record itself. With bAll True this
    ''' method owns its transaction: detail delete, "Delete" audit entry, main delete, commit. With
    ''' bAll False it runs only the detail delete inside the caller's transaction, which is how
    ''' gf_SaveRecord clears old entity and JV rows before rewriting them.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim sqlStockCodeParam As SqlParameter
        Dim strError, strSPName, strDeleteSQL, strOldCode() As String
        Dim strGroupCode, strStockCode As String

        Try
            'Initialize the variable
            strError = ""

            ' Nothing to delete for an empty key; the method leaves with its default False before
            ' any transaction is started.
            If sFinCode = "" Then Exit Function

            ' Only the full delete starts, commits or rolls back a transaction, so a partial
            ' delete leaves the caller's transaction open.
            If bAll = True Then gf_BeginTrans()

            'Instantiate command object
            sqlStockCodeParam = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            sqlStockCodeParam.Value = sFinCode

            strSPName = "Finproc_M_AdvInterco_Stock_DetailDelete"

            ' The detail procedure runs first in both modes, before any audit entry or main-row
            ' delete.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlStockCodeParam)

            If bAll = True Then
                'Archieve the old record into m_Audit_Trial table

                'Initialize the variables
                strGroupCode = ""
                ' The code is read after the detail delete but before the main delete, while the
                ' main row still exists, so the audit entry can name the code being removed.
                strStockCode = "" : strOldCode = Nothing

                'Get previous record
                strStockCode = gf_RetrieveRecord(sFinCode)

                With sqlStockCodeParam
                    'Archieve the old record into audit trial table
                    If gf_AuditTrialInsert(sFormName, _
                                            "", _
                                            "", _
                                            "", _
                                            strStockCode, _
                                            "", "", "", "", "", "", "", "", "", "Delete", True, "") <> True Then

                        'If there is an error in the archieve process then cancel the delete process
                        gf_RollbackTrans() : gf_DeleteRecord = False
                        Exit Function
                    End If

                End With

                ' The main row is removed last, after its detail and the audit entry, so a failure
                ' at any earlier step leaves the record intact once rolled back.
                strSPName = "Finproc_M_AdvInterCo_Stock_MainDelete"

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, sqlStockCodeParam)
            End If

            If bAll = True Then gf_CommitTrans()

            'Return true if all SQL are executed successfully
            gf_DeleteRecord = True

        Catch ex As Exception
            ' Rollback happens only in full-delete mode; in partial mode the exception is reported
            ' and False returned so the caller decides what to undo.
            If bAll = True Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads one record into the form: header fields and eight lookups from
    ''' M_AdvInterCo_Stock_Main, then the per-entity and JV overrides. The lookups are reconfigured
    ''' through gf_IntializeForm just before ReturnID is called on each with a stored code. Both
    ''' grids are then rebuilt so every row starts as default, and only rows stored with IsDefault =
    ''' 0 are unlocked and filled.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, _
                              ByRef cboSales As FMerge_LookUp, ByRef cboPurchases As FMerge_LookUp, _
                              ByRef cboInventory As FMerge_LookUp, ByRef cboUnrealProfit As FMerge_LookUp, _
                              ByRef cboDTA As FMerge_LookUp, ByRef cboTaxExpenses As FMerge_LookUp, _
                              ByRef dgvEntities As FMerge_DataGridViewEntry, ByRef cboNCIBS As FMerge_LookUp, _
                              ByRef cboNCIIS As FMerge_LookUp, ByRef dgvJV As FMerge_DataGridViewEntry) As Boolean
        Dim dtsRetrieve, dtsEntities, dtsJV As DataSet
        Dim strSQL, strQueryField As String
        Dim iRowIndex, iEntityGridIndex, iJVGridIndex As Integer
        Dim blnIsReference, blnLookForReference As Boolean

        Try
            'Initialize variables
            dtsRetrieve = New DataSet

            'Initialize controls
            strSQL = "SELECT * FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            ' Only the first row is used; if the key matches nothing, the text boxes and lookups
            ' keep their previous contents while the grids are still reset below.
            dtsRetrieve = gf_ExecuteDataset(strSQL)

            'Assign data value to the controls
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    Call gf_IntializeForm(cboSales, cboPurchases, cboInventory, cboUnrealProfit, cboDTA, cboTaxExpenses, cboNCIBS, cboNCIIS)

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Each stored value passes through IsDBStrNull and Trim; ReturnID
                                ' receives the stored code together with the field name
                                ' Fin_COA_Code to match it on.
                                txtCode.Text = Trim(IsDBStrNull(.Item("Code")))
                                txtDesc.Text = Trim(IsDBStrNull(.Item("Description")))

                                'Initialize values to cboSales
                                cboSales.ReturnID((Trim(IsDBStrNull(.Item("Fin_Sales_Code")))), "Fin_COA_Code")

                                'Initialize values to cboPurchases
                                cboPurchases.ReturnID((Trim(IsDBStrNull(.Item("Fin_Purchase_Code")))), "Fin_COA_Code")

                                'Initialize values to cboInventory
                                cboInventory.ReturnID((Trim(IsDBStrNull(.Item("Fin_Inventory_Code")))), "Fin_COA_Code")

                                'Initialize values to cboUnrealProfit
                                cboUnrealProfit.ReturnID((Trim(IsDBStrNull(.Item("Fin_UnrealProfCode")))), "Fin_COA_Code")

                                'Initialize values to cboDTA
                                cboDTA.ReturnID((Trim(IsDBStrNull(.Item("Fin_DeferTaxCode")))), "Fin_COA_Code")

                                'Initialize values to cboTaxExpenses
                                cboTaxExpenses.ReturnID((Trim(IsDBStrNull(.Item("Fin_TaxExpensesCode")))), "Fin_COA_Code")

                                'Initialize values to cboNCIBS
                                cboNCIBS.ReturnID((Trim(IsDBStrNull(.Item("Fin_NCIBS_Code")))), "Fin_COA_Code")

                                'Initialize values to cboNCIIS
                                cboNCIIS.ReturnID((Trim(IsDBStrNull(.Item("Fin_NCIIS_Code")))), "Fin_COA_Code")

                            End With
                        End If
                    End With
                End If
            End With

            'reset datagridview datasource, erase all the data if any
            gf_initializeEntities(dgvEntities, dgvJV)

            'POPULATE ENTITIES TAB
            strSQL = "SELECT EntityCode, IsDefault, ISNULL(Fin_Sales_Code,0) AS Fin_Sales_Code, ISNULL(C.Level4,'') AS Sales, " & _
                     "       ISNULL(Fin_Purchase_Code,0) AS  Fin_Purchase_Code, ISNULL(D.Level4,'') AS Purchase, " & _
                     "       ISNULL(Fin_Inventory_Code,0) AS Fin_Inventory_Code, ISNULL(E.Level4,'') AS Inventory, " & _
                     "       ISNULL(Fin_UnrealProfCode,0) AS Fin_UnrealProfCode, ISNULL(F.Level4,'') AS UnrealProf, " & _
                     "       EntityReferenceCode, CASE WHEN ISNULL(EntityReferenceCode,0) = 0 THEN 0 ELSE 1 END AS EntityReference " & _
                     "FROM M_AdvInterco_Stock_Entity A WITH (NOLOCK) INNER JOIN M_AdvInterco_Stock_Entity_Detail B WITH (NOLOCK) ON " & _
                     "     A.Fin_Adv_EntityCode = B.Fin_Adv_EntityCode " & _
                     "     LEFT JOIN ListCOA C WITH (NOLOCK) ON ISNULL(B.Fin_Sales_Code,0) = C.Fin_COA_Code " & _
                     "     LEFT JOIN ListCOA D WITH (NOLOCK) ON ISNULL(B.Fin_Purchase_Code,0) = D.Fin_COA_Code " & _
                     "     LEFT JOIN ListCOA E WITH (NOLOCK) ON ISNULL(B.Fin_Inventory_Code,0) = E.Fin_COA_Code " & _
                     "     LEFT JOIN ListCOA F WITH (NOLOCK) ON ISNULL(B.Fin_UnrealProfCode,0) = F.Fin_COA_Code " & _
                     "WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "' AND IsDefault = 0"
            ' ISNULL turns missing account codes into 0 and missing descriptions into empty text,
            ' and the LEFT JOINs keep an override even when an account has no ListCOA match.
            ' EntityReference is 1 only when EntityReferenceCode is neither NULL nor 0, mirroring
            ' how pf_SaveEntity stored the row.
            dtsRetrieve.Dispose()
            dtsRetrieve = gf_NewExecuteDataset(strSQL)

            'Get the values and looped into the data grid view
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Loop into the datarow
                            For iRowIndex = 0 To .Rows.Count - 1
                                With .Rows(iRowIndex)
                                    'Initialize flag to false
                                    strQueryField = ""
                                    ' The flag chooses which stored column identifies the grid
                                    ' row. Example: EntityReferenceCode 7 gives EntityReference 1,
                                    ' so the loop looks for a row whose Entity Tag is 7 and whose
                                    ' hidden ReferenceEntity is True; a normal entity that also
                                    ' has code 7 is not touched.
                                    If .Item("EntityReference") = 0 Then
                                        blnLookForReference = False
                                        strQueryField = "EntityCode"
                                    Else
                                        blnLookForReference = True
                                        strQueryField = "EntityReferenceCode"
                                    End If

                                    ' Every grid row is scanned for each stored override, and
                                    ' every row meeting both conditions is updated.
                                    If dgvEntities.Rows.Count > 0 Then
                                        For iEntityGridIndex = 0 To dgvEntities.Rows.Count - 1
                                            'Set the row based on the entity
                                            If IsDBStrNull(dgvEntities.Rows(iEntityGridIndex).Cells("Entity").Tag) <> "" Then
                                                If dgvEntities.Rows(iEntityGridIndex).Cells("Entity").Tag = .Item(strQueryField) And dgvEntities.Rows(iEntityGridIndex).Cells("ReferenceEntity").Value = blnLookForReference Then
                                                    ' A match clears "Same as default", makes the four
                                                    ' account cells white and editable, and puts the
                                                    ' stored code in each Tag and its description in
                                                    ' Value, the same shape pf_SaveEntityDetail reads
                                                    ' back on save.
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Default").Value = False
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Sales").ReadOnly = False
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Sales").Style.BackColor = Color.White
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Sales").Tag = IsDBStrNull(.Item("Fin_Sales_Code"))
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Sales").Value = IsDBStrNull(.Item("Sales"))

                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Purchase").ReadOnly = False
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Purchase").Style.BackColor = Color.White
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Purchase").Tag = IsDBStrNull(.Item("Fin_Purchase_Code"))
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Purchase").Value = IsDBStrNull(.Item("Purchase"))

                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Inventory").ReadOnly = False
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Inventory").Style.BackColor = Color.White
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Inventory").Tag = IsDBStrNull(.Item("Fin_Inventory_Code"))
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("Inventory").Value = IsDBStrNull(.Item("Inventory"))

                                                    dgvEntities.Rows(iEntityGridIndex).Cells("UnrealProfit").ReadOnly = False
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("UnrealProfit").Style.BackColor = Color.White
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("UnrealProfit").Tag = IsDBStrNull(.Item("Fin_UnrealProfCode"))
                                                    dgvEntities.Rows(iEntityGridIndex).Cells("UnrealProfit").Value = IsDBStrNull(.Item("UnrealProf"))
                                                End If
                                            End If
                                        Next
                                    End If

                                End With
                            Next

                            'Clear selection
                            dgvEntities.ClearSelection()
                        End If
                    End With
                End If
            End With

            'POPULATE JV TAB
            strSQL = "SELECT EntityCode, IsDefault, ISNULL(InvestmentJVEquity,0) AS InvestmentJVEquity, ISNULL(C.Level4,'') AS InvestmentJVEquityDesc, " & _
                     "       ISNULL(ShareOfJVEquity,0) AS ShareOfJVEquity, ISNULL(D.Level4,'') AS ShareOfJVEquityDesc, " & _
                     "       ISNULL(TaxOfJVEquity,0) AS TaxOfJVEquity, ISNULL(E.Level4,'') AS TaxOfJVEquityDesc, EntityReferenceCode, " & _
                     "       CASE WHEN ISNULL(EntityReferenceCode,0) = 0 THEN 0 ELSE 1 END AS EntityReference " & _
                     "FROM M_AdvInterco_Stock_JV A WITH (NOLOCK) INNER JOIN M_AdvInterco_Stock_JV_Detail B WITH (NOLOCK) ON " & _
                     "     A.Fin_Adv_JVCode = B.Fin_Adv_JVCode " & _
                     "     LEFT JOIN ListCOA C WITH (NOLOCK) ON ISNULL(InvestmentJVEquity,0) = C.Fin_COA_Code " & _
                     "     LEFT JOIN ListCOA D WITH (NOLOCK) ON ISNULL(ShareOfJVEquity,0) = D.Fin_COA_Code " & _
                     "     LEFT JOIN ListCOA E WITH (NOLOCK) ON ISNULL(TaxOfJVEquity,0) = E.Fin_COA_Code " & _
                     "WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "' AND IsDefault = 0"
            ' The JV pass repeats the entity pass against M_AdvInterco_Stock_JV and its detail
            ' table, with the same ISNULL defaults and the same entity/reference flag.
            dtsRetrieve.Dispose()
            dtsRetrieve = gf_NewExecuteDataset(strSQL)

            'Get the values and looped into the data grid view
            With dtsRetrieve
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Loop into the datarow
                            For iRowIndex = 0 To .Rows.Count - 1
                                With .Rows(iRowIndex)
                                    'Initialize flag to false
                                    strQueryField = ""
                                    If .Item("EntityReference") = 0 Then
                                        blnLookForReference = False
                                        strQueryField = "EntityCode"
                                    Else
                                        blnLookForReference = True
                                        strQueryField = "EntityReferenceCode"
                                    End If

                                    If dgvJV.Rows.Count > 0 Then
                                        For iJVGridIndex = 0 To dgvJV.Rows.Count - 1
                                            'Set the row based on the entity
                                            If IsDBStrNull(dgvJV.Rows(iJVGridIndex).Cells("Entity").Tag) <> "" Then
                                                ' Same rule as the entity grid: both the code and
                                                ' the reference flag must agree before the row's
                                                ' three JV accounts are shown.
                                                If dgvJV.Rows(iJVGridIndex).Cells("Entity").Tag = .Item(strQueryField) And dgvJV.Rows(iJVGridIndex).Cells("ReferenceEntity").Value = blnLookForReference Then
                                                    dgvJV.Rows(iJVGridIndex).Cells("Default").Value = False
                                                    dgvJV.Rows(iJVGridIndex).Cells("InvJV").ReadOnly = False
                                                    dgvJV.Rows(iJVGridIndex).Cells("InvJV").Style.BackColor = Color.White
                                                    dgvJV.Rows(iJVGridIndex).Cells("InvJV").Tag = IsDBStrNull(.Item("InvestmentJVEquity"))
                                                    dgvJV.Rows(iJVGridIndex).Cells("InvJV").Value = IsDBStrNull(.Item("InvestmentJVEquityDesc"))

                                                    dgvJV.Rows(iJVGridIndex).Cells("ShareJV").ReadOnly = False
                                                    dgvJV.Rows(iJVGridIndex).Cells("ShareJV").Style.BackColor = Color.White
                                                    dgvJV.Rows(iJVGridIndex).Cells("ShareJV").Tag = IsDBStrNull(.Item("ShareOfJVEquity"))
                                                    dgvJV.Rows(iJVGridIndex).Cells("ShareJV").Value = IsDBStrNull(.Item("ShareOfJVEquityDesc"))

                                                    dgvJV.Rows(iJVGridIndex).Cells("TaxJV").ReadOnly = False
                                                    dgvJV.Rows(iJVGridIndex).Cells("TaxJV").Style.BackColor = Color.White
                                                    dgvJV.Rows(iJVGridIndex).Cells("TaxJV").Tag = IsDBStrNull(.Item("TaxOfJVEquity"))
                                                    dgvJV.Rows(iJVGridIndex).Cells("TaxJV").Value = IsDBStrNull(.Item("TaxOfJVEquityDesc"))
                                                End If
                                            End If
                                        Next
                                    End If
                                End With
                            Next

                            'Clear selection
                            dgvJV.ClearSelection()
                        End If
                    End With
                End If
            End With

            'Return true if all process are successful
            gf_RetrieveRecord = True
        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

#End Region

#Region "Validate Delete Record"
    ''' <summary>
    ''' Returns False when the stock code is still used in any of six elimination tables, the
    ''' default, exclude and detail tables of both the Elimination and EliminationAsso groups. The
    ''' first table found in use shows the LevelThreeFour message and ends the check. An empty
    ''' sFinCode returns True without querying.
    ''' </summary>
    Public Function gf_ValidateDeleteRecord(ByRef sFinCode As String) As Boolean
        Dim dtsRecord As DataSet
        Dim strSQL As String

        Try
            gf_ValidateDeleteRecord = True

            'Initialize variable
            If sFinCode = "" Then
                Exit Function
            End If

            'Instantiate object
            dtsRecord = New DataSet

            strSQL = "SELECT * FROM M_AdvInterco_Elimination_Detail_Stock_Default WITH (NOLOCK) WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            ' The exclude tables compare through ISNULL(Fin_Adv_StockCode,0), so rows without a
            ' stock code compare as 0.
            strSQL = "SELECT * FROM M_AdvInterco_Detail_Elimination_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Fin_Adv_StockCode,0) = '" & Replace(sFinCode, "'", "''") & "'"
            ' Each query reuses dtsRecord; the previous dataset is disposed before the next one is
            ' fetched.
            dtsRecord.Dispose()
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            strSQL = "SELECT * FROM M_AdvInterco_Elimination_Detail_Stock WITH (NOLOCK) WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRecord.Dispose()
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            strSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock_Default WITH (NOLOCK) WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRecord.Dispose()
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            strSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Fin_Adv_StockCode,0) = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRecord.Dispose()
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If

            strSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock WITH (NOLOCK) WHERE Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsRecord.Dispose()
            dtsRecord = gf_ExecuteDataset(strSQL)

            If gf_ValidateDeleteRecordDetail(dtsRecord) = False Then
                gf_ValidateDeleteRecord = False
                Exit Function
            End If


        Catch ex As Exception
            gf_ValidateDeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' A dataset with no table or no rows passes; any row means the code is still referenced, so
    ''' the LevelThreeFour message is shown and False is returned.
    ''' </summary>
    Private Function gf_ValidateDeleteRecordDetail(ByRef lDataset As DataSet) As Boolean
        Try
            gf_ValidateDeleteRecordDetail = True

            'Check if provided dataset contains table
            If lDataset.Tables.Count > 0 Then
                With lDataset.Tables(0)
                    If .Rows.Count > 0 Then
                        gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_ValidateDeleteRecordDetail = False
                        Exit Function
                    End If
                End With
            End If

        Catch ex As Exception
            gf_ValidateDeleteRecordDetail = False
        End Try
    End Function
#End Region

#Region "Validate User Securities"
    ''' <summary>
    ''' blnIsSave chooses the permission: True asks whether the user's group may save on the
    ''' "AdvInterCoSetup" form, False whether it may delete. An exception is reported and counts as
    ''' no permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                'Check if user has allow to save in this form
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoSetup", UserGroupId)
            Else
                'Check if user has allow to delete in this form
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoSetup", UserGroupId)
            End If

        Catch ex As Exception
            'Display error message
            Call gclsError.gf_ErrorHandler(ex, False)
            'return false if failed
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
