' Drives a variance-posting journal entry screen. It lists the current group's journals for the
' current fiscal year in a summary grid, builds a twelve-column detail grid, and loads, validates,
' saves and deletes a journal header with its detail lines through SQL queries and stored
' procedures. Each detail row picks a variance posting setup, a source cell and a target cell of
' that setup's note template, a nature and an amount; the chosen source cell filters the target
' lookup, and each new choice clears the cells that depend on it. Cell Tags carry keys and cell
' Values carry display text, and validation and saving read the Tags. gf_SaveRecord runs no checks
' of its own, so gf_Validate has to be called before it for its rules to hold.
Imports FMergeBusiness
''' <summary>
''' Reads the session values GroupId, CurrentYear, CurrentPeriod, TransactionYearType and LoginId
''' from clsData; the group id scopes the lists, lookups, duplicate checks and saved headers of this
''' screen.
''' </summary>
Public Class clsNTFSVariancePostJE
    Inherits clsData

    ''' <summary>
    ''' Instance that most catch blocks below hand their exception to.
    ''' </summary>
    Dim gclsError As New clsError
    ''' <summary>
    ''' Filled from clsData.TransactionYearType each time the lookups are set up, and shown as the
    ''' period label's text.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Overrides required by clsData; this screen's delete, initialize, retrieve, save and validate
    ''' logic sits in the overloads further down that take its controls, and VB picks between them
    ''' by argument list.
    ''' </summary>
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
    ''' Sets up a blank screen: rebuilds the detail grid columns, loads the summary grid, filters it
    ''' to the current period, configures the entity and period lookups and puts the next journal
    ''' number in txtJournalNo. The controls come in ByRef, but only their properties are changed
    ''' here.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                     ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dtList As DataTable
            Dim dsList As New DataSet
            Dim strSQL As String

            'dgvDetails Header
            gf_Initializeform(dgvDetails)

            ' Lists every journal of the group whose period belongs to the current fiscal year.
            ' The right outer join keeps a journal whose EntityCode has no M_Entity_Main row,
            ' showing '-' as its entity, and the period table is joined to the year table on the
            ' journal's group. The column settings below address this query's aliases by name.
            strSQL = "SELECT B.Fin_Note_VariancePost_JE_Code, B.GroupCode, B.EntityCode, " & _
                     "ISNULL(A.Description, '-') AS Entity, " & _
                     "       JournalNo, Remarks, FiscalPeriod FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER " & _
                     "JOIN Trx_Notes_VariancePost_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
                     "     M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code " & _
                     "= D.Fin_Year_Code ON " & _
                     "     B.Fin_Period_Code = C.Fin_Period_Code And B.GroupCode = D.GroupCode ON A.Fin_Entity_Main_Code " & _
                     "= B.EntityCode WHERE B.GroupCode = '" & clsData.GroupId & _
                     "' AND FiscalYear = '" & pf_SqlText(clsData.CurrentYear) & _
                     "' ORDER BY JournalNo, FiscalPeriod"

            dsList = clsConnection.gf_ExecuteDataset(strSQL)
            ' Only the first table of the result is bound; the Columns("...") lookups that follow
            ' rely on grid columns named after the query's aliases.
            With dgvSummary.dgvData
                .DataSource = dsList.Tables(0)
                .Refresh()

                ' Key columns stay in the bound table but are hidden from view.
                .Columns("Fin_Note_VariancePost_JE_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                ' Widths scale with header length: "Journal No" has 10 characters, so 10 × 11 =
                ' 110 pixels, and "Period" gives 6 × 4 = 24. Remarks keeps its default header
                ' "Remarks", so 7 × 27 = 189.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 11
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 4
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27
            End With

            ' Ticked to match the row filter applied just below.
            dgvSummary.chkFilterBy.Checked = True
            dtList = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter works on the table's DefaultView, so the whole year stays loaded and only
            ' the display narrows: with CurrentPeriod 3 the expression is "FiscalPeriod = 3" and
            ' only rows of period 3 show. The value goes in unquoted as a number; an empty
            ' CurrentPeriod leaves "FiscalPeriod = ", which the DataView rejects with an exception
            ' that the catch below reports, skipping the lookup setup and numbering that follow.
            dtList.DefaultView.RowFilter = "FiscalPeriod = " & clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtList

            ' The private overload is picked by its three arguments; it also sets
            ' pgTransactionYearType and the period label.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

            'Get Journal No Auto Number
            txtJournalNo.Text = ""
            ' The same key "JounalNTFS-VP" is used again in gf_SaveRecord, there with True after a
            ' new journal is inserted, so the two calls must keep the same key.
            gf_AutoNumber("JounalNTFS-VP", txtJournalNo, "", "", False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Spelled differently from gf_IntializeForm ("Initialize" against "Intialize"), so it is a
    ''' separate method, not one of those overloads. It wipes the detail grid and rebuilds its
    ''' twelve columns at indexes 0 to 11. gf_DatagridLookupColumn, gf_GetChartOfAccDesc and
    ''' gf_GetChartOfAccDescDetails address cells by these indexes and the validators and savers by
    ''' these Names, so the layout and those references must change together. Each column Tag is
    ''' passed to AddLookupData as the key column of that column's lookup query.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvDetails
                'Setting Headers
                .Rows.Clear()
                .Columns.Clear()

                ' Setup picker. Width is header length times a factor: "NTFS Variance Posting
                ' Setup" has 27 characters, 27 × 54 = 1458 pixels. The Tag matches the
                ' Fin_NTAVarianceCode column of the case 0 lookup query.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NTFS Variance Posting Setup"
                .Columns(0).Name = "VariancePost"
                .Columns(0).Tag = "Fin_NTAVarianceCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 54

                ' Read-only template name, filled by gf_GetChartOfAccDesc when a setup is chosen;
                ' its Tag receives Fin_Note. 13 characters × 36 = 468 pixels, and the beige back
                ' colour sets it apart from the editable cells.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "NTFS Template"
                .Columns(1).Name = "NTFSTemplate"
                .Columns(1).Tag = "Fin_Note"
                .Columns(1).ReadOnly = True
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' Hidden column code of the source cell, written by gf_GetChartOfAccDesc and read
                ' by the key check, the range check and pf_SaveDetail.
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "SourceColumn_Code"
                .Columns(2).Name = "SourceColumn_Code"
                .Columns(2).Tag = "SourceColumn_Code"
                .Columns(2).Visible = False

                ' Hidden row code of the source cell, partner of SourceColumn_Code;
                ' gf_GetChartOfAccDesc writes it by index 3, so this column must stay at that
                ' position.
                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "SourceRow_Code"
                .Columns(3).Name = "SourceRow_Code"
                .Columns(3).Tag = "SourceRow_Code"
                .Columns(3).Visible = False

                ' Source cell shown as column plus row, such as "B12"; its Tag holds the
                ' "column|row" form, such as "B|12", taken from the lookup's Fin_Code column. 11
                ' characters × 21 = 231 pixels.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Source Cell"
                .Columns(4).Name = "SourceCell"
                .Columns(4).Tag = "Fin_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 21

                ' Same lookup as column 4 but showing the description; once a choice is made both
                ' cells carry the same Fin_Code Tag. 23 characters × 17 = 391 pixels.
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Source Cell Description"
                .Columns(5).Name = "SourceCellDescription"
                .Columns(5).Tag = "Fin_Code"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 17

                ' Hidden target column code, read by the range and decimal checks and by
                ' pf_SaveDetail.
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "TargetColumn_Code"
                .Columns(6).Name = "TargetColumn_Code"
                .Columns(6).Tag = "TargetColumn_Code"
                .Columns(6).Visible = False

                ' Hidden target row code; gf_GetChartOfAccDesc writes it by index 7, so this
                ' column must stay at that position.
                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "TargetRow_Code"
                .Columns(7).Name = "TargetRow_Code"
                .Columns(7).Tag = "TargetRow_Code"
                .Columns(7).Visible = False

                ' Target cell shown as column plus row with a "column|row" Tag, like the source
                ' cell; 11 × 11 = 121 pixels.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Target Cell"
                .Columns(8).Name = "TargetCell"
                .Columns(8).Tag = "Fin_Code"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 11

                ' Description form of the target cell; 23 × 12 = 276 pixels.
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(9).HeaderText = "Target Cell Description"
                .Columns(9).Name = "TargetCellDescription"
                .Columns(9).Tag = "Fin_Code"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 12

                ' Nature lookup; the Tag "Nature" matches the ParameterID alias of the case 10
                ' query. 6 × 9 = 54 pixels.
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(10).HeaderText = "Nature"
                .Columns(10).Name = "Nature"
                .Columns(10).Tag = "Nature"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 9

                ' Amount column, named "Total", the name used by the validators, pf_SaveDetail and
                ' gf_RetrieveRecord, while gf_GetChartOfAccDescDetails reaches it by index 11. A
                ' positive value is saved as debit and a negative one as credit. 6 × 11 = 66
                ' pixels.
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Amount"
                .Columns(11).Name = "Total"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 11
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the entity and period lookups and shows the transaction year type on lblPeriod.
    ''' Both the new-journal setup and gf_RetrieveRecord call it, so the lookups are ready before
    ''' values are selected in them.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType


            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' An entity can have several history rows; the GROUP BY carried in the where
                ' clause text folds them into one entry per entity. gf_SaveRecord reads
                ' Fin_Entity_Main_Code from this lookup and gf_RetrieveRecord selects by it, so
                ' that column must stay in the SELECT.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                                     "M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                                     "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                     "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                     "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                        "Group BY Trx_Entity_History.FIn_Entity_Main_Code, " & _
                        "M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The description is the text shown in the box.
                .ReturnValue = "Description"
            End With

            ' gf_SaveRecord reads Fin_Period_Code from this lookup and gf_RetrieveRecord selects
            ' by it.
            gf_retrieveLookUpPeriod(cboPeriod, "")

            'Parameter
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Prepares the lookup editor of the detail cell being opened, chosen by iClickColumn. The
    ''' setup-dependent lists need the row's keys: sFin_NTAVarianceCode limits the source and target
    ''' cell lists to that setup, and sSourceColumnCode with sSourceRowCode limit target cells to
    ''' setup lines that start from the chosen source cell. Each case hands AddLookupData the
    ''' column's Tag as key column, the SQL text, a where/order part and the column to display.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, _
                                       ByRef sFin_NTAVarianceCode As String, _
                                       ByRef sSourceColumnCode As String, _
                                       ByRef sSourceRowCode As String)
        Try
            Dim sSQL As String
            Dim sReturnValue As String
            Dim sOrderBy As String = ""

            With dgvDetails

                ' Cases follow the column indexes built in gf_Initializeform.
                Select Case iClickColumn
                    Case 0
                        ' Setups of the current group, ordered by code. Here the WHERE rides in
                        ' sOrderBy, while the cell lookups below keep WHERE and ORDER BY inside
                        ' sSQL and pass sOrderBy empty.
                        sSQL = "SELECT Fin_NTAVarianceCode, NTAVarianceCode AS Code, NTAVarianceDesc AS Description FROM " & _
                            "M_Notes_VariancePost_Main WITH (NOLOCK)"
                        sOrderBy = "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                            "ORDER BY NTAVarianceCode"
                        sReturnValue = "Description"
                        .AddLookupData(CStr(.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                       sSQL, sOrderBy, sReturnValue, "", _
                                       "TortaLio", "M_NTA_VariancePosting", True)
                    Case 4, 5
                        ' Offers the source cells named on the setup's detail lines that exist as
                        ' a column and a row of the setup's note template and have a formula
                        ' entry. Fin_Code joins column and row with "|", so column "B" and row
                        ' "12" give Fin_Code "B|12" and Cell "B12". Rows sort numerically, putting
                        ' "2" before "10", which needs every row code to convert to NUMERIC(22,0).
                        sSQL = "SELECT CAST(Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                                "WITH (NOLOCK) ON " & _
                                "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                                "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.Fin_Note = C.Fin_Note " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = D.Fin_Note And C.Fin_Note = D.Fin_Note And SourceCellColumnCode = Column_Code " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                                "     D.Fin_Note_Column = E.Fin_Note_Column AND SourceCellRowCode = Row_Code " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Formula F WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = F.Fin_Note AND C.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND " & _
                                "     D.Fin_Note_Column = F.Fin_Note_Column AND E.Fin_Note = F.Fin_Note AND " & _
                                "     E.Fin_Note_Column = F.Fin_Note_Column And E.Fin_Note_Rows = F.Fin_Note_Rows " & _
                                "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(sFin_NTAVarianceCode) & "' " & _
                                "ORDER BY Column_Code, CAST(Row_Code AS NUMERIC(22,0))"
                        ' Columns 4 and 5 share one query; column 4 shows the short cell code and
                        ' column 5 its description.
                        If iClickColumn = 4 Then
                            sReturnValue = "Cell"
                        Else
                            sReturnValue = "CellDescription"
                        End If
                        .AddLookupData(CStr(.Columns(iClickColumn).Tag), clsConnection.strConnection, sSQL, sOrderBy, sReturnValue, "", _
                                       "TortaLio", "M_NTA_VariancePosting", True)

                    Case 8, 9
                        ' Target cells come from the same kind of join through the target codes,
                        ' joined to the Values table instead of Formula, and only from setup lines
                        ' whose source codes equal the ones passed in, so the list depends on the
                        ' source cell chosen first on the row.
                        sSQL = "SELECT CAST(Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                                "WITH (NOLOCK) ON " & _
                                "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                                "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.Fin_Note = C.Fin_Note " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = D.Fin_Note And C.Fin_Note = D.Fin_Note And TargetCellColumnCode = Column_Code " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                                "     D.Fin_Note_Column = E.Fin_Note_Column AND TargetCellRowCode = Row_Code " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Values F WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = F.Fin_Note AND C.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND " & _
                                "     D.Fin_Note_Column = F.Fin_Note_Column AND E.Fin_Note = F.Fin_Note AND " & _
                                "     E.Fin_Note_Column = F.Fin_Note_Column And E.Fin_Note_Rows = F.Fin_Note_Rows " & _
                                "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(sFin_NTAVarianceCode) & "' AND " & _
                                "      SourceCellColumnCode = '" & pf_SqlText(sSourceColumnCode) & "' AND SourceCellRowCode = '" & pf_SqlText(sSourceRowCode) & "' " & _
                                "ORDER BY Column_Code, CAST(Row_Code AS NUMERIC(22,0))"
                        ' Column 8 shows the short cell code and column 9 its description.
                        If iClickColumn = 8 Then
                            sReturnValue = "Cell"
                        Else
                            sReturnValue = "CellDescription"
                        End If
                        .AddLookupData(CStr(.Columns(iClickColumn).Tag), clsConnection.strConnection, sSQL, sOrderBy, sReturnValue, "", _
                                       "TortaLio", "M_NTA_VariancePosting", True)

                    ' Natures come from system parameters of type Report_Custom_Nature;
                    ' ParameterID, aliased Nature, matches the column Tag, and the Description is
                    ' shown.
                    Case 10
                        'Parameter
                        sSQL = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                        sOrderBy = "WHERE ParameterType = 'Report_Custom_Nature'"
                        sReturnValue = "Description"

                        .AddLookupData(CStr(.Columns(iClickColumn).Tag), clsConnection.strConnection, _
                                       sSQL, sOrderBy, sReturnValue, "", "", "", True)

                    ' Any index not listed above gets a number box editor; among the visible
                    ' editable columns that leaves the Amount column at index 11.
                    Case Else
                        .AddNumberBox(True, 2, 0)
                End Select
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Runs after a lookup in column iCol has set a value on the selected cell and cascades it
    ''' through that row: partner cells are filled, cells that depend on the choice are cleared and
    ''' the amount is reset to 0. All work is on the row of SelectedCells(0), so the changed cell
    ''' must be the selected one. A new setup (column 0) clears everything to its right, a source
    ''' cell (4 or 5) clears target and nature, and a target cell (8 or 9) clears only nature.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iCol As Integer, _
                                    ByRef sFin_NTAVarianceCode As String)
        Try
            Dim iCtr As Integer
            Dim dsList As New DataSet
            Dim strSQL As String

            With dgvDetails
                ' An emptied cell has its Tag cleared too, so validation and pf_SaveDetail treat
                ' it as unset.
                If IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' String comparison: any non-empty string sorts after "", so this reads as "the
                ' Tag is not empty".
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    Select Case iCol
                        Case 0
                            ' Columns 1 to 10 lose Tag and Value, since the template, source and
                            ' target cells and nature all belonged to the previous setup.
                            For iCtr = 1 To 10
                                Dim iTest As Integer = iCtr
                                .Item(iTest, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(iTest, .SelectedCells(0).RowIndex).Value = ""
                            Next

                            ' Resets the amount in column 11.
                            gf_GetChartOfAccDescDetails(dgvDetails)

                            ' Finds the note template of the chosen setup through the selected
                            ' cell's Tag, which holds its Fin_NTAVarianceCode. If no row comes
                            ' back, Rows(0) throws and the catch ends the method with the template
                            ' cell left empty.
                            strSQL = "SELECT A.Fin_Note, Notes_Main_Description FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN " & _
                                     "M_Notes_Setup_Main B WITH (NOLOCK) ON " & _
                                     "     A.Fin_Note = B.Fin_Note " & _
                                     "WHERE Fin_NTAVarianceCode = '" & pf_SqlText(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag) & "'"
                            dsList = clsConnection.gf_ExecuteDataset(strSQL)
                            ' The template key goes into the Tag and its description into the
                            ' Value of column 1.
                            .Item(1, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Fin_Note")
                            .Item(1, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Notes_Main_Description")

                        Case 4, 5
                            ' Splits a Tag such as "B|12" into "B" and "12". A Tag without "|"
                            ' yields one element, and reading sIniArr(1) below then throws.
                            Dim sIniArr() As String = Split(Trim(CType(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, String)), "|")

                            ' Re-reads the chosen source cell under the same joins as its lookup,
                            ' narrowed to that column and row, to get its separate codes and both
                            ' display forms.
                            strSQL = "SELECT Column_Code, Row_Code, CAST(Column_Code AS NVARCHAR(20)) + '|' + " & _
                                    "       CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                    "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                    "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                                    "WITH (NOLOCK) ON " & _
                                    "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                                    "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.Fin_Note = C.Fin_Note " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = D.Fin_Note And C.Fin_Note = D.Fin_Note And SourceCellColumnCode = Column_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                                    "     D.Fin_Note_Column = E.Fin_Note_Column AND SourceCellRowCode = Row_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Formula F WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = F.Fin_Note AND C.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND " & _
                                    "     D.Fin_Note_Column = F.Fin_Note_Column AND E.Fin_Note = F.Fin_Note AND " & _
                                    "     E.Fin_Note_Column = F.Fin_Note_Column And E.Fin_Note_Rows = F.Fin_Note_Rows " & _
                                    "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(sFin_NTAVarianceCode) & "' AND " & _
                                    "      Column_Code = '" & pf_SqlText(sIniArr(0)) & "' AND Row_Code = '" & pf_SqlText(sIniArr(1)) & "'"
                            dsList = clsConnection.gf_ExecuteDataset(strSQL)

                            ' The column code goes in by name and the row code by index 3, both
                            ' into hidden cells; Tag and Value receive the same text.
                            .Item(.Columns("SourceColumn_Code").Index, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Column_Code")
                            .Item(.Columns("SourceColumn_Code").Index, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Column_Code")
                            .Item(3, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Row_Code")
                            .Item(3, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Row_Code")

                            ' iCol 4 gives 0 and fills the description column 5; iCol 5 gives 1
                            ' and fills the short cell column 4, so the two visible source cells
                            ' show the same cell.
                            iCtr = iCol - 4
                            Select Case iCtr
                                Case 0
                                    .Item(5, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(5, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("CellDescription")
                                Case 1
                                    .Item(4, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(4, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Cell")
                            End Select

                            ' Target cells and nature are cleared because the target list depends
                            ' on the source pair that just changed.
                            For iCtr = 6 To 10
                                Dim iTest As Integer = iCtr
                                .Item(iTest, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(iTest, .SelectedCells(0).RowIndex).Value = ""
                            Next

                            gf_GetChartOfAccDescDetails(dgvDetails)
                        Case 8, 9
                            ' Same "column|row" parsing as for the source cell.
                            Dim sIniArr() As String = Split(Trim(CType(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, String)), "|")

                            ' Matches the target cell only on a setup line that starts from the
                            ' source codes held in the row's hidden columns, so a target that
                            ' belongs to another source finds no row.
                            strSQL = "SELECT Column_Code, Row_Code, CAST(Column_Code AS NVARCHAR(20)) + '|' + " & _
                                    "       CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                    "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                    "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                                    "WITH (NOLOCK) ON " & _
                                    "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                                    "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.Fin_Note = C.Fin_Note " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = D.Fin_Note And C.Fin_Note = D.Fin_Note And TargetCellColumnCode = Column_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                                    "     D.Fin_Note_Column = E.Fin_Note_Column AND TargetCellRowCode = Row_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Values F WITH (NOLOCK) ON " & _
                                    "     A.Fin_Note = F.Fin_Note AND C.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND " & _
                                    "     D.Fin_Note_Column = F.Fin_Note_Column AND E.Fin_Note = F.Fin_Note AND " & _
                                    "     E.Fin_Note_Column = F.Fin_Note_Column And E.Fin_Note_Rows = F.Fin_Note_Rows " & _
                                    "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(sFin_NTAVarianceCode) & "' AND " & _
                                    "      Column_Code = '" & pf_SqlText(sIniArr(0)) & "' AND Row_Code = '" & pf_SqlText(sIniArr(1)) & "' AND " & _
                                    "      SourceCellColumnCode = '" & pf_SqlText(.Item(.Columns("SourceColumn_Code").Index, .SelectedCells(0).RowIndex).Tag) & "' AND " & _
                                    "      SourceCellRowCode = '" & pf_SqlText(.Item(.Columns("SourceRow_Code").Index, .SelectedCells(0).RowIndex).Tag) & "'"
                            dsList = clsConnection.gf_ExecuteDataset(strSQL)


                            ' The target column code goes in by name and the row code by index 7,
                            ' both into hidden cells.
                            .Item(.Columns("TargetColumn_Code").Index, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Column_Code")
                            .Item(.Columns("TargetColumn_Code").Index, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Column_Code")
                            .Item(7, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Row_Code")
                            .Item(7, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Row_Code")

                            ' iCol 8 gives 0 and fills description column 9; iCol 9 gives 1 and
                            ' fills the short cell column 8.
                            iCtr = iCol - 8
                            Select Case iCtr
                                Case 0

                                    .Item(9, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(9, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("CellDescription")
                                Case 1

                                    .Item(8, .SelectedCells(0).RowIndex).Tag = dsList.Tables(0).Rows(0).Item("Fin_Code")
                                    .Item(8, .SelectedCells(0).RowIndex).Value = dsList.Tables(0).Rows(0).Item("Cell")
                            End Select

                            ' Only the nature is cleared here; source and target stay.
                            .Item(10, .SelectedCells(0).RowIndex).Tag = ""
                            .Item(10, .SelectedCells(0).RowIndex).Value = ""

                            gf_GetChartOfAccDescDetails(dgvDetails)

                    End Select
                End If

            End With

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets the selected row's amount, column 11, to 0 so an amount typed for an earlier choice
    ''' does not stay on the row after its cells change.
    ''' </summary>
    Private Sub gf_GetChartOfAccDescDetails(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry)
        Try
            With dgvDetails
                .Item(11, .SelectedCells(0).RowIndex).Value = 0
            End With

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Puts the net of the amounts into txtTotal: each row with text in column 0 adds its Total,
    ''' positive and negative alike, and the sum is then formatted. For amounts 100 and -40.25 the
    ''' text goes from 0 to 100 to 59.75 before formatting.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                               ByRef txtTotal As DrateTix.FMerge_TextBox)
        Try
            Dim i As Integer
            txtTotal.Text = 0
            With dgvDetails

                For i = 0 To .Rows.Count - 1
                    ' CStr of an empty cell gives "", so rows without a setup are skipped.
                    If CStr(.Rows(i).Cells(0).Value) > "" Then
                        If Not (.Rows(i).Cells("Total").Value Is Nothing) And Not (IsDBNull(.Rows(i).Cells("Total").Value)) Then
                            ' String text plus a number makes VB convert the text to Double and
                            ' add numerically, so the running total is kept in the text box
                            ' itself.
                            txtTotal.Text += IsDBNumberNull(.Rows(i).Cells("Total").Value)
                        End If
                    End If
                Next
                txtTotal.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(txtTotal.Text)
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks in a fixed order and stops at the first header problem: journal number present and
    ''' unused by another journal of the group, then entity, period and aggregate code. Next the
    ''' grid rows are checked for complete keys, then amounts for range and decimals, then the
    ''' chosen period's lock and, for an existing journal, the lock of the period it was saved
    ''' under. Errors show through ErrorProvider or cell ErrorText; BatchErrorStatus gets a message
    ''' for the journal number and grid failures.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef txtTotal As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                        Optional ByRef BatchErrorStatus As String = "") As Boolean
        Try
            Dim iCount As Integer
            Dim iCheck As Integer
            Dim dsCheck As New DataSet
            Dim strSql As String

            ' Earlier marks are cleared so only this run's failures show.
            ErrorProvider.Clear()

            'Journal No
            If txtJournalNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtJournalNo, clsError.resourcesError.GetString("TrxJournalNo"))
                BatchErrorStatus = clsError.resourcesError.GetString("TrxJournalNo")
                Return False
            Else
                ' Journal numbers must be unique within the group. For an existing journal
                ' sFinCode excludes its own row, so saving it again under its own number passes.
                strSql = "SELECT JournalNo FROM Trx_Notes_VariancePost_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & _
                         "' AND JournalNo = '" & Trim(txtJournalNo.Text).Replace("'", "''") & "' "

                If sFinCode <> "" Then
                    strSql += "AND Fin_Note_VariancePost_JE_Code <> '" & pf_SqlText(sFinCode) & "'"
                End If

                dsCheck = clsConnection.gf_ExecuteDataset(strSql)

                With dsCheck
                    If .Tables.Count > 0 Then
                        Dim dtTable As DataTable = .Tables(0)

                        If dtTable.Rows.Count > 0 Then
                            ErrorProvider.SetError(txtJournalNo, clsError.resourcesError.GetString("TrxJournalNoExist"))

                            BatchErrorStatus = clsError.resourcesError.GetString("TrxJournalNoExist")

                            Return False
                        End If
                        dtTable = Nothing
                    End If
                End With

            End If

            'Entity
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                Return False
            End If

            'Period
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            'Aggregate Code
            If txtAggregate.Text = "" Then
                ErrorProvider.SetError(txtAggregate, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If

            ' First grid pass. A row with a non-zero amount must have a setup, and any row with a
            ' non-zero amount or a setup must also carry all source and target keys. A row with
            ' both gets the key check twice, which only raises the count; what matters is whether
            ' it ends above 0.
            iCheck = 0
            With dgvDetails
                For iCount = 0 To .Rows.Count - 1
                    Dim dgvRow As DataGridViewRow = .Rows(iCount)

                    If IsDBNumberNull(dgvRow.Cells("Total").Value) <> 0 Then

                        If IsDBStrNull(dgvRow.Cells("VariancePost").Tag) = "" Then
                            dgvRow.Cells("VariancePost").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalVariancePost")
                            iCheck += 1
                        End If

                        gf_Validate(dgvDetails, iCheck, iCount)
                    End If

                    If IsDBStrNull(dgvRow.Cells("VariancePost").Tag) <> "" Then
                        gf_Validate(dgvDetails, iCheck, iCount)
                    End If

                Next
            End With

            ' The failing cells already carry their ErrorText; BatchErrorStatus gets one general
            ' message.
            If iCheck > 0 Then
                BatchErrorStatus = clsError.resourcesError.GetString("NTFSVariancePostVariousErr")
                Return False
            End If

            ' The second pass runs only when every row passed the key checks, so the range and
            ' decimal queries receive full keys.
            iCheck = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        Dim dgvRow As DataGridViewRow = .Rows(iCount)

                        If IsDBStrNull(dgvRow.Cells("VariancePost").Tag) <> "" Then
                            gf_ValidateAmtWintinRange(dgvDetails, iCheck, iCount)
                            gf_ValidateAmtDecimal(dgvDetails, iCheck, iCount)
                        End If
                    Next
                End If
            End With

            If iCheck > 0 Then
                BatchErrorStatus = clsError.resourcesError.GetString("NTFSVariancePostVariousErr")
                Return False
            End If

            ' gf_ValidateYearLock checks the period now selected; gf_ValidateRecord then checks
            ' the period the journal was stored under, with False as its delete flag.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                Return False
            End If

            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds 1 to iCheck for each of the eight key Tags that is empty, so one row can add up to 8.
    ''' Missing hidden codes are reported on the visible SourceCell or TargetCell, since hidden
    ''' cells cannot show an error.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef iCheck As Integer, _
                                 ByRef iLoopRowIndex As Integer) As Boolean
        Try
            With dgvDetails

                Dim dgvRow As DataGridViewRow = .Rows(iLoopRowIndex)

                If IsDBStrNull(dgvRow.Cells("SourceColumn_Code").Tag) = "" Then
                    dgvRow.Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("SourceRow_Code").Tag) = "" Then
                    dgvRow.Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("SourceCell").Tag) = "" Then
                    dgvRow.Cells("SourceCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("SourceCellDescription").Tag) = "" Then
                    dgvRow.Cells("SourceCellDescription").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostSourceCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("TargetColumn_Code").Tag) = "" Then
                    dgvRow.Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                    iCheck += 1
                End If
                If IsDBStrNull(dgvRow.Cells("TargetRow_Code").Tag) = "" Then
                    dgvRow.Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("TargetCell").Tag) = "" Then
                    dgvRow.Cells("TargetCell").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                    iCheck += 1
                End If

                If IsDBStrNull(dgvRow.Cells("TargetCellDescription").Tag) = "" Then
                    dgvRow.Cells("TargetCellDescription").ErrorText = clsError.resourcesError.GetString("NoNTFSVariancePostTargetCell")
                    iCheck += 1
                End If


            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Looks up RangeFrom and RangeTo on the setup detail line matching the row's setup, source and
    ''' target codes, and flags the amount when it falls outside them. ISNULL turns a missing bound
    ''' into 0. With range 100 to 500, an amount of 50 fails the first test and 600 the second; with
    ''' both bounds NULL only 0 passes. When no line matches, no range check is made.
    ''' </summary>
    Private Function gf_ValidateAmtWintinRange(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef iCheck As Integer, _
                                               ByRef iLoopRowIndex As Integer) As Boolean
        Try
            Dim dsCheck As New DataSet
            Dim strSQL As String = ""

            With dgvDetails
                Dim dgvRow As DataGridViewRow = .Rows(iLoopRowIndex)

                strSQL = "SELECT ISNULL(RangeFrom,0) AS RangeFrom, ISNULL(RangeTo,0) AS RangeTo " & _
                        "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                        "WITH (NOLOCK) ON " & _
                        "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(dgvRow.Cells("VariancePost").Tag) & "' AND " & _
                        "      SourceCellColumnCode = '" & pf_SqlText(dgvRow.Cells("SourceColumn_Code").Tag) & "' AND " & _
                        "      SourceCellRowCode = '" & pf_SqlText(dgvRow.Cells("SourceRow_Code").Tag) & "' AND " & _
                        "      TargetCellColumnCode = '" & pf_SqlText(dgvRow.Cells("TargetColumn_Code").Tag) & "' AND " & _
                        "      TargetCellRowCode = '" & pf_SqlText(dgvRow.Cells("TargetRow_Code").Tag) & "'"
            End With

            dsCheck = clsConnection.gf_ExecuteDataset(strSQL)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0).Item("RangeFrom") > IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) Then
                                dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                                iCheck += 1
                            End If

                            If IsDBNumberNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value) > .Rows(0).Item("RangeTo") Then
                                dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalVariancePostAmtRange")
                                iCheck += 1
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads the ValuesSetting of the row's target cell in its note template; no row or a NULL
    ''' setting leaves "NoDecimalPoint". Under that setting an amount with a non-zero fraction is
    ''' flagged, and any other setting skips the check.
    ''' </summary>
    Private Function gf_ValidateAmtDecimal(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef iCheck As Integer, _
                                          ByRef iLoopRowIndex As Integer) As Boolean
        Try
            Dim dsCheck As New DataSet
            Dim strSQL As String = ""
            Dim sDecimal As String = "NoDecimalPoint"

            With dgvDetails
                Dim dgvRow As DataGridViewRow = .Rows(iLoopRowIndex)

                strSQL = "SELECT ISNULL(ValuesSetting,'NoDecimalPoint') AS ValuesSetting " & _
                        "FROM M_Notes_VariancePost_Main A WITH (NOLOCK) INNER JOIN M_Notes_VariancePost_Detail B " & _
                        "WITH (NOLOCK) ON " & _
                        "     A.Fin_NTAVarianceCode = B.Fin_NTAVarianceCode " & _
                        "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.GroupCode = C.GroupCode AND A.Fin_Note = C.Fin_Note " & _
                        "     INNER JOIN M_Notes_Setup_Detail_Columns D WITH (NOLOCK) ON " & _
                        "     A.Fin_Note = D.Fin_Note AND C.Fin_Note = D.Fin_Note AND TargetCellColumnCode = Column_Code " & _
                        "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                        "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                        "     D.Fin_Note_Column = E.Fin_Note_Column AND TargetCellRowCode = Row_Code " & _
                        "     INNER JOIN M_Notes_Setup_Detail_Values F WITH (NOLOCK) ON " & _
                        "     A.Fin_Note = F.Fin_Note AND C.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND " & _
                        "     D.Fin_Note_Column = F.Fin_Note_Column AND E.Fin_Note = F.Fin_Note AND E.Fin_Note_Column = F.Fin_Note_Column AND " & _
                        "     E.Fin_Note_Rows = F.Fin_Note_Rows " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_NTAVarianceCode = '" & pf_SqlText(dgvRow.Cells("VariancePost").Tag) & "' AND " & _
                        "      TargetCellColumnCode = '" & pf_SqlText(dgvRow.Cells("TargetColumn_Code").Tag) & "' AND " & _
                        "      TargetCellRowCode = '" & pf_SqlText(dgvRow.Cells("TargetRow_Code").Tag) & "'"
            End With

            dsCheck = clsConnection.gf_ExecuteDataset(strSQL)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDecimal = .Rows(0).Item("ValuesSetting")
                        End If
                    End With
                End If
            End With

            If sDecimal = "NoDecimalPoint" Then
                ' The text after the last "." decides: "1250.00" gives "00", which is 0 and
                ' passes; "1250.50" gives "50", which is non-zero and is flagged.
                If IsDBStrNull(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value).Contains(".") Then
                    Dim sVal As String = Trim(dgvDetails.Rows(iLoopRowIndex).Cells("Total").Value)
                    Dim arrVal As String() = Split(sVal, ".")
                    If arrVal.Length > 1 Then
                        Dim i As Double = CDbl(arrVal(arrVal.Length - 1))
                        If i <> 0 Then
                            dgvDetails.Rows(iLoopRowIndex).Cells("Total").ErrorText = clsError.resourcesError.GetString("NTFSDecimalErr")
                            iCheck += 1
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once for a new journal (empty sFinCode). Otherwise reads the period the
    ''' journal is stored under and passes it, with bIsDelete, to clsData.gf_ValidateYearLockRecord;
    ''' when that returns False its message goes on cboPeriod and the result is False.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                      ByRef bIsDelete As Boolean, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsData As DataSet
            Dim strSQL As String
            Dim sPeriodCode As String
            Dim sMessage As String

            gf_ValidateRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            ' Stays "0" when no stored journal row is found.
            sPeriodCode = "0"
            dsData = New DataSet
            strSQL = "SELECT Fin_Period_Code FROM Trx_Notes_VariancePost_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                     "' AND Fin_Note_VariancePost_JE_Code = '" & pf_SqlText(sFinCode) & "'"

            dsData = clsConnection.gf_ExecuteDataset(strSQL)

            With dsData

                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)

                    If dtTable.Rows.Count > 0 Then
                        sPeriodCode = dtTable.Rows(0).Item("Fin_Period_Code")
                    End If
                    dtTable = Nothing
                End If
            End With

            sMessage = ""
            If Not clsData.gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sMessage) Then
                ErrorProvider.SetError(cboPeriod, sMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Saves header and lines in one transaction. A new journal (empty sFinCode) runs the insert
    ''' procedure and gets its key back through an output parameter; an existing one has its detail
    ''' lines deleted first and runs the update procedure with its key. The lines are then inserted
    ''' from the grid, and a new journal takes the next auto number. Any False result or exception
    ''' rolls the transaction back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                  ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                  ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sStoreProcedure As String

            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmJournalType As New SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
            Dim prmJournalNo As New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
            Dim prmRemarks As New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            Dim prmFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmAggregateCode2 As New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            Dim prmFinCode As SqlClient.SqlParameter

            ' The insert uses this output parameter; the update branch replaces it with an input
            ' parameter of another name that carries the existing key.
            prmFinCode = New SqlClient.SqlParameter("@Fin_Note_VariancePost_JE_CodeReturn", SqlDbType.Int)
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sStoreProcedure = "Finproc_Trx_Notes_VariancePost_MainInsert"
                prmFinCode.Direction = ParameterDirection.Output
                prmFinCode.Value = ""
                prmFinCode.Value = 0
            Else
                sStoreProcedure = "Finproc_Trx_Notes_VariancePost_MainUpdate"
                prmFinCode = New SqlClient.SqlParameter("@Fin_Note_VariancePost_JE_Code", SqlDbType.Int)
                prmFinCode.Value = sFinCode

                ' bAll False removes only the detail lines and keeps the header for the update
                ' procedure; bDelete False keeps gf_DeleteRecord from opening or committing its
                ' own transaction, so the delete belongs to the one begun here. sFinNote is passed
                ' 0 and is not used on this path.
                If Not gf_DeleteRecord(sFinCode, 0, False, False, False) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

            End If

            'Set Value
            prmGroupCode.Value = clsData.GroupId
            ' Entity and period keys are read by column name from the row selected in each lookup.
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Every journal saved here gets journal type "J".
            prmJournalType.Value = "J"
            prmJournalNo.Value = Trim(txtJournalNo.Text)
            prmRemarks.Value = Trim(txtRemarks.Text)
            prmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            prmAggregateCode2.Value = Trim(txtAggregate.Text)
            prmLoginId.Value = clsData.LoginId

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, prmGroupCode, prmEntityCode, _
                prmJournalType, prmJournalNo, prmRemarks, prmFinPeriodCode, prmAggregateCode2, prmLoginId, prmFinCode)

            ' After the call prmFinCode holds the new key for an insert or the existing key for an
            ' update, so the lines attach to the header just saved.
            If Not pf_SaveDetail(prmFinCode.Value, dgvDetails) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' Only an insert takes a new journal number; an update keeps its own.
            If sFinCode = "" Then
                If Not gf_AutoNumber("JounalNTFS-VP", txtJournalNo, "", "", True) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If
            ' The commit comes only after header, lines and numbering have all succeeded.
            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail record per grid row that has a setup Tag; rows without one are skipped.
    ''' The same parameter objects are reused, their values overwritten for each row. The signed
    ''' amount is split: 250 gives debit 250 and credit 0, -80 gives debit 0 and credit 80, and 0
    ''' gives both 0. gf_RetrieveRecord rebuilds the signed amount as debit minus credit.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                   ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sStoreProcedure As String

            Dim prmFinCode As New SqlClient.SqlParameter("@Fin_Note_VariancePost_JE_Code", SqlDbType.Int)
            Dim prmFin_NTAVarianceCode As New SqlClient.SqlParameter("@Fin_NTAVarianceCode", SqlDbType.Int)
            Dim prmSourceCellColumnCode As New SqlClient.SqlParameter("@SourceCellColumnCode", SqlDbType.NVarChar, 20)
            Dim prmSourceCellRowCode As New SqlClient.SqlParameter("@SourceCellRowCode", SqlDbType.NVarChar, 20)
            Dim prmTargetCellColumnCode As New SqlClient.SqlParameter("@TargetCellColumnCode", SqlDbType.NVarChar, 20)
            Dim prmTargetCellRowCode As New SqlClient.SqlParameter("@TargetCellRowCode", SqlDbType.NVarChar, 20)
            Dim prmTranNature As New SqlClient.SqlParameter("@TranNature", SqlDbType.NVarChar, 20)
            Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' Stays True unless an exception is caught.
            pf_SaveDetail = True
            sStoreProcedure = "Finproc_Trx_Notes_VariancePost_DetailInsert"

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoopRowIndex As Integer = 0 To .Rows.Count - 1

                        Dim dgvRow As DataGridViewRow = .Rows(iLoopRowIndex)

                        If IsDBStrNull(dgvRow.Cells("VariancePost").Tag) <> "" Then
                            prmFinCode.Value = sFinCode
                            prmFin_NTAVarianceCode.Value = IsDBNumberNothing(dgvRow.Cells("VariancePost").Tag)
                            prmSourceCellColumnCode.Value = IsDBStrNull(dgvRow.Cells("SourceColumn_Code").Tag)
                            prmSourceCellRowCode.Value = IsDBStrNull(dgvRow.Cells("SourceRow_Code").Tag)
                            prmTargetCellColumnCode.Value = IsDBStrNull(dgvRow.Cells("TargetColumn_Code").Tag)
                            prmTargetCellRowCode.Value = IsDBStrNull(dgvRow.Cells("TargetRow_Code").Tag)

                            ' An empty nature is stored as "-".
                            If (IsDBStrNull(dgvRow.Cells("Nature").Tag) = "") Then
                                prmTranNature.Value = "-"
                            Else
                                prmTranNature.Value = dgvRow.Cells("Nature").Tag
                            End If

                            If IsDBNumberNull(dgvRow.Cells("Total").Value) > 0 Then
                                prmDebit.Value = IsDBNumberNull(dgvRow.Cells("Total").Value)
                                prmCredit.Value = 0
                            Else
                                prmDebit.Value = 0
                                prmCredit.Value = IsDBNumberNull(dgvRow.Cells("Total").Value) * -1
                            End If

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, _
                                                                    prmFinCode, prmFin_NTAVarianceCode, prmSourceCellColumnCode, _
                                                                    prmSourceCellRowCode, prmTargetCellColumnCode, prmTargetCellRowCode, _
                                                                    prmTranNature, prmDebit, prmCredit)
                        End If

                    Next
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes a journal's records through stored procedures. An empty sFinCode exits at once with
    ''' the default False. bDelete True wraps the work in its own transaction; False leaves it to
    ''' the caller's, as gf_SaveRecord does. Without blnDeleteFromTemplateSetup the detail lines are
    ''' removed and, when bAll is True, the header procedure runs as well; with it only
    ''' Finproc_Trx_Notes_VariancePost_MainDelete runs, with sFinCode and sFinNote.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFinNote As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef bDelete As Boolean, _
                                    ByRef blnDeleteFromTemplateSetup As Boolean) As Boolean
        Try
            Dim sStoreProcedure As String
            Dim prmFinCode As SqlClient.SqlParameter
            Dim prmFin_Note As SqlClient.SqlParameter

            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If
            prmFinCode = New SqlClient.SqlParameter("@Fin_Note_VariancePost_JE_Code", SqlDbType.Int)
            prmFin_Note = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)

            prmFinCode.Value = sFinCode
            prmFin_Note.Value = sFinNote

            If Not blnDeleteFromTemplateSetup Then
                sStoreProcedure = "Finproc_Trx_Notes_VariancePost_DetailDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                sStoreProcedure, prmFinCode)

                If bAll Then
                    sStoreProcedure = "Finproc_Trx_Notes_VariancePost_MainDelete"
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                    sStoreProcedure, prmFinCode, prmFin_Note)
                End If
            Else
                sStoreProcedure = "Finproc_Trx_Notes_VariancePost_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                sStoreProcedure, prmFinCode, prmFin_Note)
            End If

            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If
            Return True
        Catch ex As Exception
            ' The rollback mirrors the begin: only a transaction this method opened is rolled back
            ' here.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads a saved journal onto the form. The header row selects entity and period in their
    ''' lookups and fills journal number, remarks and aggregate code; the detail grid is then
    ''' rebuilt and filled with one row per stored line, Tags receiving keys and Values display text
    ''' in the same form the lookups and gf_GetChartOfAccDesc give them.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                      ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dtData As DataTable
            Dim dsData As New DataSet
            Dim drData As DataRow
            Dim strSQL As String
            Dim dgvRow As DataGridViewRow

            ' Reads the header by its key alone.
            strSQL = "SELECT * FROM Trx_Notes_VariancePost_Main WITH (NOLOCK) WHERE Fin_Note_VariancePost_JE_Code = '" & pf_SqlText(sFinCode) & "'"

            dsData = clsConnection.gf_ExecuteDataset(strSQL)

            With dsData
                If .Tables.Count > 0 Then

                    ' The lookups are configured before ReturnID selects values in them.
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        drData = dtData.Rows(0)

                        cboEntity.ReturnID(Trim(IsDBStrNull(drData("EntityCode"))), "Fin_Entity_Main_Code")
                        cboPeriod.ReturnID(Trim(IsDBStrNull(drData("Fin_Period_Code"))), "Fin_Period_Code")
                        txtJournalNo.Text = Trim(IsDBStrNull(drData("JournalNo")))
                        txtRemarks.Text = Trim(IsDBStrNull(drData("Remarks")))
                        txtAggregate.Text = Trim(IsDBStrNull(drData("AggregateCode2")))

                        drData = Nothing
                    End If
                    dtData = Nothing
                End If
            End With


            'Details
            gf_Initializeform(dgvDetails)

            ' Left joins keep a stored line whose source or target cell no longer exists in the
            ' template; its codes then come back as '' and its cell texts as NULL. Amt rebuilds
            ' the signed amount as debit minus credit, so a credit of 80 becomes -80. The alias
            ' SouceColumn is read under that spelling below, so both must change together.
            strSQL = "SELECT C.Fin_NTAVarianceCode, C.NTAVarianceDesc, D.Fin_Note, Notes_Main_Description, " & _
                     "       ISNULL(E.Column_Code,'') AS SouceColumn, ISNULL(F.Row_Code,'') AS SourceRow, " & _
                     "       CAST(E.Column_Code AS NVARCHAR(20)) + '|' + CAST(F.Row_Code AS NVARCHAR(20)) AS SourceFin_Code, " & _
                     "       E.Column_Code + F.Row_Code AS SourceCell, E.Column_Description + ' | ' + F.Row_Description AS SourceCellDescription, " & _
                     "       ISNULL(H.Column_Code,'') AS TargetColumn, ISNULL(I.Row_Code,'') AS TargetRow, " & _
                     "       CAST(H.Column_Code AS NVARCHAR(20)) + '|' + CAST(I.Row_Code AS NVARCHAR(20)) AS TargetFin_Code, " & _
                     "       H.Column_Code + I.Row_Code AS TargetCell, H.Column_Description + ' | ' + I.Row_Description AS TargetCellDescription, " & _
                     "       TranNature, ISNULL(Debit,0) - ISNULL(Credit,0) AS Amt " & _
                     "FROM Trx_Notes_VariancePost_Detail A WITH (NOLOCK) INNER JOIN Trx_Notes_VariancePost_Main B WITH (NOLOCK) ON " & _
                     "     A.Fin_Note_VariancePost_JE_Code = B.Fin_Note_VariancePost_JE_Code " & _
                     "     INNER JOIN M_Notes_VariancePost_Main C WITH (NOLOCK) ON A.Fin_NTAVarianceCode = C.Fin_NTAVarianceCode " & _
                     "     INNER JOIN M_Notes_Setup_Main D WITH (NOLOCK) ON C.Fin_Note = D.Fin_Note " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Columns E WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(E.Fin_Note,0) AND SourceCellColumnCode = ISNULL(E.Column_Code,'') " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Rows F WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(F.Fin_Note,0) AND ISNULL(E.Fin_Note,0) = ISNULL(F.Fin_Note,0) AND " & _
                     "     ISNULL(E.Fin_Note_Column,0) = ISNULL(F.Fin_Note_Column,0) AND SourceCellRowCode = ISNULL(F.Row_Code,'') " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Formula G WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(G.Fin_Note,0) AND ISNULL(E.Fin_Note,0) = ISNULL(G.Fin_Note,0) AND " & _
                     "     ISNULL(E.Fin_Note_Column,0) = ISNULL(G.Fin_Note_Column,0) AND ISNULL(F.Fin_Note,0) = ISNULL(G.Fin_Note,0) AND " & _
                     "     ISNULL(F.Fin_Note_Column, 0) = ISNULL(G.Fin_Note_Column, 0) And ISNULL(F.Fin_Note_Rows, 0) = ISNULL(G.Fin_Note_Rows, 0) " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Columns H WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(H.Fin_Note,0) AND TargetCellColumnCode = ISNULL(H.Column_Code,'') " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Rows I WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(I.Fin_Note,0) AND ISNULL(H.Fin_Note,0) = ISNULL(I.Fin_Note,0) AND " & _
                     "     ISNULL(H.Fin_Note_Column,0) = ISNULL(I.Fin_Note_Column,0) AND TargetCellRowCode = ISNULL(I.Row_Code,'') " & _
                     "     LEFT JOIN M_Notes_Setup_Detail_Formula J WITH (NOLOCK) ON " & _
                     "     D.Fin_Note = ISNULL(J.Fin_Note,0) AND ISNULL(H.Fin_Note,0) = ISNULL(J.Fin_Note,0) AND " & _
                     "     ISNULL(H.Fin_Note_Column,0) = ISNULL(J.Fin_Note_Column,0) AND ISNULL(I.Fin_Note,0) = ISNULL(J.Fin_Note,0) AND " & _
                     "     ISNULL(I.Fin_Note_Column, 0) = ISNULL(J.Fin_Note_Column, 0) And ISNULL(I.Fin_Note_Rows, 0) = ISNULL(J.Fin_Note_Rows, 0) " & _
                     "WHERE A.Fin_Note_VariancePost_JE_Code = '" & pf_SqlText(sFinCode) & "' " & _
                     "ORDER BY NTAVarianceDesc, Notes_Main_Description, ISNULL(E.Column_Code,''), ISNULL(F.Row_Code,''), ISNULL(H.Column_Code,''), " & _
                     "         ISNULL(I.Row_Code,'')"

            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(strSQL)

            With dsData
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        ' Adds all rows in one call and fills them by index from 0;
                        ' gf_Initializeform emptied the grid just before.
                        dgvDetails.Rows.Add(dtTable.Rows.Count)
                        For iLoop As Integer = 0 To dtTable.Rows.Count - 1

                            dgvRow = dgvDetails.Rows(iLoop)
                            Dim dtRow As DataRow = dtTable.Rows(iLoop)

                            dgvRow.Cells("VariancePost").Value = dtRow.Item("NTAVarianceDesc")
                            dgvRow.Cells("VariancePost").Tag = dtRow.Item("Fin_NTAVarianceCode")
                            dgvRow.Cells("NTFSTemplate").Value = dtRow.Item("Notes_Main_Description")
                            dgvRow.Cells("NTFSTemplate").Tag = dtRow.Item("Fin_Note")
                            dgvRow.Cells("SourceColumn_Code").Value = dtRow.Item("SouceColumn")
                            dgvRow.Cells("SourceColumn_Code").Tag = dtRow.Item("SouceColumn")
                            dgvRow.Cells("SourceRow_Code").Value = dtRow.Item("SourceRow")
                            dgvRow.Cells("SourceRow_Code").Tag = dtRow.Item("SourceRow")
                            dgvRow.Cells("SourceCell").Value = dtRow.Item("SourceCell")
                            dgvRow.Cells("SourceCell").Tag = dtRow.Item("SourceFin_Code")
                            dgvRow.Cells("SourceCellDescription").Value = dtRow.Item("SourceCellDescription")
                            dgvRow.Cells("SourceCellDescription").Tag = dtRow.Item("SourceFin_Code")
                            dgvRow.Cells("TargetColumn_Code").Value = dtRow.Item("TargetColumn")
                            dgvRow.Cells("TargetColumn_Code").Tag = dtRow.Item("TargetColumn")
                            dgvRow.Cells("TargetRow_Code").Value = dtRow.Item("TargetRow")
                            dgvRow.Cells("TargetRow_Code").Tag = dtRow.Item("TargetRow")
                            dgvRow.Cells("TargetCell").Value = dtRow.Item("TargetCell")
                            dgvRow.Cells("TargetCell").Tag = dtRow.Item("TargetFin_Code")
                            dgvRow.Cells("TargetCellDescription").Value = dtRow.Item("TargetCellDescription")
                            dgvRow.Cells("TargetCellDescription").Tag = dtRow.Item("TargetFin_Code")
                            dgvRow.Cells("Nature").Value = dtRow.Item("TranNature")
                            dgvRow.Cells("Nature").Tag = dtRow.Item("TranNature")
                            ' Formatted the same way as the total in gf_TotalDebitCredit.
                            dgvRow.Cells("Total").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(dtRow.Item("Amt")))

                            dtRow = Nothing
                        Next
                        ' Leaves no cell selected after loading.
                        dgvDetails.ClearSelection()
                    End If
                    dtTable = Nothing
                End If
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns any value into text for a quoted SQL literal: concatenating "" turns Nothing into "",
    ''' and each single quote is doubled, so "a'b" becomes "a''b" and stays inside the quotes it is
    ''' placed between.
    ''' </summary>
    Private Function pf_SqlText(ByVal oValue As Object) As String
        Return CStr(oValue & "").Replace("'", "''")
    End Function

End Class
