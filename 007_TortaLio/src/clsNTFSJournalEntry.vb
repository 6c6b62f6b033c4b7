' Backs a journal-entry form for NTFS notes: it lists saved journals for the current group and
' year, builds an editable detail grid, feeds each lookup column from its own SQL query, and saves
' or reloads a journal header with its detail rows. A choice made in one detail column constrains
' the next one, in this order: journal rule, then a posted journal number, then an account in that
' journal, then a note cell. Every detail cell keeps its key in Tag and its display text in Value.
' Validation, saving and retrieval all read those Tags by column name or index, so the column
' order set in gf_Initializeform is shared by all of them. A save runs in one transaction: the
' header is inserted or updated, existing details are deleted on update, each row is re-inserted,
' and a new record then advances the auto number.
Option Explicit On

Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsDataAccessLogs
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Inherits clsData. Unqualified members such as GroupId, TransactionYearType, gCurrentPL,
''' IsDBStrNull, IsDBNumberNull, gf_BeginTrans and gf_AutoNumber resolve through that base class or
''' the imported FMergeBusiness classes. The form-specific work is done in the overloads that take
''' the form's controls as ByRef arguments.
''' </summary>
Public Class clsNTFSJournalEntry
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Every Catch in this class reports through this instance with the flag True, except in
    ''' gf_GetChartOfAccDescDetails and gf_RetrieveTransAmt, which report nothing.
    ''' </summary>
    Private gclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc, to turn a chosen account key into its code and
    ''' description.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Used only by gf_RetrieveRecord, which calls gf_FilterEntity between selecting the group and
    ''' selecting the entity.
    ''' </summary>
    Private pclsJournalEntry As New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' Set from TransactionYearType each time the private lookup initializer runs, and copied into
    ''' lblPeriod there.
    ''' </summary>
    Public pgTransactionYearType As String
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Resets the detail grid, loads the summary grid, filters it to the current period, configures
    ''' the entity, group and period lookups, and then asks for a fresh journal number. These steps
    ''' run in that fixed order. If any step throws, the steps after it do not run and the error is
    ''' shown through gclsError.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dt As DataTable
            Dim oDS As New DataSet
            Dim strSQL As String

            ' The spelling here is gf_Initializeform, which is a different method from
            ' gf_IntializeForm. It rebuilds the eleven detail columns and removes any rows already
            ' in the grid.
            Call gf_Initializeform(dgvDetails)

            'Load Summary
            strSQL = "SELECT B.Fin_Notes_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, " & _
                    "ISNULL(E.Description, '-') AS Description, " & _
                    "       ISNULL(A.Description, '-') AS Entity, JournalNo, Remarks, FiscalPeriod FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Notes_JournalMain B WITH (NOLOCK) LEFT OUTER JOIN " & _
                    "     M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON  " & _
                    "    B.Fin_Period_Code = C.Fin_Period_Code And B.GroupCode = D.GroupCode " & _
                    "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON " & _
                    "     B.SubGroupCode = E.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode WHERE B.GroupCode = '" & _
                    clsData.GroupId & "' AND FiscalYear = '" & clsData.CurrentYear & "' ORDER BY JournalNo, FiscalPeriod"

            ' The summary query keeps journal headers of the signed-in group for CurrentYear only,
            ' sorted by journal number and then period. A missing group or entity description
            ' shows as '-' because of the ISNULL calls.
            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = oDS.Tables(0)
                .Refresh()
                ' The four key columns stay in the bound table but are hidden, and only the
                ' descriptive columns are shown.
                .Columns("Fin_Notes_JournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Description").HeaderText = "Group"
                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                ' Widths come from header length times a factor. For example, "Journal No" has 10
                ' characters, so the width is 10 * 11 = 110, and "Period" gives 6 * 4 = 24.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 11
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 4
                ' Remarks gets no header text of its own, so it keeps the column name "Remarks"
                ' from the data table: 7 * 27 = 189.
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27
            End With

            ' The filter box is ticked so that the grid's filter option matches the period filter
            ' applied just below.
            dgvSummary.chkFilterBy.Checked = True
            dt = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter compares numerically, with no quotes. For example, a CurrentPeriod of 3
            ' gives "FiscalPeriod = 3", and the summary then shows only journals of that period.
            dt.DefaultView.RowFilter = "FiscalPeriod = " & clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dt

            ' Calls the private four-argument overload, which configures the header lookups and
            ' the period label.
            Call gf_IntializeForm(cboEntity, cboGroup, lblPeriod, cboPeriod)
            txtJournalNo.Text = ""
            ' The number box is cleared first and then filled by gf_AutoNumber with the last
            ' argument False. gf_SaveRecord makes the same call with True, and only after a new
            ' record is written.
            Call gf_AutoNumber("JounalNTFS", txtJournalNo, "", "", False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Builds the detail grid's eleven columns in a fixed order: 0 rule, 1 journal number, 2
    ''' account code, 3 account description, 4 and 5 hidden column and row codes, 6 cell, 7 cell
    ''' description, 8 amount, 9 nature, 10 button. gf_DatagridLookupColumn and gf_GetChartOfAccDesc
    ''' choose their behaviour by these same indexes, so any insert or reorder here must be matched
    ''' there.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim btnColumnDelete As New DataGridViewButtonColumn

            With btnColumnDelete
                .HeaderText = "Update"
                .Text = "Update"
                .UseColumnTextForButtonValue = True
                ' An empty DataPropertyName leaves the button column unbound, so every row shows
                ' the fixed text "Update".
                .DataPropertyName = ""
            End With

            With dgvDetails
                ' Rows are cleared before Columns, so calling this again discards all entered
                ' detail lines.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NTFS Journal Rule"
                .Columns(0).Name = "JournalRule"
                ' Each column's Tag names the key field that gf_DatagridLookupColumn passes to
                ' AddLookupData for that column. Columns 2 and 3 share Fin_COA_Code and columns 6
                ' and 7 share Fin_Code, so either member of a pair keys to the same value.
                .Columns(0).Tag = "Fin_NTFS_M_JournalCode"
                ' "NTFS Journal Rule" has 17 characters, so the width is 17 * 24 = 408.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 24

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Journal No"
                .Columns(1).Name = "JournalNo"
                .Columns(1).Tag = "Fin_Code"
                ' "Journal No" has 10 characters, so the width is 10 * 45 = 450, the widest
                ' column.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Code"
                .Columns(2).Name = "COA_Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Account Description"
                .Columns(3).Name = "Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 20

                ' Column 4 is a plain, hidden text column, as is column 5. gf_GetChartOfAccDesc
                ' and gf_RetrieveRecord fill both, and pf_SaveDetail reads their Tags as the
                ' @Column_Code and @Row_Code parameters.
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Column_Code"
                .Columns(4).Name = "Column_Code"
                .Columns(4).Tag = "Column_Code"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Row_Code"
                .Columns(5).Name = "Row_Code"
                .Columns(5).Tag = "Row_Code"
                .Columns(5).Visible = False

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Cell"
                .Columns(6).Name = "Cell"
                .Columns(6).Tag = "Fin_Code"
                ' "Cell" gives 4 * 25 = 100. The next column, "Cell Description", gives 16 * 13 =
                ' 208.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 25

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Cell Description"
                .Columns(7).Name = "CellDescription"
                .Columns(7).Tag = "Fin_Code"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 13

                ' The amount column is a number box named "Total". gf_TotalDebitCredit,
                ' gf_Validate and pf_SaveDetail find it by that name, not by index. A positive
                ' amount is saved as a debit and a negative one as a credit.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Debit/(Credit)"
                .Columns(8).Name = "Total"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 8

                'Nature - Dr or Cr
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' The nature lookup is keyed by ParameterID through the Tag "Nature".
                ' pf_SaveDetail keeps only "-" and saves every other value as "+".
                .Columns(9).HeaderText = "Nature"
                .Columns(9).Name = "Nature"
                .Columns(9).Tag = "Nature"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 8

                'Delete button
                .Columns.Insert(10, btnColumnDelete)
                ' The button column gets a fixed width of 70 instead of the header-length formula
                ' used for the other columns.
                .Columns(10).Width = 70
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Configures the header lookups by setting each one's connection, query, where clause, order
    ''' and return field. Both lookups are limited to GroupId, and the period lookup and label are
    ''' filled at the end. gf_RetrieveRecord calls this again before it selects saved values into
    ''' the lookups.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp _
                                      , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                      , ByRef lblPeriod As Label _
                                      , ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            'Initialize Year Period Status (12 Period/13 Period)
            pgTransactionYearType = TransactionYearType

            ' Elsewhere the selected entity's key is read with Text("Fin_Entity_Main_Code"), while
            ' the visible text is the Description set as ReturnValue.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                    "M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY travels inside the where-clause text. It collapses the several
                ' Trx_Entity_History rows an entity may have into one lookup entry.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'Set combo
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                    "FROM M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                    "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only rows flagged IsGroup='True' appear. A group chosen here takes precedence
                ' over the entity in every later query.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled with an empty second argument. lblPeriod then shows the
            ' year type, such as 12 or 13 periods.
            Call gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Configures the lookup for the detail column that was clicked, using the values already
    ''' chosen in the same row. The rule list depends only on the group. The journal list depends on
    ''' the rule and the period. The account list depends on the rule and the journal number, and
    ''' the cell list depends on the rule and the account. Column indexes 4, 5 and 10 have no case
    ''' here, so clicking them configures nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                       , ByRef iClickColumn As Integer _
                                       , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                       , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                       , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                       , ByRef sFinNTFSMJournalCode As String _
                                       , ByRef sJournalNo As String _
                                       , ByRef sFinCOACode As String)
        Try
            Dim strSQL, strFieldDisplay, strWhereClause As String

            strWhereClause = ""

            'Determine first is group or entity
            Dim strEntity As String = ""
            ' A selected group overrides the entity. For example, no group and entity key 15 gives
            ' "EntityCode = '15' AND ". The trailing AND lets the fragment sit just before the
            ' period condition.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strEntity = "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND "
            Else
                strEntity = "SubGroupCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND "
            End If

            Select Case iClickColumn
                ' Lists the group's journal rules by code. The key Fin_NTFS_M_JournalCode matches
                ' column 0's Tag.
                Case 0      'NTFS Journal Rule
                    strSQL = "SELECT Fin_NTFS_M_JournalCode, NTFS_M_JournalCode AS Code, NTFS_M_JournalDescription AS Description" & _
                        " FROM M_Notes_Journal_Setup_Main WITH (NOLOCK) "
                    strWhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY NTFS_M_JournalCode"
                    strFieldDisplay = "Description"
                    dgvDetails.AddLookupData(CType(dgvDetails.Columns(iClickColumn).Tag, String), _
                                         clsConnection.strConnection, strSQL, strWhereClause, strFieldDisplay, "", "TortaLio", "M_NTA_Journal", True)

                Case 1      'Journal No
                    ' Journal numbers are aliased as Fin_Code to match column 1's Tag, so a row's
                    ' key and its display are the same journal number. A journal belongs to a
                    ' period when its JournalDate falls between that period's StartDate and
                    ' EndDate.
                    strSQL = "SELECT DISTINCT JournalNo AS Fin_Code, JournalNo " & _
                            " FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                            "     A.GroupCode = B.GroupCode AND JournalDate >= StartDate AND JournalDate <= EndDate " & _
                            "     INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON A.Fin_JournalCode = C.Fin_JournalCode " & _
                            "     INNER JOIN M_Notes_Journal_Setup_Detail D WITH (NOLOCK) ON C.Fin_COA_Code = D.Fin_COA_Code " & _
                            "     INNER JOIN M_Notes_Journal_Setup_Main E WITH (NOLOCK) ON D.Fin_NTFS_M_JournalCode = E.Fin_NTFS_M_JournalCode "
                    ' Only type 'J' journals are listed whose details post to an account that
                    ' belongs to the chosen rule's setup. The rule key has its apostrophes doubled
                    ' before it goes into the text.
                    strWhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND JournalType = 'J' AND " & strEntity & _
                       "       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND       E.Fin_NTFS_M_JournalCode = '" & Replace(sFinNTFSMJournalCode, "'", "''") & "' ORDER BY JournalNo"
                    strFieldDisplay = "Fin_Code"
                    dgvDetails.AddLookupData(CType(dgvDetails.Columns(iClickColumn).Tag, String), _
                                         clsConnection.strConnection, strSQL, strWhereClause, strFieldDisplay, "", "ObreRix", "Trx_JournalEntry", True)

                Case 2, 3   'Account Code/Description
                    ' The CTE begins with ';' so that WITH starts its own T-SQL statement. The
                    ' list leaves out the gCurrentPL account and is limited to the row's journal
                    ' number. COA_Code values must convert to NUMERIC, because of the final ORDER
                    ' BY. The vbTab before FROM only serves as whitespace.
                    strSQL = ";WITH tblTemp(Fin_COA_Code, COA_Code, Description) AS " & _
                        "    ( " & _
                        "        SELECT DISTINCT F.Fin_COA_Code, COA_Code, F.Description " & _
                        "        FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "             A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                        "             INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON A.Fin_JournalCode = C.Fin_JournalCode " & _
                        "             INNER JOIN M_Notes_Journal_Setup_Detail D WITH (NOLOCK) ON C.Fin_COA_Code = D.Fin_COA_Code " & _
                        "             INNER JOIN M_Notes_Journal_Setup_Main E WITH (NOLOCK) ON D.Fin_NTFS_M_JournalCode = E.Fin_NTFS_M_JournalCode " & _
                        "             INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON C.Fin_COA_Code = F.Fin_COA_Code " & _
                        "        WHERE A.GroupCode = '" & GroupId & "' AND JournalType = 'J' AND " & strEntity & _
                        "               Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                        "              E.Fin_NTFS_M_JournalCode = '" & Replace(IsDBStrNull(sFinNTFSMJournalCode), "'", "''") & "' AND " & _
                        "              C.Fin_COA_Code <> '" & gCurrentPL & "' AND JournalNo = '" & Replace(sJournalNo, "'", "''") & "' " & _
                        "    ) SELECT Fin_COA_Code, COA_Code As [Account], Description" & vbTab & "FROM tblTemp ORDER BY CAST(COA_Code AS NUMERIC)"

                    ' All filters live inside the CTE text, so no separate where clause is passed.
                    strWhereClause = ""
                    ' Columns 2 and 3 use the same query and key. Only the field shown differs:
                    ' "Account" for the code and "Description" for the text.
                    If iClickColumn = 2 Then
                        strFieldDisplay = "Account"
                    Else
                        strFieldDisplay = "Description"
                    End If

                    dgvDetails.AddLookupData(CType(dgvDetails.Columns(iClickColumn).Tag, String), _
                                             clsConnection.strConnection, strSQL, strWhereClause, strFieldDisplay, "", "ObreRix", "Trx_JournalEntry", True)

                Case 6, 7    'Cell/Cell Desc
                    ' Fin_Code joins the column and row codes with '|', and Cell concatenates
                    ' them. For example, column B and row 12 give Fin_Code 'B|12' and Cell 'B12'.
                    ' Sorting by the column part and then the numeric row part puts B|2 before
                    ' B|10, so the row part must convert to NUMERIC(22,0).
                    strSQL = ";WITH tblTemp(Fin_Code, Cell, CellDescription) AS " & _
                        "    ( " & _
                        "        SELECT DISTINCT CAST(G.Column_Code AS NVARCHAR(20)) + '|' + CAST(H.Row_Code AS NVARCHAR(20)), " & _
                        "                        G.Column_Code + H.Row_Code, Column_Description + ' | ' + Row_Description " & _
                        "        FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "             A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                        "             INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON A.Fin_JournalCode = C.Fin_JournalCode " & _
                        "             INNER JOIN M_Notes_Journal_Setup_Detail D WITH (NOLOCK) ON C.Fin_COA_Code = D.Fin_COA_Code " & _
                        "             INNER JOIN M_Notes_Journal_Setup_Main E WITH (NOLOCK) ON D.Fin_NTFS_M_JournalCode = E.Fin_NTFS_M_JournalCode " & _
                        "             INNER JOIN M_Notes_Setup_Main F WITH (NOLOCK) ON E.Fin_Note = F.Fin_Note " & _
                        "             INNER JOIN M_Notes_Setup_Detail_Columns G WITH (NOLOCK) ON " & _
                        "             F.Fin_Note = G.Fin_Note AND D.Column_Code = G.Column_Code " & _
                        "             INNER JOIN M_Notes_Setup_Detail_Rows H WITH (NOLOCK) ON " & _
                        "             F.Fin_Note = H.Fin_Note AND G.Fin_Note = H.Fin_Note AND G.Fin_Note_Column = H.Fin_Note_Column AND " & _
                        "             D.Row_Code = H.Row_Code " & _
                        "        WHERE A.GroupCode = '" & GroupId & "' AND JournalType = 'J' AND " & strEntity & _
                        "               Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                        "              E.Fin_NTFS_M_JournalCode = '" & Replace(sFinNTFSMJournalCode, "'", "''") & "' AND D.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' " & _
                        "    ) SELECT * FROM tblTemp ORDER BY SUBSTRING(Fin_Code, 1, CHARINDEX('|', Fin_Code) - 1), " & _
                        "         CAST(SUBSTRING(Fin_Code, CHARINDEX('|', Fin_Code) + 1, LEN(Fin_Code)) AS NUMERIC(22,0))"

                    strWhereClause = ""
                    ' As with accounts, the two cell columns share one query and differ only in
                    ' the displayed field.
                    If iClickColumn = 6 Then
                        strFieldDisplay = "Cell"
                    Else
                        strFieldDisplay = "CellDescription"
                    End If

                    dgvDetails.AddLookupData(CType(dgvDetails.Columns(iClickColumn).Tag, String), _
                                             clsConnection.strConnection, strSQL, strWhereClause, strFieldDisplay, "", "TortaLio", "M_NTA_Journal", True)

                Case 8  'Total
                    ' The amount column takes a number box instead of a query lookup.
                    dgvDetails.AddNumberBox(True, 0, 0)

                Case 9     'Nature
                    ' Nature choices come from system parameters of type Report_Custom_Nature, and
                    ' their ParameterID becomes the cell's Tag.
                    strSQL = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                    strWhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                    strFieldDisplay = "Description"
                    dgvDetails.AddLookupData(CType(dgvDetails.Columns(iClickColumn).Tag, String), _
                                         clsConnection.strConnection, strSQL, strWhereClause, strFieldDisplay, "", "", "", True)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sums the Total column into txtTotal, using the text box as the running value. Only rows
    ''' whose column 0 shows text are counted, so an amount on a row without a rule is ignored. For
    ''' example, amounts 100 and -40 on rule rows leave 60 before the final formatting.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotal As DrateTix.FMerge_TextBox)
        Try
            Dim iLoop As Integer

            ' Starting from "0" lets the first CDbl parse succeed. Inside the loop the text is
            ' always a plain CStr of a Double, so it parses again on the next row.
            txtTotal.Text = CStr(0)

            With dgvDetails
                For iLoop = 0 To .Rows.Count - 1
                    ' CStr of Nothing is "", and any non-empty string compares greater than "", so
                    ' this test means only "column 0 shows something".
                    If CStr(.Rows(iLoop).Cells(0).Value) > "" Then
                        If Not (.Rows(iLoop).Cells("Total").Value Is Nothing) And Not (IsDBNull(.Rows(iLoop).Cells("Total").Value)) Then
                            txtTotal.Text = CStr(CDbl(txtTotal.Text) + IsDBNumberNull(.Rows(iLoop).Cells("Total").Value))
                        End If
                    End If
                Next
            End With

            txtTotal.Text = FormatNumber(txtTotal.Text, False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs after a cell in column iCol gets a value. It fills the paired column and clears every
    ''' column that depends on the choice, and each path ends by clearing Nature. SelectedCells(0)
    ''' is taken as the edited cell, so one cell of the edited row must be selected. A cell whose
    ''' Value is empty has its Tag cleared, and nothing else changes.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer)
        Try
            Dim iLoop As Integer
            Dim strSQL As String
            Dim oDS As New DataSet

            With dgvDetails
                If IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' Work is done only when the cell's Tag holds a key, which is how a lookup choice
                ' differs from typed text.
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    Select Case iCol
                        Case 0  'NTFS Journal Rule
                            ' Changing the rule makes the journal number, the account, the hidden
                            ' codes and the cell in columns 1 to 7 of that row stale, so they are
                            ' emptied.
                            For iLoop = 1 To 7
                                .Item(iLoop, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(iLoop, .SelectedCells(0).RowIndex).Value = ""
                            Next
                            Call gf_GetChartOfAccDescDetails(dgvDetails)

                        Case 1  'Journal No
                            ' Changing the journal number keeps the rule and empties columns 2 to
                            ' 7, which depend on the journal.
                            For iLoop = 2 To 7
                                .Item(iLoop, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(iLoop, .SelectedCells(0).RowIndex).Value = ""
                            Next
                            Call gf_GetChartOfAccDescDetails(dgvDetails)

                        Case 2, 3   'Account Code/Description
                            ' The chosen account key comes from the edited cell's Tag, and Rows(0)
                            ' of the result is used directly.
                            oDS = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")

                            ' Picking the code in column 2 fills the description in column 3, and
                            ' picking the description fills the code. Both Tags end up holding
                            ' Fin_COA_Code.
                            If iCol = 2 Then
                                .Item(3, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(3, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("Description").ToString
                            Else
                                .Item(2, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(2, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("COA_Code").ToString
                            End If

                            ' The cells depend on the account, so the hidden codes and both cell
                            ' columns in 4 to 7 are emptied.
                            For iLoop = 4 To 7
                                .Item(iLoop, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(iLoop, .SelectedCells(0).RowIndex).Value = ""
                            Next
                            Call gf_GetChartOfAccDescDetails(dgvDetails)

                        Case 6, 7    'Cell/Cell Desc
                            ' Turns the chosen 'Column|Row' key back into separate codes for the
                            ' row's rule, taken from column 0's Tag. Only cells whose row code is
                            ' numerically above 6 and whose lower-cased column code sorts after
                            ' 'a' are matched. For example, 'A|7' is excluded because 'a' is not
                            ' greater than 'a', while 'B|7' is matched.
                            strSQL = "SELECT DISTINCT B.Column_Code, B.Row_Code, " & _
                                "                CAST(D.Column_Code AS NVARCHAR(20)) + '|' + CAST(E.Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                "                D.Column_Code + E.Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription" & _
                                " FROM M_Notes_Journal_Setup_Main A WITH (NOLOCK) INNER JOIN M_Notes_Journal_Setup_Detail B ON " & _
                                "     A.Fin_NTFS_M_JournalCode = B.Fin_NTFS_M_JournalCode " & _
                                "     INNER JOIN M_Notes_Setup_Main C WITH (NOLOCK) ON A.Fin_Note = C.Fin_Note " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Columns D ON " & _
                                "     A.Fin_Note = D.Fin_Note AND C.Fin_Note = D.Fin_Note AND B.Column_Code = D.Column_Code " & _
                                "     INNER JOIN M_Notes_Setup_Detail_Rows E WITH (NOLOCK) ON " & _
                                "     A.Fin_Note = E.Fin_Note AND C.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND " & _
                                "     D.Fin_Note_Column = E.Fin_Note_Column AND B.Row_Code = E.Row_Code " & _
                                "WHERE CAST(E.Row_Code AS NUMERIC(22,0)) > '6' AND LOWER(D.Column_Code) > 'a' AND " & _
                                "      A.Fin_NTFS_M_JournalCode = '" & Replace(IsDBStrNull(.Item(0, .SelectedCells(0).RowIndex).Tag), "'", "''") & "' AND " & _
                                "      CAST(D.Column_Code AS NVARCHAR(20)) + '|' + " & _
                                "      CAST(E.Row_Code AS NVARCHAR(20)) = '" & Replace(IsDBStrNull(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag), "'", "''") & "'"
                            ' Rows(0) is read without a count check. Any error here, including an
                            ' empty result, falls into the Catch below, which reports it through
                            ' gclsError.
                            oDS = clsConnection.gf_ExecuteDataset(strSQL)

                            ' The hidden columns get the same text in Tag and Value. pf_SaveDetail
                            ' reads the Tag.
                            .Item(4, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Column_Code").ToString
                            .Item(4, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("Column_Code").ToString
                            .Item(5, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Row_Code").ToString
                            .Item(5, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("Row_Code").ToString

                            ' The pair is completed with the same Fin_Code Tag on both columns.
                            ' Column 6 shows 'B12' and column 7 shows the description.
                            Select Case iCol
                                Case 6
                                    .Item(7, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Fin_Code").ToString
                                    .Item(7, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("CellDescription").ToString

                                Case 7
                                    .Item(6, .SelectedCells(0).RowIndex).Tag = oDS.Tables(0).Rows(0).Item("Fin_Code").ToString
                                    .Item(6, .SelectedCells(0).RowIndex).Value = oDS.Tables(0).Rows(0).Item("Cell").ToString
                            End Select

                            Call gf_GetChartOfAccDescDetails(dgvDetails)
                    End Select
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Empties column 9 (Nature) of the current row after any upstream choice, so a nature must be
    ''' picked again. Errors here are dropped without being reported.
    ''' </summary>
    Private Sub gf_GetChartOfAccDescDetails(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry)
        Try
            With dgvDetails
                .Item(9, .SelectedCells(0).RowIndex).Tag = ""
                .Item(9, .SelectedCells(0).RowIndex).Value = ""

            End With
        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns the forex debit minus credit of type 'J' journal lines in the group with the given
    ''' journal number and account, for the selected subgroup or entity. For example, debits 500 and
    ''' credits 200 give 300. It returns 0 when nothing matches or when any error occurs.
    ''' </summary>
    Public Function gf_RetrieveTransAmt _
                                        (ByRef cboGroup As DrateTix.FMerge_LookUp _
                                         , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                         , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                         , ByRef sJournalNo As String _
                                         , ByRef sFinCOACode As String _
                                         ) As Double
        Try
            Dim dblBalance As Double = 0
            Dim strWhere, strSQL As String
            Dim oDS As New DataSet

            strWhere = ""

            ' The same group-over-entity rule as the lookups applies, but with no trailing AND,
            ' because this condition ends the WHERE.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                'by Entity
                strWhere = "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            Else
                'By Subgroup
                strWhere = "SubGroupCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
            End If

            ' The inner ISNULL turns NULL amounts into 0 inside each SUM. The outer ISNULL turns
            ' the NULL that SUM gives when no rows match into 0, so the query always yields one
            ' number.
            strSQL = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0)),0) - ISNULL(SUM(ISNULL(Forex_Credit,0)),0) " & _
                    "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " & _
                    "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                    "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                    "     C.GroupCode = A.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & _
                    "' AND JournalType = 'J' AND JournalNo = '" & Replace(sJournalNo, "'", "''") & "' AND " & _
                    "      Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND " & _
                    strWhere

            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblBalance = IsDBNumberNull(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With

            Return dblBalance

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Checks the header first and returns at the first failure, with the error set on that
    ''' control: journal number present, number unique in the group, group or entity chosen, period
    ''' chosen, total not zero. Row checks then mark every failing cell before returning. Year-lock
    ''' and record-lock checks run only when every row passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtTotal As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strSQL As String
            Dim oDS As New DataSet
            Dim iLoop, iRowCount As Integer

            ErrorProvider.Clear()

            If txtJournalNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtJournalNo, clsError.resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            ' The duplicate check matches the trimmed, apostrophe-escaped journal number against
            ' the group's saved headers.
            strSQL = "SELECT JournalNo FROM Trx_Notes_JournalMain WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & _
                "' AND JournalNo = '" & Trim(txtJournalNo.Text).Replace("'", "''") & "' "

            ' When editing, the record's own key is excluded, so saving an unchanged number does
            ' not report a duplicate.
            If sFinCode <> "" Then
                strSQL = strSQL & "AND Fin_Notes_JournalCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtJournalNo, clsError.resourcesError.GetString("TrxJournalNoExist"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' Either lookup is enough. Both get the error when both are empty.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Reads the text box, not the grid, so it sees whatever gf_TotalDebitCredit last wrote
            ' or the user typed. Amounts 100 and -100 sum to 0 and are rejected.
            If IsDBNumberNull(txtTotal.Text) = 0 Then
                ErrorProvider.SetError(txtTotal, clsError.resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            ' Counts failed cell checks, not rows. One cell can be counted several times. For
            ' example, a row with an amount, a rule, a journal number and an account but no cell
            ' adds 4.
            iRowCount = 0

            With dgvDetails
                For iLoop = 0 To .Rows.Count - 1
                    With .Rows(iLoop)
                        ' A row with a non-zero amount needs all four keys: rule, journal number,
                        ' account and cell.
                        If IsDBNumberNull(.Cells("Total").Value) <> 0 Then

                            If IsDBStrNull(.Cells("JournalRule").Tag) = "" Then
                                .Cells("JournalRule").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalJournalRule")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("JournalNo").Tag) = "" Then
                                .Cells("JournalNo").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalJournalNo")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("Cell").Tag) = "" Then
                                .Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalCell")
                                iRowCount = iRowCount + 1
                            End If

                        End If

                        ' A chosen rule also requires the other three keys, even when the amount
                        ' is zero.
                        If IsDBStrNull(.Cells("JournalRule").Tag) <> "" Then
                            If IsDBStrNull(.Cells("JournalNo").Tag) = "" Then
                                .Cells("JournalNo").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalJournalNo")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("Cell").Tag) = "" Then
                                .Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalCell")
                                iRowCount = iRowCount + 1
                            End If
                        End If

                        'Dont allow save if one column is keyed but not the other one
                        If IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                            ' With a journal number chosen, the account and cell are both
                            ' required.
                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                iRowCount = iRowCount + 1
                            End If

                            If IsDBStrNull(.Cells("Cell").Tag) = "" Then
                                .Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalCell")
                                iRowCount = iRowCount + 1
                            End If
                        End If

                        'Dont allow save if one column is keyed but not the other one
                        If IsDBStrNull(.Cells("COA_Code").Tag) <> "" Then
                            ' With an account chosen, the cell is required.
                            If IsDBStrNull(.Cells("Cell").Tag) = "" Then
                                .Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalCell")
                                iRowCount = iRowCount + 1
                            End If
                        End If

                    End With
                Next
            End With

            ' The marked cells keep their ErrorText so the user can see which rows failed.
            If iRowCount > 0 Then
                Return False
            End If

            Dim blnValid As Boolean
            ' gf_ValidateYearLock checks the period now selected, and then gf_ValidateRecord
            ' checks the period stored for an existing record.
            blnValid = gf_ValidateYearLock(ErrorProvider, cboPeriod)

            If blnValid = False Then
                Return False
            End If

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
    ''' For an existing record, reads its stored period and asks gf_ValidateYearLockRecord whether
    ''' that period allows the change (bIsDelete tells it whether this is a delete). A new record,
    ''' with an empty key, returns True without any query.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider _
                                      , ByRef sFinCode As String _
                                      , ByRef bIsDelete As Boolean _
                                      , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                      ) As Boolean
        Try
            Dim strSQL, sPeriodCode, sMsg As String
            Dim oDS As New DataSet

            ' The result is preset through the function name, so the early exit for a new record
            ' returns True.
            gf_ValidateRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            ' "0" is the period passed on when no stored header matches the key.
            sPeriodCode = "0"
            oDS = New DataSet
            strSQL = "SELECT Fin_Period_Code FROM Trx_Notes_JournalMain WITH (NOLOCK) WHERE GroupCode = '" & _
                    clsData.GroupId & "' AND Fin_Notes_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            oDS = clsConnection.gf_ExecuteDataset(strSQL)
            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then sPeriodCode = CStr(.Rows(0).Item("Fin_Period_Code"))
                    End With
                End If
            End With

            sMsg = ""
            ' sMsg starts empty, and whatever it holds after the call becomes the error shown on
            ' cboPeriod.
            If Not gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sMsg) Then
                ErrorProvider.SetError(cboPeriod, sMsg)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves inside one transaction. A new record calls the insert procedure, whose output
    ''' parameter returns the new key. An existing record first has its details deleted, then calls
    ''' the update procedure with its key. Details are then inserted row by row, and a new record
    ''' also commits its auto number. Any failure rolls everything back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String _
                                 , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                 , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                 , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                 , ByRef txtRemarks As DrateTix.FMerge_TextBox _
                                 , ByRef txtJournalNo As DrateTix.FMerge_TextBox _
                                 , ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                 ) As Boolean
        Try
            Dim sCommand As String
            Dim ParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamSubGroupID As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim ParamEntityID As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim ParamJournalType As New SqlParameter("@JournalType", SqlDbType.NVarChar)
            Dim ParamJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            Dim ParamRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)
            Dim ParamPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim ParamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            ' For an insert this stays the output parameter. For an update it is replaced below by
            ' an input parameter holding the existing key. Either way its Value is the header key
            ' handed to pf_SaveDetail.
            Dim ParamFin_NotesJournalCodeReturn As New SqlParameter("@Fin_NotesJournalCodeReturn", SqlDbType.Int)

            gf_BeginTrans()

            'Delete existing record before insert
            If sFinCode = "" Then
                ' The output parameter's Value is set to "" and then to 0, so 0 is what is sent
                ' in.
                sCommand = "Finproc_Trx_Notes_JournalMainInsert"
                ParamFin_NotesJournalCodeReturn.Direction = ParameterDirection.Output
                ParamFin_NotesJournalCodeReturn.Value = ""
                ParamFin_NotesJournalCodeReturn.Value = 0
            Else
                sCommand = "Finproc_Trx_Notes_JournalMainUpdate"

                ParamFin_NotesJournalCodeReturn = New SqlParameter("@Fin_NotesJournalCode", SqlDbType.Int)
                ParamFin_NotesJournalCodeReturn.Value = sFinCode

                ' bAll False deletes only the detail rows and keeps the header for the update.
                ' bDelete False makes gf_DeleteRecord join this transaction instead of opening its
                ' own. Exit Function here returns False.
                If Not (gf_DeleteRecord(sFinCode, CStr(0), False, False, False)) Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ParamGroupCode.Value = clsData.GroupId
            ' The group and entity keys come from the lookups' Fin_Entity_Main_Code column, and
            ' the period from Fin_Period_Code.
            ParamSubGroupID.Value = cboGroup.Text("Fin_Entity_Main_Code")
            ParamEntityID.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ParamJournalType.Value = "J"
            ParamJournalNo.Value = Trim(txtJournalNo.Text)
            ParamRemarks.Value = Trim(txtRemarks.Text)
            ParamPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ParamLoginId.Value = clsData.LoginId

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand _
                                   , ParamGroupCode, ParamSubGroupID, ParamEntityID, ParamJournalType, ParamJournalNo _
                                   , ParamRemarks, ParamPeriodCode, ParamLoginId, ParamFin_NotesJournalCodeReturn _
                                   )

            ' After the procedure call, the parameter's Value holds the new or existing header
            ' key, and it is passed as the detail rows' parent key.
            If Not pf_SaveDetail(ParamFin_NotesJournalCodeReturn.Value, dgvDetails) Then
                gf_RollbackTrans()
                Return False
            End If

            ' The number is committed with True only for new records, after the header and details
            ' are written and still inside the transaction. A failure here undoes the whole save.
            If sFinCode = "" Then
                If Not gf_AutoNumber("JounalNTFS", txtJournalNo, "", "", True) Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Any exception rolls back the header, the deletion and the details together.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row through the procedure for each grid row whose rule Tag is set. Rows
    ''' without a rule are skipped even if they hold an amount. The same SqlParameter objects are
    ''' reused for every row, with each Value overwritten before each call. The result stays True
    ''' unless an exception occurs.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String _
                                     , ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                     ) As Boolean
        Try
            pf_SaveDetail = True

            Dim sCommand As String = "Finproc_Trx_Notes_JournalDetailInsert"
            Dim ParamFin_NotesJournalCode As New SqlParameter("@Fin_NotesJournalCode", SqlDbType.Int)
            Dim ParamFin_NTFSMJournalCode As New SqlParameter("@Fin_NTFSMJournalCode", SqlDbType.Int)
            ' The text parameters are sized 20 characters, so longer journal numbers, codes or
            ' natures reach the procedure as 20-character values.
            Dim ParamJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            Dim ParamFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim ParamDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim ParamCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim ParamForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim ParamForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim ParamForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim ParamColumn_Code As New SqlParameter("@Column_Code", SqlDbType.NVarChar, 20)
            Dim ParamRow_Code As New SqlParameter("@Row_Code", SqlDbType.NVarChar, 20)
            Dim ParamNature As New SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            'Insert into Trx_Notes_JournalDetail
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim iLoop As Integer
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If IsDBStrNull(.Cells("JournalRule").Tag) <> "" Then
                                ParamFin_NotesJournalCode.Value = sFinCode
                                ParamFin_NTFSMJournalCode.Value = IsDBNumberNothing(.Cells("JournalRule").Tag)
                                ParamJournalNo.Value = IsDBStrNull(.Cells("JournalNo").Tag)
                                ParamFin_COA_Code.Value = IsDBNumberNothing(.Cells("COA_Code").Tag)

                                ' The signed amount is split into debit and credit. For example,
                                ' 250 gives debit 250 and credit 0, -250 gives debit 0 and credit
                                ' 250, and 0 gives both 0.
                                If IsDBNumberNull(.Cells("Total").Value) > 0 Then
                                    ParamDebit.Value = IsDBNumberNull(.Cells("Total").Value)
                                    ParamCredit.Value = 0
                                Else
                                    ParamDebit.Value = 0
                                    ParamCredit.Value = IsDBNumberNull(.Cells("Total").Value) * (-1)
                                End If

                                ' The rate is fixed at 1, so the forex debit and credit equal the
                                ' base amounts. gf_RetrieveRecord rebuilds the signed amount from
                                ' these forex columns.
                                ParamForex_Rate.Value = 1
                                ParamForex_Debit.Value = ParamDebit.Value * ParamForex_Rate.Value
                                ParamForex_Credit.Value = ParamCredit.Value * ParamForex_Rate.Value
                                ParamColumn_Code.Value = IsDBStrNull(.Cells("Column_Code").Tag)
                                ParamRow_Code.Value = IsDBStrNull(.Cells("Row_Code").Tag)

                                If IsDBStrNull(.Cells("Nature").Tag) = "" Then
                                    'Default Nature to + when the nature is empty
                                    ParamNature.Value = "+"
                                ' Only an exact "-" is kept. Any other value, such as "D" or " -",
                                ' is saved as "+", as is an empty one.
                                ElseIf .Cells("Nature").Tag = "-" Then
                                    ParamNature.Value = .Cells("Nature").Tag
                                Else
                                    'Default Nature to + when it is other characters
                                    ParamNature.Value = "+"
                                End If

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand _
                                           , ParamFin_NotesJournalCode, ParamFin_NTFSMJournalCode, ParamJournalNo, ParamFin_COA_Code _
                                           , ParamDebit, ParamCredit, ParamForex_Rate, ParamForex_Debit, ParamForex_Credit _
                                           , ParamColumn_Code, ParamRow_Code, ParamNature)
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
    ''' Deletes a notes journal. blnDeleteFromTemplateSetup True deletes only the main record,
    ''' together with the note parameter. Otherwise the details are deleted, and the main record too
    ''' when bAll is True. bDelete True wraps the work in its own transaction, while gf_SaveRecord
    ''' passes False to run it inside its own. An empty key returns False without touching the
    ''' database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef blnDeleteFromTemplateSetup As Boolean) As Boolean
        Try
            Dim sCommand As String
            Dim ParamFin_NotesJournalCode As New SqlParameter("@Fin_NotesJournalCode", SqlDbType.Int)    'sNotesJournalCode
            Dim ParamFin_Note As New SqlParameter("@Fin_Note", SqlDbType.Int)

            If sFinCode = "" Then Exit Function

            If bDelete Then
                gf_BeginTrans()
            End If

            ParamFin_NotesJournalCode.Value = sFinCode
            ' The note is sent as an Int parameter. gf_SaveRecord passes "0" here.
            ParamFin_Note.Value = sFinNote

            If blnDeleteFromTemplateSetup = False Then
                sCommand = "Finproc_Trx_Notes_JournalDetailDelete"
                '2.1 Delete Trx_Notes_JournalDetail
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand, ParamFin_NotesJournalCode)

                ' The details are deleted before the header, so bAll only adds the header delete
                ' after them.
                If bAll Then
                    sCommand = "Finproc_Trx_Notes_JournalMainDelete"
                    '2.3.1 Delete Trx_Notes_JournalMain
                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand, ParamFin_NotesJournalCode, ParamFin_Note)
                End If
            Else
                sCommand = "Finproc_Trx_Notes_JournalMainDelete"
                '2.3.1 Delete Trx_Notes_JournalMain
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommand, ParamFin_NotesJournalCode, ParamFin_Note)

            End If

            If bDelete Then
                gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            ' The rollback happens here only if this call began the transaction. Otherwise the
            ' caller receives False, and gf_SaveRecord then rolls back.
            If bDelete Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads one saved journal into the form. It reads the header, resets the lookups and selects
    ''' the saved group, entity and period. It then rebuilds the detail grid and fills one row per
    ''' saved detail, with the same Value and Tag pairs the lookups produce, so validation and
    ''' saving treat loaded rows like entered ones.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord _
                                        (ByRef sFinCode As String _
                                         , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                         , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                         , ByRef lblPeriod As Label _
                                         , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                         , ByRef txtRemarks As DrateTix.FMerge_TextBox _
                                         , ByRef txtJournalNo As DrateTix.FMerge_TextBox _
                                         , ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                         ) As Boolean
        Try
            Dim strSQL As String
            Dim oDS As New DataSet
            Dim rowDetail As DataGridViewRow
            Dim iLoop As Integer

            ' The header is found by its key alone, with no group condition.
            strSQL = "SELECT * FROM Trx_Notes_JournalMain WITH (NOLOCK) WHERE Fin_Notes_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            oDS = clsConnection.gf_ExecuteDataset(strSQL)

            With oDS
                If .Tables.Count > 0 Then
                    'Retrieve Header
                    Call gf_IntializeForm(cboEntity, cboGroup, lblPeriod, cboPeriod)

                    ' The lookups are reset only when a table came back, and the saved values are
                    ' selected only when it has a row.
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' The group must be selected before gf_FilterEntity, and the
                                ' entity only after it, so the entity lookup is already limited to
                                ' that group when its saved key is selected.
                                cboGroup.ReturnID(Trim(IsDBStrNull(.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                                pclsJournalEntry.gf_FilterEntity(cboEntity, cboGroup)
                                cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")
                                cboPeriod.ReturnID(Trim(IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")
                                txtJournalNo.Text = Trim(IsDBStrNull(.Item("JournalNo")))
                                txtRemarks.Text = Trim(IsDBStrNull(.Item("Remarks")))
                            End With
                        End If
                    End With
                End If
            End With

            ' Rebuilding the grid discards the rows of any journal shown before.
            gf_Initializeform(dgvDetails)

            'Retrieve detail
            strSQL = "SELECT B.Fin_NTFS_M_JournalCode, NTFS_M_JournalCode, NTFS_M_JournalDescription, JournalNo, C.Fin_COA_Code, " & _
                                    "COA_Code, Level4, " & _
                                    "       E.Column_Code, F.Row_Code, CAST(E.Column_Code AS NVARCHAR(20)) + '|' + CAST(F.Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                    "       E.Column_Code + F.Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription, " & _
                                    "       Forex_Debit - Forex_Credit AS TransAmt, Nature" & _
                                    " FROM Trx_Notes_JournalDetail A WITH (NOLOCK) INNER JOIN M_Notes_Journal_Setup_Main B WITH (NOLOCK) ON " & _
                                    "     A.Fin_NTFS_M_JournalCode = B.Fin_NTFS_M_JournalCode " & _
                                    "     INNER JOIN ListCOA C WITH (NOLOCK) ON A.Fin_COA_Code = C.Fin_COA_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Main D WITH (NOLOCK) ON B.Fin_Note = D.Fin_Note " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Columns E WITH (NOLOCK) ON " & _
                                    "     B.Fin_Note = E.Fin_Note AND D.Fin_Note = E.Fin_Note AND A.Column_Code = E.Column_Code " & _
                                    "     INNER JOIN M_Notes_Setup_Detail_Rows F WITH (NOLOCK) ON " & _
                                    "     B.Fin_Note = F.Fin_Note AND D.Fin_Note = F.Fin_Note AND E.Fin_Note = F.Fin_Note AND E.Fin_Note_Column = F.Fin_Note_Column AND " & _
                                    "     A.Row_Code = F.Row_Code " & _
                                    "WHERE Fin_Notes_JournalCode = '" & Replace(sFinCode, "'", "''") & "' ORDER BY NTFS_M_JournalCode, JournalNo, E.Column_Code, F.Row_Code"

            oDS.Dispose()
            ' Inner joins drop any saved detail whose rule, account in ListCOA, note column or
            ' note row no longer matches. TransAmt rebuilds the signed amount from the debit and
            ' credit split done in pf_SaveDetail. For example, debit 0 and credit 250 come back as
            ' -250.
            oDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one blank row per detail row in a single call. The loop then
                            ' fills them by index, which assumes the rebuilt grid held no other
                            ' rows.
                            dgvDetails.Rows.Add(.Rows.Count)

                            For iLoop = 0 To .Rows.Count - 1
                                rowDetail = dgvDetails.Rows(iLoop)

                                With .Rows(iLoop)
                                    rowDetail.Cells("JournalRule").Value = .Item("NTFS_M_JournalDescription")
                                    rowDetail.Cells("JournalRule").Tag = .Item("Fin_NTFS_M_JournalCode")

                                    rowDetail.Cells("JournalNo").Value = .Item("JournalNo")
                                    ' The journal number is both the Value and the Tag, matching
                                    ' the lookup that keys journal numbers by JournalNo itself.
                                    rowDetail.Cells("JournalNo").Tag = .Item("JournalNo")

                                    rowDetail.Cells("COA_Code").Value = .Item("COA_Code")
                                    rowDetail.Cells("COA_Code").Tag = .Item("Fin_COA_Code")

                                    rowDetail.Cells("Description").Value = .Item("Level4")
                                    rowDetail.Cells("Description").Tag = .Item("Fin_COA_Code")

                                    rowDetail.Cells("Column_Code").Value = .Item("Column_Code")
                                    rowDetail.Cells("Column_Code").Tag = .Item("Column_Code")

                                    rowDetail.Cells("Row_Code").Value = .Item("Row_Code")
                                    rowDetail.Cells("Row_Code").Tag = .Item("Row_Code")

                                    rowDetail.Cells("Cell").Value = .Item("Cell")
                                    ' Both cell columns carry the 'Column|Row' Fin_Code in their
                                    ' Tags, as gf_GetChartOfAccDesc leaves them.
                                    rowDetail.Cells("Cell").Tag = .Item("Fin_Code")

                                    rowDetail.Cells("CellDescription").Value = .Item("CellDescription")
                                    rowDetail.Cells("CellDescription").Tag = .Item("Fin_Code")

                                    ' The amount is formatted with the same FormatNumber call that
                                    ' gf_TotalDebitCredit uses for the total.
                                    rowDetail.Cells("Total").Value = FormatNumber(.Item("TransAmt"), False)

                                    rowDetail.Cells("Nature").Value = .Item("Nature")
                                    rowDetail.Cells("Nature").Tag = .Item("Nature")
                                End With
                            Next

                            ' Clearing the selection leaves no cell selected after loading, so
                            ' nothing counts as the edited cell until the user picks one.
                            dgvDetails.ClearSelection()

                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
