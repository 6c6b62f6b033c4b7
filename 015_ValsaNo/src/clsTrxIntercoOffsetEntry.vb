' Drives an intercompany offset entry screen. A header picks an entity (own or reference), a
' period and, for reference entities, a contra holding entity; a grid holds detail lines of
' account, dealing entity, amount, currency, rate and local amount. Initialization builds the grid
' columns, binds a summary listing filtered to the current period and configures the header
' lookups; cell clicks then feed per-column lookup queries. Validation runs header, duplicate,
' grid and period-lock checks in that order, and saving does all its writes in one transaction:
' audit entry, main stored procedure, then one detail insert per grid row. Entity keys travel
' between lookups, grid tags and saves as strings like "12|No" or "12|Yes", where the suffix marks
' a reference entity.
Imports FMergeBusiness.clsConnection
Imports System.Data.SqlClient
Imports DrateTix.clsExtend
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData

''' <summary>
''' Public methods take the form's controls ByRef and read or write them directly, so the class
''' keeps almost no state of its own beyond the two fields below.
''' </summary>
Public Class clsTrxIntercoOffsetEntry
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Account helper used by the chart-of-account methods; its gf_RetrieveRecord is called with a
    ''' Fin_COA_Code and a mode ("All" or "LevelOne") to get description, code, type and level-one
    ''' code.
    ''' </summary>
    Dim pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Copied from TransactionYearType each time the header lookups are configured, then written to
    ''' the period label; public so the form can read the same value.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Procedures"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Order matters: the detail grid is rebuilt first, then the summary listing for the current
    ''' fiscal year is bound and filtered to the current period, and the header lookups are
    ''' configured last. Any exception goes to the shared error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvOffset As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim dsData As New DataSet
            Dim dtConsolData As DataTable

            ' Resets the entry grid to its eight empty columns so no detail lines from an earlier
            ' record remain while the listing loads.
            gf_Initializeform(dgvOffset)

            '------------------> Data <----------------------'----------------- Remarks ----------------
            'Fin_Interco_Offset_Code                          > Hide
            'EntityCode                                       > Hide
            'IsReference                                      > Hide
            'Description                                      > Visible
            'EnReference                                      > Visible
            'ImmediateHolding                                 > Visible
            'Fin_Period_Code                                  > Hide
            'FiscalPeriod                                     > Visible
            '-------------------------------------------------------------------------------------------

            sSQL = "SELECT Fin_Interco_Offset_Code, A.EntityCode, IsReference, B.Description, EnReference, " & _
                   "       ISNULL(E.Description, '-') AS ImmediateHolding, A.Fin_Period_Code, FiscalPeriod " & _
                   "FROM Trx_Interco_OffSet_Main A WITH (NOLOCK) INNER JOIN " & _
                   "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                   "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                   "      UNION ALL " & _
                   "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference " & _
                   "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                   "     A.EntityCode = B.EntityCode And A.IsReference = EntityReference " & _
                   "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code AND A.GroupCode = C.GroupCode " & _
                   "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code AND C.GroupCode = D.GroupCode " & _
                   "     LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON A.SubGroupCode = E.Fin_Entity_Main_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND FiscalYear = '" & CurrentYear & "' " & _
                   "ORDER BY CAST(FiscalPeriod AS INT), B.Description"

            'SET DATASOURCE FOR CONSOLIDATION JOURNAL SUMMARY LISTING 
            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            ' The listing query joins each offset header to a union of own entities (EnReference
            ' 'No') and reference entities ('Yes'), matching on both code and the IsReference bit
            ' so an own entity and a reference entity sharing a code stay separate. Period and
            ' year joins limit rows to CurrentYear, and the left join shows '-' as contra entity
            ' when SubGroupCode matches no entity, e.g. a non-reference header saved with
            ' SubGroupCode 0.
            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                'SETTING CONSOLIDATION DATAGRIDVIEW COLUMN HEADER VISIBILITY AND TEXT
                .Columns("Fin_Interco_Offset_Code").Visible = False
                ' Key columns remain in the bound table but are hidden; only entity name,
                ' reference flag, contra entity and period are shown.
                .Columns("EntityCode").Visible = False
                .Columns("IsReference").Visible = False
                .Columns("Fin_Period_Code").Visible = False

                ' Header text is renamed here because the query's column aliases differ from the
                ' labels shown to the user.
                .Columns("Description").HeaderText = "Entity"
                .Columns("EnReference").HeaderText = "Reference Entity"
                .Columns("ImmediateHolding").HeaderText = "Contra Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With

            ' Ticked together with the row filter below, which limits the listing to the current
            ' period.
            dgvSummary.chkFilterBy.Checked = True
            ' Filtering Data
            dtConsolData = dgvSummary.dgvData.DataSource
            ' The filter acts on the table's DefaultView, which the grid displays; with
            ' CurrentPeriod 3 the expression is "FiscalPeriod = 3". Rows of other periods of the
            ' year stay in the table and return if the filter is removed.
            dtConsolData.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            ' Rebinding the same table after setting its view filter makes the grid show only the
            ' filtered rows.
            dgvSummary.dgvData.DataSource = dtConsolData

            ' Calls the private overload that configures the entity, period and contra-entity
            ' lookups and sets the period label.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
        Catch ex As Exception
            ' Errors are reported through the shared handler instead of being thrown to the form.
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Function

    'SETTING DATAGRID COLUMNS AND HEADERS
    Public Function gf_Initializeform(ByRef dgvOffset As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ' Clears everything and inserts eight columns at fixed indexes 0 to 7. Other methods
            ' address them both by index (lookup dispatch, account code/description pairing) and
            ' by name (validation, save, retrieve), so indexes and names must stay in step.
            With dgvOffset

                ' Rows are cleared before columns so no row refers to a column that is being
                ' removed.
                .Rows.Clear()
                .Columns.Clear()

                ' A lookup column's Tag names the key column its lookup returns;
                ' gf_DatagridLookupColumn passes that Tag to AddLookupData. The cells' own Tags
                ' hold the chosen keys that validation and save read.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Name = "AccCode"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Width scales with header length: "Account Code" has 12 characters, so 12 * 21 =
                ' 252.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 21

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Desc"
                .Columns(1).Name = "AccDesc"
                ' Both account columns share the Fin_COA_Code key, so picking either code or
                ' description yields the same account; 12 characters * 54 gives a width of 648.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 54

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dealing Entity"
                .Columns(2).Name = "Entity"
                ' The dealing-entity lookup returns keys in the "code|No" or "code|Yes" form built
                ' by its query, even though this Tag names Fin_Entity_Main_Code; pf_SaveDetail
                ' splits that form.
                .Columns(2).Tag = "Fin_Entity_Main_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 21

                ' Amount is a number box whose header states the sign convention for entry; the
                ' 39-character header times 5 gives a width of 195.
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Assets/(Liabilities), (Income)/Expenses"
                .Columns(3).Name = "Amount"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 5

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Currency"
                .Columns(4).Name = "EntityCurrency"
                ' The currency lookup returns ParameterID 1 or 2, and that number is saved as the
                ' line's CurrencyMethod.
                .Columns(4).Tag = "ParameterID"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 24

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Exchange Rate"
                .Columns(5).Name = "Rate"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8

                ' ManualRate is read with CBool in validation and save; on retrieve it decides
                ' whether the Rate cell is editable.
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Manual Rate"
                .Columns(6).Name = "ManualRate"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 6

                ' Local amount is shown but never edited here; retrieve locks it and save sends
                ' its value as @LocalValue.
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Local Amount"
                .Columns(7).Name = "LocalAmt"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 10

                ' Only when the grid still holds a row after clearing are the first row's Rate and
                ' LocalAmt cells locked and shaded beige.
                If .Rows.Count > 0 Then
                    .Rows(0).Cells("Rate").ReadOnly = True
                    .Rows(0).Cells("Rate").Style.BackColor = Color.Beige
                    .Rows(0).Cells("LocalAmt").ReadOnly = True
                    .Rows(0).Cells("LocalAmt").Style.BackColor = Color.Beige
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    'INTIALIZING THE FIELDS AND LOADING DROP DOWN DATA
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        ' Configures the header lookups; it is also called by the record-retrieve overload so the
        ' lookups are ready before ReturnID selects stored values.
        Try
            pgTransactionYearType = TransactionYearType

            ' The entity query gives each row a FinCode of "code|No" for own entities with entity
            ' history, or "code|Yes" for reference entities of the group. Those keys are the ones
            ' excluded from the dealing-entity list and matched by the currency lookup, and the
            ' RefEntity column drives every own-versus-reference decision.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = ";WITH tblTemp(FinCode, Fin_Entity_Main_Code, Description, RefEntity) AS " & _
                             "  (" & _
                             "      SELECT DISTINCT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', A.Fin_Entity_Main_Code, " & _
                             "                      B.Description, 'No'" & _
                             "      FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                             "           A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                             "      WHERE Group_Code = '" & GroupId & "' " & _
                             "      UNION ALL " & _
                             "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_EntityReference_Code, Description, 'Yes' " & _
                             "      FROM M_EntityReference WITH (NOLOCK) " & _
                             "      WHERE GroupCode = '" & GroupId & "' " & _
                             "  ) SELECT * FROM tblTemp"
                ' Filtering is done inside the CTE, so no extra WHERE clause is added.
                .WhereClause = ""
                ' 'No' sorts before 'Yes', so own entities come first and reference entities
                ' after, each group by name.
                .OrderBy = "ORDER BY RefEntity, Description"
                ' Description is the displayed value; other columns are read by name through
                ' cboEntity.Text("column").
                .ReturnValue = "Description"
            End With

            'LOAD PERIOD
            gf_retrieveLookUpPeriod(cboPeriod)

            'SET EXTRACTION FINANCIAL YEAR / PERIOD
            lblPeriod.Text = pgTransactionYearType

            ' The contra (immediate holding) list offers only own entities that have history rows,
            ' keyed by Fin_Entity_Main_Code.
            With cboImmediateHolding
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The WHERE clause carries the GROUP BY too, collapsing repeated history rows; an
                ' entity with three history rows appears once.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the lookup or number editor for the clicked detail column. Account and dealing-entity
    ''' lists are fixed per group, but the currency list depends on the entity and contra entity
    ''' chosen in the header at the time of the click.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp)
        Dim sSQL As String, sDefValue As String, sDisplayvalue As String
        Dim sCategoryCode As String, sEntityCurrencyCode As String, sImmCurrencyCode As String
        Dim dsData As DataSet
        Dim dtData As DataTable
        Dim dsImmData As DataSet
        Dim dtImmData As DataTable

        Try
            ' Reset so the currency case, which needs no extra filter, starts from an empty
            ' category string.
            sCategoryCode = ""
            dsData = New DataSet

            Select Case iClickColumn
                Case 0, 1 ' Account Code
                    ' The account query joins level four up to level one so the filter can test
                    ' the level-one code of each account.
                    sSQL = "SELECT Fin_COA_Code, COA_Code AS [Account], A.Description " & _
                           "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                           "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                           "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                           "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"


                    ' The category string carries both the filter and the ORDER BY, so it is
                    ' passed whole. Accounts pass when their level-one code is below 50, or above
                    ' 59 with a level code other than 97 or 98, or exactly 51 unless they are the
                    ' group's retained-earnings account. A level-one code of 55 is excluded; 60
                    ' with level code 97 is excluded too.
                    sCategoryCode = "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                    "      (COA_LevelOne_Code < 50 OR (COA_LevelOne_Code > 59 AND COA_Level_Code NOT IN (97, 98)) OR " & _
                                    "       (COA_LevelOne_Code = 51 AND Fin_COA_Code NOT IN (SELECT RetainEarning FROM M_GroupProfile X WITH (NOLOCK) " & _
                                    "                                                        WHERE X.GroupCode = A.GroupCode))) ORDER BY COA_Code"

                    ' Column 0 shows the account code and column 1 the description, so the lookup
                    ' displays whichever the user clicked.
                    If iClickColumn = 0 Then
                        sDisplayvalue = "Account"
                    Else
                        sDisplayvalue = "Description"
                    End If
                    ' The clicked column's Tag supplies the key column; the remaining arguments
                    ' are passed as given.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSQL, sCategoryCode, sDisplayvalue, , "ObreRix", "M_COA_LevelFour", True)

                Case 2 'Dealing Entity
                    ' Same key scheme as the header entity lookup, but over all own entities of
                    ' the group, not only those with history.
                    sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                           "  (" & _
                           "    SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description FROM M_Entity_Main WITH (NOLOCK) " & _
                           "    WHERE Group_Code = '" & GroupId & "' " & _
                           "    UNION ALL " & _
                           "    SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                           "    WHERE GroupCode = '" & GroupId & "' " & _
                           "  ) SELECT * FROM tblTemp"

                    ' Removes the header entity from the choices by its full key: with header
                    ' "12|No", "12|No" is excluded while "12|Yes" is still listed.
                    sCategoryCode = "WHERE Fin_Entity_Main_Code <> '" & cboEntity.Text("FinCode") & "' ORDER BY Description"

                    sDisplayvalue = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSQL, sCategoryCode, sDisplayvalue, "", "", "", True)

                ' Currency lookup: offers the header entity's currency as ParameterID 1 and, when
                ' a contra entity is in use and its currency differs, the contra currency as
                ' ParameterID 2.
                Case 4
                    sDefValue = ""
                    ' "0" is kept when a currency query returns no row, so the later M_Currency
                    ' queries then look up Fin_CurrencyCode '0'.
                    sEntityCurrencyCode = "0"
                    sImmCurrencyCode = "0"

                    sSQL = ";WITH tblTemp(FinCode, Fin_CurrencyCode) AS " & _
                           "   (" & _
                           "     SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Fin_CurrencyCode " & _
                           "     FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                           "     UNION ALL " & _
                           "     SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_CurrencyCode " & _
                           "     FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                           "  ) SELECT * FROM tblTemp WHERE FinCode = '" & cboEntity.Text("FinCode") & "'"

                    ' Reads the currency of the header entity, matched on its "code|No/Yes" key.
                    dsData = gf_ExecuteDataset(sSQL)
                    With dsData
                        If .Tables.Count > 0 Then
                            dtData = .Tables(0)
                            If dtData.Rows.Count > 0 Then
                                sEntityCurrencyCode = dtData.Rows(0).Item("Fin_CurrencyCode")
                            End If
                            dtData = Nothing
                        End If
                    End With

                    ' First option: ParameterID 1, the header entity's currency.
                    sDefValue = "SELECT 1 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK) " & _
                                "WHERE Fin_CurrencyCode = '" & sEntityCurrencyCode & "'"

                    ' The contra currency is added only while the contra lookup is visible.
                    If cboImmediateHolding.Visible = True Then
                        sSQL = "SELECT Fin_Entity_Main_Code, Fin_CurrencyCode " & _
                               "FROM M_Entity_Main WITH (NOLOCK) " & _
                               "WHERE Fin_Entity_Main_Code = '" & cboImmediateHolding.Text("Fin_Entity_Main_Code") & "'"

                        dsImmData = gf_ExecuteDataset(sSQL)

                        With dsImmData
                            If .Tables.Count > 0 Then
                                dtImmData = .Tables(0)
                                If dtImmData.Rows.Count > 0 Then
                                    sImmCurrencyCode = dtImmData.Rows(0).Item("Fin_CurrencyCode")
                                End If
                                dtImmData = Nothing
                            End If
                        End With

                        ' If both currencies are the same, only option 1 is offered; if they
                        ' differ, option 2 is appended with UNION ALL.
                        If sEntityCurrencyCode <> sImmCurrencyCode Then
                            sDefValue = sDefValue & "UNION ALL SELECT 2 AS ParameterID, CurrencyCode AS Code, Description FROM M_Currency WITH (NOLOCK) " & _
                                        "WHERE Fin_CurrencyCode = '" & sImmCurrencyCode & "'"
                        End If
                    End If

                    ' The assembled currency statement becomes the lookup query; no category
                    ' filter is needed.
                    sSQL = sDefValue

                    sCategoryCode = ""
                    sDisplayvalue = "Description"

                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSQL, sCategoryCode, sDisplayvalue, "", "", "", True)

                ' Columns 3 and 5 map to 0 and 2: Amount and Exchange Rate get number editors with
                ' different settings, and columns 6 and 7 match no case, so nothing is set for
                ' them.
                Case Else
                    Select Case iClickColumn - 3
                        Case 0 ' Positive Amount Only (Debit/Credit)
                            dgvDetails.AddNumberBox(True, 0, 0)
                        Case 2 ' Exchange Rate
                            dgvDetails.AddNumberBox(False, 13, 0)
                    End Select
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    'TO DISPLAY THE COA DESC
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer)
        ' Keeps the account code and description cells of a row in step after one of them changes.
        Dim dsData As DataSet
        Try
            With dgDetailEntry
                ' An emptied cell also loses its key Tag, so validation and save no longer treat
                ' the account as chosen.
                If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    dgDetailEntry.SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                Select Case iCol
                    Case 0, 1
                        If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                            ' Looks up the account by the selected cell's Tag with mode "All"; the
                            ' result is expected to hold at least one row.
                            dsData = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")
                            If iCol = 0 Then
                                ' Editing the code fills the description cell, and editing the
                                ' description fills the code cell; both cells receive the same
                                ' Fin_COA_Code Tag.
                                .Item(1, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            Else
                                .Item(0, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(0, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("COA_Code").ToString
                            End If
                        End If
                End Select
            End With
        Catch ex As Exception
        End Try
    End Sub

    'TO GET THE CHART OF ACCOUNT DETAILS
    Public Sub gf_GetChartOfAccType(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sType As String, ByRef sCOALevelOneCode As String)
        ' Returns the account type and level-one code through the ByRef arguments for the account
        ' chosen in the given row.
        Dim dsData As DataSet, dtData As DataTable
        Try
            With dgDetailEntry
                ' With no account key in the row, the outputs keep the values passed in.
                If IsDBStrNull(.Item(.Columns("AccCode").Index, iRowIndex).Tag) <> "" Then
                    dsData = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.Columns("AccCode").Index, iRowIndex).Tag, "LevelOne")
                    With dsData
                        If .Tables.Count > 0 Then
                            dtData = .Tables(0)
                            If dtData.Rows.Count > 0 Then
                                ' Only the first row of the "LevelOne" lookup is read.
                                sType = dtData.Rows(0).Item("Type")
                                sCOALevelOneCode = dtData.Rows(0).Item("COA_LevelOne_Code")
                            End If
                            dtData = Nothing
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
    ''' Full pre-save validation. It stops at the first failing stage: header fields, duplicate
    ''' header (skipped when isExport), at least one used grid row, per-row checks, then year lock
    ''' and approval state (skipped when isExport). It returns True only after every stage has
    ''' passed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp, ByRef dgvOffset As DrateTix.FMerge_DataGridViewEntry, ByRef isExport As Boolean) As Boolean
        Dim sSQL As String
        Dim iErrorCount As Integer, lLngCtr As Integer
        Dim dsData As New DataSet
        Dim bIsRef As Boolean

        Try
            ' Clearing first removes messages from an earlier attempt; the header overload clears
            ' again before its own checks.
            ErrorProvider.Clear()

            'Validate Primary Key
            If gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboImmediateHolding) = False Then
                gf_Validate = False : Exit Function
            End If

            ' RefEntity comes from the entity lookup's query: 'No' for own entities, 'Yes' for
            ' reference entities.
            If cboEntity.Text("RefEntity") = "No" Then
                bIsRef = False
            Else
                bIsRef = True
            End If

            ' The duplicate check looks for another header with the same group, entity, period and
            ' reference flag.
            If Not isExport Then
                'Validate Duplicate Record
                sSQL = "SELECT * FROM Trx_Interco_OffSet_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' " & _
                        "AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' " & _
                        "AND       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' " & _
                        "AND IsReference = '" & bIsRef & "' "

                ' For reference entities the contra entity is part of the key, so one reference
                ' entity may have one header per contra entity in a period.
                If bIsRef = True Then
                    sSQL = sSQL & "AND SubGroupCode = '" & cboImmediateHolding.Text("Fin_Entity_Main_Code") & "'"
                End If

                'Validate Duplicate Record For Update Mode
                If sFinCode <> "" Then
                    ' In update mode the record being edited is excluded, so saving it unchanged
                    ' is not reported as a duplicate.
                    sSQL = sSQL & " AND Fin_Interco_Offset_Code <> '" & sFinCode & "'"
                End If

                ' Any row returned means a clash; the message is set on each key control involved.
                dsData = gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidDuplicateRecords"))

                                If bIsRef = True Then
                                    ErrorProvider.SetError(cboImmediateHolding, FMergeBusiness.clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                                End If

                                ' Returns at once so later stages don't add more messages on top
                                ' of the duplicate error.
                                gf_Validate = False : Exit Function
                            End If
                        End With
                    End If
                End With
            End If

            'Validate Datagridview
            If gf_Validate(dgvOffset, ErrorProvider, cboEntity, cboPeriod) = False Then
                ' Requires at least one used row before any row is checked in detail.
                gf_Validate = False : Exit Function
            End If

            ' Each row check adds to this count instead of returning, so every faulty cell in the
            ' grid gets its message in one pass.
            iErrorCount = 0
            With dgvOffset
                If .Rows.Count > 0 Then
                    ' A row counts as used when any of Entity, AccCode or AccDesc tags, the Amount
                    ' tag or the EntityCurrency tag holds a value; unused rows are skipped and
                    ' their messages cleared.
                    For lLngCtr = 0 To .Rows.Count - 1
                        'Validate record is empty
                        If IsDBStrNull(.Rows(lLngCtr).Cells("Entity").Tag) <> "" Or IsDBStrNull(.Rows(lLngCtr).Cells("AccCode").Tag) <> "" Or _
                            IsDBStrNull(.Rows(lLngCtr).Cells("AccDesc").Tag) <> "" Or IsDBNumberNull(.Rows(lLngCtr).Cells("Amount").Tag) <> 0 Or _
                            IsDBStrNull(.Rows(lLngCtr).Cells("EntityCurrency").Tag) <> "" Then
                            'Validate Primary Key
                            If IsDBStrNull(.Rows(lLngCtr).Cells("AccCode").Tag) = "" Then
                                ' A used row needs an account key in its AccCode Tag.
                                .Rows(lLngCtr).Cells("AccCode").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalAccCode")
                                iErrorCount = iErrorCount + 1
                            End If

                            ' A used row needs a dealing-entity key in its Entity Tag.
                            If IsDBStrNull(.Rows(lLngCtr).Cells("Entity").Tag) = "" Then
                                .Rows(lLngCtr).Cells("Entity").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity")
                                iErrorCount = iErrorCount + 1
                            End If

                            ' The Rate message is cleared before the rate checks so a message from
                            ' an earlier run doesn't remain.
                            .Rows(lLngCtr).Cells("Rate").ErrorText = ""

                            ' A currency choice is required only for reference-entity headers,
                            ' matching save, which reads the currency Tag only in that case.
                            If bIsRef = True Then
                                If IsDBStrNull(.Rows(lLngCtr).Cells("EntityCurrency").Tag) = "" Then
                                    .Rows(lLngCtr).Cells("EntityCurrency").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("OwnContraCurrency")
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If

                            'Validate Exchange Rate
                            Try
                                'Validate Exchange Rate
                                If CBool(.Rows(lLngCtr).Cells("ManualRate").Value) = True Then
                                    'Manual Rate Validation
                                    If IsDBNumberNull(.Rows(lLngCtr).Cells("Rate").Value) = 0 Then
                                        ' With ManualRate ticked, a zero or empty rate is counted
                                        ' as an error.
                                        .Rows(lLngCtr).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvRate")
                                        iErrorCount = iErrorCount + 1
                                    End If
                                Else
                                    'Default Rate Validation
                                    If IsDBNumberNull(.Rows(lLngCtr).Cells("Rate").Value) = 0 Then
                                        ' Without ManualRate the same zero-rate rule applies, so
                                        ' either way a rate of 0 adds one error.
                                        .Rows(lLngCtr).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvRate")
                                        iErrorCount = iErrorCount + 1
                                    End If
                                End If

                                'Positive Amount Only
                                If IsDBNumberNull(.Rows(lLngCtr).Cells("Rate").Value) < 0 Then
                                    ' A negative rate such as -1 passes the zero test above but is
                                    ' counted here, so each row adds at most one rate error.
                                    .Rows(lLngCtr).Cells("Rate").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iErrorCount = iErrorCount + 1
                                End If
                            Catch ex As Exception
                                ' If reading or converting a cell throws, the Rate message is
                                ' cleared and any errors counted before the throw still stand.
                                .Rows(lLngCtr).Cells("Rate").ErrorText = ""
                            End Try
                        Else
                            ' Unused rows lose all their cell messages so earlier errors don't
                            ' stay visible.
                            .Rows(lLngCtr).Cells("Entity").ErrorText = ""
                            .Rows(lLngCtr).Cells("AccCode").ErrorText = ""
                            .Rows(lLngCtr).Cells("AccDesc").ErrorText = ""
                            .Rows(lLngCtr).Cells("Amount").ErrorText = ""
                            .Rows(lLngCtr).Cells("EntityCurrency").ErrorText = ""
                            .Rows(lLngCtr).Cells("Rate").ErrorText = ""
                        End If
                    Next
                End If
            End With

            ' Any counted cell error puts a single summary message on the grid and fails
            ' validation.
            If iErrorCount <> 0 Then
                ErrorProvider.SetError(dgvOffset, FMergeBusiness.clsError.resourcesError.GetString("FixErr"))
                gf_Validate = False : Exit Function
            End If

            ' Period checks run last: first whether the chosen period's year is locked, then, for
            ' an existing record, whether its stored period allows changes.
            If Not isExport Then
                'Validate year lock
                If Not FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then : gf_Validate = False : Exit Function : End If

                'Validate record approved status
                If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then : gf_Validate = False : Exit Function : End If
            End If

            ' Reached only when every stage has passed.
            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Header checks in a fixed order (entity, period, then contra entity when visible); only the
    ''' first missing field gets a message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            'Primary Key Validation
            gf_Validate = True
            ' Blank or whitespace-only text counts as missing.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False : Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False : Exit Function
            End If

            ' The contra lookup is checked only while it is visible, so its visibility decides
            ' whether a contra entity is required.
            If cboImmediateHolding.Visible = True Then
                If cboImmediateHolding.Text.Trim = "" Then
                    ErrorProvider.SetError(cboImmediateHolding, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                    gf_Validate = False : Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Counts used grid rows with the same test as the per-row checks; zero used rows fails with a
    ''' no-data message on entity and period.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvOffSet As DrateTix.FMerge_DataGridViewEntry, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim iRecord As Integer
        Dim lLngCtr As Integer

        Try
            'Validate Detail Record
            gf_Validate = True

            iRecord = 0
            With dgvOffSet
                If .Rows.Count > 0 Then
                    For lLngCtr = 0 To .Rows.Count - 1
                        'Validate record is empty
                        If IsDBStrNull(.Rows(lLngCtr).Cells("Entity").Tag) <> "" Or IsDBStrNull(.Rows(lLngCtr).Cells("AccCode").Tag) <> "" Or _
                           IsDBStrNull(.Rows(lLngCtr).Cells("AccDesc").Tag) <> "" Or IsDBNumberNull(.Rows(lLngCtr).Cells("Amount").Tag) <> 0 Or _
                           IsDBStrNull(.Rows(lLngCtr).Cells("EntityCurrency").Tag) <> "" Then
                            ' Only the count matters; content is checked by the caller.
                            iRecord = iRecord + 1
                        End If
                    Next
                End If

                ' With no used rows the message is set on the header controls, not on the grid.
                If iRecord = 0 Then
                    ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("NoData"))
                    ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("NoData"))
                    gf_Validate = False : Exit Function
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the year lock of the period the record is stored under, not the period now chosen in
    ''' the form; bIsDelete is passed through to the lock check.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim sSQL As String
        Dim dsData As DataSet
        Dim sFinPeriodCode As String
        Dim sMsg As String

        Try
            gf_ValidateRecord = True

            ' A new record (empty code) has nothing stored yet, so it passes.
            If sFinCode = "" Then
                Exit Function
            End If

            ' "0" is sent to the lock check if the record is not found.
            sFinPeriodCode = "0"

            dsData = New DataSet
            sSQL = "SELECT Fin_Period_Code FROM Trx_Interco_OffSet_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' AND Fin_Interco_Offset_Code = '" & sFinCode & "'"
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The stored period code of the existing header is used.
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            sMsg = ""
            ' The lock routine fills sMsg with its reason, and that text becomes the period
            ' control's message.
            If Not FMergeBusiness.clsData.gf_ValidateYearLockRecord(sFinPeriodCode, bIsDelete, False, sMsg) Then
                ErrorProvider.SetError(cboPeriod, sMsg)
                gf_ValidateRecord = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateRecord = False
        End Try
    End Function
#End Region

#Region "Save & Retrieve"
    ''' <summary>
    ''' Saves header and details inside one transaction. Insert gets the new header code back
    ''' through an output parameter; update deletes the old detail lines, then rewrites the header
    ''' by code. Either way an audit row is written, the main procedure runs and the details are
    ''' inserted, and any failure rolls the whole transaction back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dgvOffSet As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Dim prmGroupCode As SqlParameter, prmEntityCode As SqlParameter, prmReturnCode As SqlParameter
        Dim prmIsRef As SqlParameter, prmSubGroupCode As SqlParameter, prmFinPeriodCode As SqlParameter
        Dim prmLoginId As SqlParameter

        Dim sMode As String, sMsg As String, sYearPeriod As String
        Dim sEntityCode As String, sEntity As String, sFin_Period_Code As String, sFiscalPeriod As String
        Dim sFiscalYear As String, sProcName As String

        Try
            sMode = "" : sMsg = ""

            sEntityCode = "" : sEntity = "" : sFin_Period_Code = "" : sFiscalPeriod = ""
            sFiscalYear = ""

            ' All keys go to the procedures as integers, so the lookup values read below must hold
            ' numeric codes.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmIsRef = New SqlParameter("@IsReference", SqlDbType.Bit)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmReturnCode = New SqlParameter("@Fin_Interco_Offset_ReturnCode", SqlDbType.Int)

            ' Everything until the commit, including the detail delete on update, runs in this
            ' transaction.
            gf_BeginTrans()

            ' An empty code selects insert mode; the return-code parameter is output and receives
            ' the new header code.
            If sFinCode = "" Then
                sProcName = "Finproc_Trx_Interco_OffSet_MainInsert"
                prmReturnCode.Direction = ParameterDirection.Output
                prmReturnCode.Value = ""
                prmReturnCode.Value = 0
                sMode = "Insert"
            Else
                ' Reads the stored header for the audit text. Positionally, sFiscalPeriod receives
                ' the stored EnReference ('No' or 'Yes') and sFiscalYear the stored FiscalPeriod,
                ' so the comparison below matches "code|No" against the lookup's
                ' Fin_Entity_Main_Code and RefEntity.
                Call gf_RetrieveRecord(sFinCode, sEntityCode, sEntity, sFiscalPeriod, sFin_Period_Code, sFiscalYear)

                'add the audit info here
                If sEntityCode & "|" & sFiscalPeriod <> cboEntity.Text("Fin_Entity_Main_Code") & "|" & cboEntity.Text("RefEntity") Then
                    sMsg = "Entity / Reference entity has been change from """ & sEntity & """ to """ & cboEntity.Text & """"
                End If
                ' The period change is appended on its own line after any entity change message.
                If sFin_Period_Code <> cboPeriod.Text("Fin_Period_Code") Then
                    If sMsg <> "" Then
                        sMsg = sMsg & vbNewLine
                    End If
                    sMsg = sMsg & "Transaction period has been change from """ & sFiscalYear & """ to """ & cboPeriod.Text & """"
                End If

                sProcName = "Finproc_Trx_Interco_OffSet_MainUpdate"
                ' In update mode the same variable is replaced by an input parameter carrying the
                ' existing code, so pf_SaveDetail later receives that code.
                prmReturnCode = New SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
                prmReturnCode.Value = sFinCode

                ' bAll False deletes only the detail lines and leaves transaction handling to this
                ' method; the header row stays and is updated below.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                sMode = "Update"
            End If

            ' Header values are set the same way for insert and update.
            prmGroupCode.Value = GroupId
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ' Own entities save SubGroupCode 0; reference entities save the chosen contra entity
            ' as SubGroupCode.
            If cboEntity.Text("RefEntity") = "No" Then
                prmIsRef.Value = False : prmSubGroupCode.Value = 0
            Else
                prmIsRef.Value = True : prmSubGroupCode.Value = cboImmediateHolding.Text("Fin_Entity_Main_Code")
            End If

            prmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            prmLoginId.Value = LoginId

            sYearPeriod = "" : sFiscalYear = ""

            ' Fills the year/period text and fiscal year for the audit entry from the chosen
            ' period.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYearPeriod, sFiscalYear)

            ' The audit row is written before the main procedure runs; if it fails, nothing is
            ' saved.
            If gf_AuditTrialInsert(sFormName, , , , , , , , cboEntity.Text, , , sYearPeriod, sFiscalYear, sMsg, sMode) = False Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            ' After this call, prmReturnCode.Value holds the header code: the new one from the
            ' output parameter on insert, the existing one on update.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlParameter() {prmGroupCode, prmEntityCode, prmIsRef, prmSubGroupCode, _
                                                                                                         prmFinPeriodCode, prmLoginId, prmReturnCode})

            'To insert data to Finproc_Trx_Interco_OffSet_Detail
            If pf_SaveDetail(prmReturnCode.Value, dgvOffSet, prmIsRef.Value) = False Then
                ' A failed detail save undoes the header write and audit row too.
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' Commit only after the header and all detail lines have been written.
            gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per grid line inside the caller's transaction; it neither begins nor
    ''' commits. Lines lacking an account key or an entity key are skipped. The same parameter
    ''' objects are reused for every row, with their values overwritten before each execution.
    ''' </summary>
    Public Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgvOffSet As DrateTix.FMerge_DataGridViewEntry, ByRef blnMainIsReference As Boolean) As Boolean
        Dim sProcName As String
        Dim prmFinCode As SqlParameter, prmFinCOACode As SqlParameter, prmDealFinCode As SqlParameter, prmDealIsRef As SqlParameter
        Dim prmOffSetAmt As SqlParameter, prmRate As SqlParameter, prmManualRate As SqlParameter, prmLocalAmt As SqlParameter
        Dim prmCurrencyMethod As SqlParameter
        Dim lLngCtr As Integer
        Dim strValue As String()

        Try
            pf_SaveDetail = True

            sProcName = "Finproc_Trx_Interco_OffSet_DetailInsert"
            ' Parameter types follow the detail procedure: integer keys, bit flags and float
            ' amounts.
            prmFinCode = New SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDealFinCode = New SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            prmDealIsRef = New SqlParameter("@DealIsReference", SqlDbType.Bit)
            prmOffSetAmt = New SqlParameter("@OffSetAmt", SqlDbType.Float)
            prmRate = New SqlParameter("@Rate", SqlDbType.Float)
            prmManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            prmLocalAmt = New SqlParameter("@LocalValue", SqlDbType.Float)
            prmCurrencyMethod = New SqlParameter("@CurrencyMethod", SqlDbType.Int)


            With dgvOffSet
                If .Rows.Count > 0 Then
                    For lLngCtr = 0 To .Rows.Count - 1
                        With .Rows(lLngCtr)
                            ' Both keys are required here; validation has already flagged used
                            ' rows missing either.
                            If IsDBStrNull(.Cells("AccCode").Tag) <> "" And IsDBStrNull(.Cells("Entity").Tag) <> "" Then
                                ' The Entity Tag holds "code|No" or "code|Yes"; "17|Yes" gives
                                ' dealing entity 17 flagged as a reference entity.
                                strValue = Split(Trim(.Cells("Entity").Tag), "|")
                                If strValue.Length > 0 Then
                                    prmFinCode.Value = sFinCode
                                    prmFinCOACode.Value = .Cells("AccCode").Tag
                                    prmDealFinCode.Value = strValue(0)

                                    ' Any suffix other than "No" is saved as a reference entity.
                                    If strValue(1) = "No" Then
                                        prmDealIsRef.Value = False
                                    Else
                                        prmDealIsRef.Value = True
                                    End If

                                    ' Empty numeric cells are sent as numbers through
                                    ' IsDBNumberNull.
                                    prmOffSetAmt.Value = IsDBNumberNull(.Cells("Amount").Value)
                                    prmRate.Value = IsDBNumberNull(.Cells("Rate").Value)
                                    prmManualRate.Value = CBool(.Cells("ManualRate").Value)
                                    prmLocalAmt.Value = IsDBNumberNull(.Cells("LocalAmt").Value)

                                    ' For own-entity headers only the entity's own currency
                                    ' applies, so method 1 is saved; reference-entity headers save
                                    ' the chosen ParameterID, 1 or 2, from the currency cell's
                                    ' Tag.
                                    If blnMainIsReference = False Then
                                        prmCurrencyMethod.Value = 1
                                    Else
                                        prmCurrencyMethod.Value = IsDBNumberNull(.Cells("EntityCurrency").Tag)
                                    End If

                                    ' Each call inserts one line for the header code passed in.
                                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlParameter() {prmFinCode, prmFinCOACode, prmDealFinCode, prmDealIsRef, _
                                                                                                                                prmOffSetAmt, prmRate, prmManualRate, _
                                                                                                                                prmLocalAmt, prmCurrencyMethod})
                                End If
                            End If
                        End With
                    Next lLngCtr
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Reads a stored header and returns entity code, entity name, reference flag, period code and
    ''' fiscal period through the ByRef arguments. With no matching row or on an error, the outputs
    ''' keep their values; callers here ignore the return value.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sEntityCode As String, ByRef sEntity As String, ByRef sEnReference As String, ByRef sFin_Period_Code As String, ByRef sFiscalPeriod As String) As Boolean
        Dim sSQL As String
        Dim dsData As DataSet

        Try
            dsData = New DataSet

            ' The entity union is matched on both code and reference bit, so the name comes from
            ' the right table.
            sSQL = "SELECT A.EntityCode, C.Description AS Entity, C.EnReference, A.Fin_Period_Code, FiscalPeriod " & _
                   "FROM Trx_Interco_OffSet_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN " & _
                   "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                   "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                   "      UNION ALL " & _
                   "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference " & _
                   "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                   "     C.EntityCode = A.EntityCode AND IsReference = EntityReference " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND Fin_Interco_Offset_Code = '" & sFinCode & "'"

            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the code identifies one header.
                            sEntityCode = .Rows(0).Item("EntityCode")
                            sEntity = .Rows(0).Item("Entity")
                            sEnReference = .Rows(0).Item("EnReference")
                            sFin_Period_Code = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' With bAll True: removes details, writes a delete audit entry, then removes the header, all
    ''' in its own transaction. With bAll False: removes only the details and leaves transaction
    ''' control to the caller, as gf_SaveRecord needs during update.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim prmFinCode As SqlParameter
        Dim sProcName As String, sEntityCode As String, sEntity As String, sEnReference As String, sFinPeriodCode As String, sFiscalPeriod As String
        Dim sYearPeriod As String, sFiscalYear As String

        Try
            sEntityCode = "" : sEntity = "" : sEnReference = "" : sFinPeriodCode = "" : sFiscalPeriod = ""

            ' An empty code returns without deleting anything.
            If sFinCode = "" Then : Exit Function : End If
            ' A transaction is started only for a full delete; a partial delete runs in the
            ' caller's open transaction.
            If bAll = True Then : gf_BeginTrans() : End If

            prmFinCode = New SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
            prmFinCode.Value = sFinCode

            'To delete data from Finproc_Trx_Interco_OffSet_Detail
            sProcName = "Finproc_Trx_Interco_OffSet_DetailDelete"
            ' Detail lines are removed first in both modes.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlParameter() {prmFinCode})

            'To delete data from Finproc_Trx_Interco_OffSet_Main
            If bAll = True Then
                ' The header is read before it is deleted so the audit entry can name the entity
                ' and period.
                gf_RetrieveRecord(sFinCode, sEntityCode, sEntity, sEnReference, sFinPeriodCode, sFiscalPeriod)

                sYearPeriod = "" : sFiscalYear = ""
                gs_RetrieveFinancialYearNPeriod(sFinPeriodCode, sYearPeriod, sFiscalYear)

                If gf_AuditTrialInsert(sFormName, , , , , , , , sEntity, , , sYearPeriod, sFiscalYear, , "Delete") = False Then
                    gf_RollbackTrans() : gf_DeleteRecord = False : Exit Function
                End If

                sProcName = "Finproc_Trx_Interco_OffSet_MainDelete"
                ' The header row is removed only in a full delete, after the audit entry.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlParameter() {prmFinCode})
            End If

            ' Only a full delete commits, because only a full delete began a transaction.
            If bAll = True Then
                gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch ex As Exception
            ' The rollback also applies only to the transaction this method began.
            If bAll = True Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a stored record into the form: header lookups and period, contra entity with average
    ''' and closing currency rates, then the detail grid with locking that follows each line's
    ''' manual-rate flag.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboImmediateHolding As DrateTix.FMerge_LookUp, ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, ByRef numAddAvrCode As DrateTix.FMerge_TextBox, ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, ByRef numClosingRate As DrateTix.FMerge_NumberBox, ByRef numClosingCode As DrateTix.FMerge_TextBox, ByRef numClosingDesc As DrateTix.FMerge_TextBox, ByRef dgvOffSet As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSQL As String, sCurrencyType As String
        Dim dsData As DataSet
        Dim bIsRef As Boolean

        Try
            dsData = New DataSet

            'RETRIEVE DATA FROM GROUP MAIN 
            sSQL = "SELECT GroupCode, CAST(EntityCode AS NVARCHAR) + '|' + CASE WHEN IsReference = 0 THEN 'No' ELSE 'Yes' END AS EntityCode, " & _
                   "       IsReference, SubGroupCode, Fin_Period_Code FROM Trx_Interco_OffSet_Main WITH (NOLOCK) WHERE Fin_Interco_Offset_Code = '" & sFinCode & "'"

            ' The header query rebuilds the "code|No/Yes" key from EntityCode and IsReference so
            ' it matches the entity lookup's FinCode column.
            dsData = gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    ' gf_intializeform call here so that its not effect when transfer data to control to main form
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)

                    ' The lookups are configured just above, before ReturnID selects the stored
                    ' entity and period.
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Selects the stored entity and period in the lookups by their key
                                ' columns.
                                cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), "FinCode")
                                cboPeriod.ReturnID(Trim(IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")
                                bIsRef = .Item("IsReference")

                                ' Own entities have no contra entity, so its text is cleared and
                                ' rates come from the entity's own currency routine; reference
                                ' entities select the stored SubGroupCode and use the
                                ' reference-entity currency routine.
                                If bIsRef = False Then
                                    cboImmediateHolding.Text = ""
                                    sCurrencyType = "Average"
                                    gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, sCurrencyType)
                                    sCurrencyType = "Closing"
                                    gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, sCurrencyType)
                                Else
                                    cboImmediateHolding.ReturnID(Trim(IsDBStrNull(.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                                    sCurrencyType = "Average"
                                    gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, sCurrencyType)
                                    sCurrencyType = "Closing"
                                    gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numClosingRate, numClosingCode, numClosingDesc, cboPeriod, sCurrencyType)
                                End If
                            End With
                        End If
                    End With
                End If
            End With

            'Initializing Data grid 
            gf_Initializeform(dgvOffSet)

            ' Detail lines are rebuilt with "code|EnReference" dealing-entity keys. The displayed
            ' currency follows CurrencyMethod: 1 takes the header entity's currency, any other
            ' value the contra entity's, looked up through SubGroupCode. Lines come back in
            ' detail-code order, which is the order they were inserted.
            sSQL = "SELECT A.Fin_COA_Code, COA_Code, B.Description, " & _
                   "       CAST(Fin_Dealing_Entity_Code AS NVARCHAR) + '|' + EnReference AS Fin_Dealing_Entity_Code, C.Description AS Entity, " & _
                   "       ISNULL(OffSetAmt,0) AS OffSetAmt, CurrencyMethod, " & _
                   "       CASE WHEN CurrencyMethod = 1 THEN E.Currency ELSE F.Currency END AS Currency, ISNULL(Rate,0) AS Rate, " & _
                   "       ISNULL(ManualRate,0) AS ManualRate, ISNULL(LocalValue,0) AS LocalValue " & _
                   "FROM Trx_Interco_OffSet_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "     INNER JOIN " & _
                   "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                   "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                   "      UNION ALL " & _
                   "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, 'Yes' AS EnReference " & _
                   "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                   "     C.EntityCode = Fin_Dealing_Entity_Code AND DealIsReference = C.EntityReference " & _
                   "     INNER JOIN Trx_Interco_OffSet_Main D WITH (NOLOCK) ON A.Fin_Interco_Offset_Code = D.Fin_Interco_Offset_Code " & _
                   "     INNER JOIN " & _
                   "     (SELECT Fin_Entity_Main_Code AS EntityCode, CAST('False' AS BIT) AS EntityReference, Y.Description AS Currency " & _
                   "      FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode " & _
                   "      WHERE Group_Code = '" & GroupId & "' " & _
                   "      UNION ALL " & _
                   "      SELECT Fin_EntityReference_Code AS EntityCode, CAST('True' AS BIT) AS EntityReference, Y.Description AS Currency " & _
                   "      FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode " & _
                   "      WHERE X.GroupCode = '" & GroupId & "') E ON " & _
                   "     E.EntityCode = D.EntityCode AND D.IsReference = E.EntityReference " & _
                   "     LEFT JOIN " & _
                   "     (SELECT Fin_Entity_Main_Code AS EntityCode, Y.Description AS Currency " & _
                   "      FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Currency Y WITH (NOLOCK) ON X.Fin_CurrencyCode = Y.Fin_CurrencyCode " & _
                   "      WHERE Group_Code = '" & GroupId & "') F ON F.EntityCode = ISNULL(D.SubGroupCode, 0) " & _
                   "WHERE A.Fin_Interco_Offset_Code = '" & sFinCode & "' " & _
                   "ORDER BY Fin_Interco_OffSet_Detail_Code"

            ' The header dataset is released before the variable is reused for the detail query.
            dsData.Dispose()
            dsData = gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim lLngRowIdx As Integer, drRow As DataRow

                            ' All rows are added at once, then filled by index in the same order
                            ' as the query result.
                            dgvOffSet.Rows.Add(.Rows.Count)

                            For lLngRowIdx = 0 To .Rows.Count - 1
                                drRow = .Rows(lLngRowIdx)

                                With dgvOffSet.Rows(lLngRowIdx)
                                    .Cells("AccCode").Value = drRow("COA_Code")
                                    .Cells("AccCode").Tag = drRow("Fin_COA_Code")
                                    .Cells("AccDesc").Value = drRow("Description")
                                    .Cells("AccDesc").Tag = drRow("Fin_COA_Code")
                                    .Cells("Entity").Value = drRow("Entity")
                                    .Cells("Entity").Tag = drRow("Fin_Dealing_Entity_Code")
                                    ' Amounts are formatted for display; save converts the
                                    ' displayed cell value back through IsDBNumberNull.
                                    .Cells("Amount").Value = FormatNumber(drRow("OffSetAmt"))
                                    .Cells("EntityCurrency").Value = drRow("Currency")
                                    ' The currency cell's Tag gets the stored CurrencyMethod,
                                    ' matching the ParameterID a currency lookup would set.
                                    .Cells("EntityCurrency").Tag = drRow("CurrencyMethod")
                                    .Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(drRow("Rate"))
                                    .Cells("ManualRate").Value = drRow("ManualRate")

                                    ' Lines without a manual rate get a locked, beige Rate cell;
                                    ' manual-rate lines stay editable and white.
                                    If drRow("ManualRate") = False Then
                                        .Cells("Rate").Style.BackColor = Color.Beige
                                        .Cells("Rate").ReadOnly = True
                                    Else
                                        .Cells("Rate").Style.BackColor = Color.White
                                        .Cells("Rate").ReadOnly = False
                                    End If

                                    ' Local amount is always locked.
                                    .Cells("LocalAmt").Value = FormatNumber(drRow("LocalValue"))
                                    .Cells("LocalAmt").Style.BackColor = Color.Beige
                                    .Cells("LocalAmt").ReadOnly = True
                                End With
                            Next lLngRowIdx

                            ' For own-entity headers the whole currency column is locked, since
                            ' only method 1 applies; this runs only when detail rows exist.
                            If bIsRef = False Then
                                dgvOffSet.Columns("EntityCurrency").ReadOnly = True
                                dgvOffSet.Columns("EntityCurrency").DefaultCellStyle.BackColor = Color.Beige
                            End If

                            ' Clears the default selection so no cell looks chosen after loading.
                            dgvOffSet.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' True is set only after header and details have loaded without error.
            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region "Security Setup"
    ''' <summary>
    ''' Checks the user group's save right (blnIsSave True) or delete right (False) for the
    ''' "InterCoTrans" form; any error denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                ' The security helper's answer replaces the initial True.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("InterCoTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("InterCoTrans", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's batch-process right for the same form key; any error denies access.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("InterCoTrans", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#Region "Forex Trans"
    ''' <summary>
    ''' Returns the first nonzero forex rate the trial-balance forex tables hold for this group,
    ''' period, account and entity, from TB or DISPOSE imports. Returns 0.0 when there is no such
    ''' row or the query fails.
    ''' </summary>
    Public Function gf_RetrieveEquityRate(ByRef sFinPeriodCode As String, ByRef sFinCOACode As String, ByRef sEntityCode As String) As Double
        Dim sSQL As String
        Dim dsData As DataSet

        Try
            gf_RetrieveEquityRate = 0.0

            dsData = New DataSet

            ' Zero and null rates are filtered out in SQL, so any row returned carries a usable
            ' rate; no ORDER BY is given, so with several matches the first row returned wins.
            sSQL = "SELECT Forex_Rate FROM Trx_TrialBalance_ForexMain A WITH (NOLOCK) INNER JOIN Trx_TrialBalance_Forex_Details B WITH (NOLOCK) ON " & _
                   "     A.Fin_TrialBalance_ForexCode = B.Fin_TrialBalance_ForexCode " & _
                   "WHERE GroupCode = '" & GroupId & "' AND Import_Type IN ('TB', 'DISPOSE') AND " & _
                   "      Fin_Period_Code = '" & sFinPeriodCode & "' AND Fin_COA_Code = '" & sFinCOACode & "' AND " & _
                   "      EntityCode = '" & sEntityCode & "' AND ISNULL(Forex_Rate,0) <> 0"

            dsData = gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row's rate is returned.
                            gf_RetrieveEquityRate = .Rows(0).Item("Forex_Rate")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any error yields 0.0, the same as finding no rate.
            gf_RetrieveEquityRate = 0.0
        End Try
    End Function
#End Region

End Class
