' Maintains, for each financial period, a list of reporting-group and journal pairs stored in
' Trx_KeyFinancial_GrpETRpt_Exclude, and drives the form controls that edit that list. The
' initialise methods fill grids and lookup controls from SQL built with the current GroupId. A
' shared range helper turns the chosen period and pgTransactionYearType into a from/to period code
' pair, and that pair limits which journals are offered. The validation overloads check the grids,
' the period and the year locks before gf_SaveRecord runs. gf_SaveRecord works inside one
' transaction: it deletes the period's existing pairs, writes an audit entry and inserts each
' complete listing row through a stored procedure. The selection-sync and filter methods tick,
' hide and show grid rows from the listing grid, and the security checks gate save, delete and
' batch process.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' Inherits clsData, which supplies GroupId, CurrentYear, TransactionYearType, LoginId, UserGroupId
''' and the year-lock and form-permission helpers used below without being declared here.
''' </summary>
Public Class clsTrxKeyFinancial_JEGroupRpt_Exclude : Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Year-type text copied from TransactionYearType by the summary overload of gf_IntializeForm.
    ''' gf_IntializeJournalControlDetail compares it with "Period", "Year" and "Quarter" to widen
    ''' the journal range, so that overload must run before any method that builds a journal range.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return the default value (False or
    ''' Nothing). All real work is done by the overloads that take the form's controls.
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
    ''' Summary overload: fills the summary grid with every fiscal period of the current year that
    ''' already has excluded journals, loads the period lookup, and records the year type that the
    ''' range helper later depends on.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Const strProcedureName As String = "gf_IntializeForm"
        Dim sQuerry As String
        Dim dsSummary As DataSet
        Try
            ' Must come first in this method, because the journal grid, journal lookups and lookup
            ' columns all read pgTransactionYearType through gf_IntializeJournalControlDetail.
            pgTransactionYearType = TransactionYearType
            dsSummary = New DataSet

            ' A period qualifies when at least one excluded journal of this group has a
            ' JournalDate between the period's StartDate and EndDate. DISTINCT collapses the many
            ' journals of one period into a single summary row. Rows are limited to CurrentYear
            ' and sorted by period start.
            sQuerry = "SELECT DISTINCT Fin_Period_Code, FiscalYear, " & _
                                "FiscalPeriod, C.StartDate " & _
                                "FROM Trx_KeyFinancial_GrpETRpt_Exclude A WITH (NOLOCK) " & _
                                "INNER JOIN Trx_Journal_Main B WITH (NOLOCK) ON " & _
                                "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                                "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                                "     C.GroupCode = B.GroupCode And " & _
                                "JournalDate >= C.StartDate And " & _
                                "JournalDate <= C.EndDate " & _
                                "     INNER JOIN M_Year D WITH (NOLOCK) ON " & _
                                "C.Fin_Year_Code = D.Fin_Year_Code " & _
                                "WHERE B.GroupCode = '" & GroupId & "' AND " & _
                                    "FiscalYear = '" & CurrentYear & "' ORDER BY C.StartDate"

            ' The grid binds to Tables(0) directly, and the column names used just below must
            ' match the query's select list exactly, or the indexer lookups will throw.
            dsSummary = clsConnection.gf_ExecuteDataset(sQuerry)
            With dgvSummary.dgvData
                .DataSource = dsSummary.Tables(0)
                .Refresh()
                ' StartDate has to be in the select list because SQL Server requires ORDER BY
                ' items to appear in a SELECT DISTINCT list. It and Fin_Period_Code stay in the
                ' bound table only as hidden data.
                .Columns("StartDate").Visible = False
                .Columns("Fin_Period_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
            End With

            ' Fills the period lookup that every range, retrieve, validate and save method reads
            ' with cboPeriod.Text("Fin_Period_Code").
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            ' Shows the raw year-type text, such as Period, Year or Quarter, beside the period
            ' lookup.
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Tab overload: builds both selection tabs and the editable listing grid. Grids and lookups
    ''' that list journals are limited to the period range derived from cboPeriod, so a period
    ''' should be chosen before this runs. Otherwise the range falls back to the "0" defaults.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
              ByRef dgReportingGrp As DrateTix.FMerge_DataGridViewEntry, _
              ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, _
              ByRef cboJournalEntry As DrateTix.FMerge_LookUp, _
              ByRef dgJrListing As DrateTix.FMerge_DataGridViewEntry, _
              ByRef cboGroup As DrateTix.FMerge_LookUp, _
              ByRef dgGrpListing As DrateTix.FMerge_DataGridViewEntry, _
              ByRef cboListingGrp As DrateTix.FMerge_LookUp, _
              ByRef cboListingJr As DrateTix.FMerge_LookUp, _
              ByRef dgListing As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Const strProcedureName As String = "gf_IntializeForm"
        Try

            '--------------------------------------------------
            'Tab 1
            'Load Reporting Group Details
            'Load Journal Control
            '--------------------------------------------------
            gf_IntializeDGRptGrp(dgReportingGrp)
            ' The journal grid and journal lookup each call the range helper separately, so both
            ' end up with the same from/to codes only because they read the same cboPeriod and
            ' pgTransactionYearType.
            Call gf_IntializeDGJournal(cboPeriod, dgJournal)
            Call gf_IntializecboJournal(cboPeriod, cboJournalEntry)

            '--------------------------------------------------
            'Tab 2
            'Load Reporting Group Details
            'Load Journal Control
            '--------------------------------------------------
            gf_IntializeDGRptGrp(dgJrListing)
            ' On this tab, dgJrListing holds reporting groups, which gs_cboJournalTextChanged
            ' ticks for a chosen journal. dgGrpListing holds journals, which
            ' gs_cboGroupTextChanged ticks for a chosen group.
            Call gf_IntializecboGrp(cboGroup)
            Call gf_IntializeDGJournal(cboPeriod, dgGrpListing)
            ' cboListingGrp and cboListingJr act as filters that gf_CheckShowAll reads to show or
            ' hide listing rows.
            Call gf_IntializecboGrp(cboListingGrp)
            Call gf_IntializecboJournal(cboPeriod, cboListingJr)

            ' The listing grid is cleared of both rows and columns and rebuilt unbound, so any
            ' unsaved listing rows are lost on reinitialisation. gf_RetrieveRecord refills it
            ' afterwards.
            With dgListing
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Reporting Group"
                ' A column Tag holds the key column name that gf_DatagridLookupColumn passes to
                ' AddLookupData. Each cell Tag holds the selected key, and every validate, save
                ' and filter method reads that cell Tag rather than the cell Value.
                .Columns(0).Tag = "Fin_BI_ReportingCode"
                .Columns(0).Name = "Group"
                ' Width scales with header length. For example, "Reporting Group" has 15
                ' characters, so 15 × 20 = 300 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Journal No"
                .Columns(1).Tag = "Fin_JournalCode"
                .Columns(1).Name = "JournalNo"
                ' "Journal No" has 10 characters, so 10 × 20 = 200 pixels. Cells("JournalNo").Tag
                ' carries the Fin_JournalCode that is saved.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 20

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Journal Date"
                ' Journal Date shares the Fin_JournalCode tag. It is read-only because
                ' gf_GetChartOfAccDesc fills its value and tag once a journal number is chosen in
                ' column 1.
                .Columns(2).Tag = "Fin_JournalCode"
                .Columns(2).Name = "JournalDate"
                .Columns(2).ReadOnly = True
                ' Uses a factor of 21 instead of 20, so "Journal Date" with 12 characters gives
                ' 252 pixels.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 21

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Binds a grid to the current group's reporting groups and appends a tickable Select column.
    ''' Both tab grids of reporting groups are built by this method.
    ''' </summary>
    Private Function gf_IntializeDGRptGrp(ByRef dgReportingGrp As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Const strProcedureName As String = "gf_IntializeDGRptGrp"

        Dim dgCheckboxcolumn As DataGridViewCheckBoxColumn
        Dim dsRptGrp As DataSet
        Dim sQuerry As String
        Try
            ' Create check box column.
            dgCheckboxcolumn = New DataGridViewCheckBoxColumn
            ' The column name "Select" is the key that every validate and sync method reads
            ' through Cells("Select"), so renaming it breaks all of them.
            With dgCheckboxcolumn
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            ' Fin_BI_ReportingCode is the key that is saved, and Code and Description are display
            ' text. Ordering by Code keeps the rows stable between reloads.
            sQuerry = "SELECT Fin_BI_ReportingCode, Code, Description, Short_Description " & _
                        "FROM M_BI_ReportingGroup_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            dsRptGrp = clsConnection.gf_ExecuteDataset(sQuerry)

            With dgReportingGrp
                ' Clearing before rebinding also removes the previous Select column, so calling
                ' this method again rebuilds the bound columns instead of stacking another
                ' checkbox column.
                .Columns.Clear()
                .DataSource = dsRptGrp.Tables(0)
                .Refresh()

                ' Hidden but still addressable by name. gs_cboJournalTextChanged compares this
                ' cell with the listing pairs to decide which rows to tick.
                .Columns("Fin_BI_ReportingCode").Visible = False
                .Columns("Code").ReadOnly = True
                .Columns("Description").ReadOnly = True
                .Columns("Short_Description").HeaderText = "Short Description"
                .Columns("Short_Description").ReadOnly = True

                ' Added after binding, so the checkbox column sits after the generated data
                ' columns.
                .Columns.Add(dgCheckboxcolumn)
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Binds a grid to the group's 'J' type journals that have a sub group and whose dates fall
    ''' inside the from/to period range from the range helper, then appends the same Select column
    ''' used by the reporting-group grid.
    ''' </summary>
    Private Function gf_IntializeDGJournal(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Const strProcedureName As String = "gf_IntializeDGJournal"

        Dim dgCheckboxcolumn As DataGridViewCheckBoxColumn
        Dim dsJournal As DataSet
        Dim sQuerry As String
        Dim sFromPeriodCode, sToPeriodCode As String
        Try
            dsJournal = New DataSet
            ' Fallback codes that stay in force when the period lookup is empty and, for Year or
            ' Quarter, when the MIN query returns nothing.
            sFromPeriodCode = "0"
            sToPeriodCode = "0"
            sQuerry = ""

            ' Both codes are ByRef outputs. The helper sets sToPeriodCode from the lookup and
            ' sFromPeriodCode according to the year type.
            Call gf_IntializeJournalControlDetail(cboPeriod, sFromPeriodCode, sToPeriodCode)

            ' Create check box column.
            dgCheckboxcolumn = New DataGridViewCheckBoxColumn
            With dgCheckboxcolumn
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            ' The period join matches by date range, so Fin_Period_Code is the period that
            ' contains JournalDate. The entity join supplies Description, shown as the sub group
            ' name. ISNULL(SubGroupCode,0) <> 0 drops journals with a NULL or zero sub group.
            ' CONVERT style 106 renders the date as day, abbreviated month and four-digit year
            ' inside a CHAR(25).
            sQuerry = "SELECT Fin_JournalCode, A.SubGroupCode, Description, JournalNo, " & _
                       "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode " & _
                        "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.GroupCode = B.GroupCode And " & _
                        "JournalDate >= StartDate And " & _
                        "JournalDate <= EndDate " & _
                        "     INNER JOIN M_Entity_Details C WITH (NOLOCK) ON " & _
                        "A.SubGroupCode = C.Fin_Entity_Main_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                        "JournalType = 'J' AND " & _
                        "      Fin_Period_Code BETWEEN '" & sFromPeriodCode & "' AND '" & sToPeriodCode & "' AND " & _
                        "      ISNULL(SubGroupCode,0) <> 0 ORDER BY JournalNo"

            dsJournal = clsConnection.gf_ExecuteDataset(sQuerry)

            With dgJournal
                .Columns.Clear()
                .DataSource = dsJournal.Tables(0)
                .Refresh()

                ' Fin_JournalCode stays in the table after hiding because gs_cboGroupTextChanged
                ' matches it against the listing pairs.
                .Columns("Fin_JournalCode").Visible = False
                .Columns("SubGroupCode").Visible = False

                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Sub Group"
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalDate").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("AggregateCode").ReadOnly = True
                ' Only headers and read-only flags change here. The Select column added next is
                ' the only editable column.
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns.Add(dgCheckboxcolumn)
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Configures a journal lookup rather than querying directly: the select, where and order parts
    ''' are handed to the control, which runs them against the connection string given here.
    ''' </summary>
    Private Function gf_IntializecboJournal(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                            ByRef cboJournal As DrateTix.FMerge_LookUp) As Boolean

        Const strProcedureName As String = "gf_IntializecboJournal"

        Dim dsJournal As DataSet
        Dim sFromPeriodCode, sToPeriodCode As String
        Try
            dsJournal = New DataSet
            sFromPeriodCode = "0"
            sToPeriodCode = "0"

            '----------------------------------------
            'Retrieve the current year / period code
            '----------------------------------------
            Call gf_IntializeJournalControlDetail(cboPeriod, sFromPeriodCode, sToPeriodCode)

            With cboJournal
                ' The lookup gets its own connection string, so it queries independently of
                ' clsConnection's transaction methods.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_JournalCode, JournalNo, " & _
                             "CONVERT(CHAR(25), JournalDate, 106) AS JournalDate " & _
                             "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                             "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                             "     A.GroupCode = B.GroupCode And " & _
                             "JournalDate >= StartDate And " & _
                             "JournalDate <= EndDate "
                ' Repeats the journal grid's filter, so the lookup offers exactly the journals
                ' that the grid lists for the same period range.
                .WhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                    "JournalType = 'J' AND " & _
                    "      Fin_Period_Code BETWEEN '" & sFromPeriodCode & "' AND '" & sToPeriodCode & "' AND " & _
                    "      ISNULL(SubGroupCode,0) <> 0 "
                .OrderBy = "ORDER BY JournalNo"
                ' JournalNo is the value the lookup displays. Callers read other columns through
                ' Text("Fin_JournalCode").
                .ReturnValue = "JournalNo"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Shared range helper: sets sToPeriodCode to the selected period and sFromPeriodCode to the
    ''' first period of its year or quarter, or to the same period, depending on
    ''' pgTransactionYearType. Callers then use the pair in BETWEEN filters.
    ''' </summary>
    Private Sub gf_IntializeJournalControlDetail(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
            ByRef sFromPeriodCode As String, ByRef sToPeriodCode As String)

        Const strProcedureName As String = "gf_IntializeJournalControlDetail"

        Dim dsCurrentYearPeriod As DataSet
        Dim sQuerry As String
        Dim drCurrentYearPeriod As DataRow
        Try
            dsCurrentYearPeriod = New DataSet
            sQuerry = ""

            '----------------------------------------
            'Retrieve the current Year/ period code
            '----------------------------------------
            If cboPeriod.Text.Trim() <> "" Then
                ' With an empty lookup, sToPeriodCode keeps whatever the caller passed in. Every
                ' caller passes "0".
                sToPeriodCode = cboPeriod.Text("Fin_Period_Code")
            End If

            ' For "Period" the range is a single period, so both codes become the selected code.
            If pgTransactionYearType <> "Period" Then
                Select Case pgTransactionYearType
                    ' Year example: if the selected period code is 27 and the M_Period rows of its
                    ' Fin_Year_Code, for this group, carry codes 25 to 36, MIN gives 25 and the
                    ' range becomes 25 to 27.
                    Case "Year"
                        sQuerry = "SELECT MIN(Fin_Period_Code) AS Fin_Period_Code " & _
                        "FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & _
                        GroupId & "' AND " & _
                                  "      Fin_Year_Code IN " & _
                                  "(SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                  "                         WHERE Fin_Period_Code = '" & sToPeriodCode & "')"
                    ' Quarter example: the lowest period code that shares both the year and the
                    ' quarter of the selected period. If 27 sits in a quarter made of 25, 26 and
                    ' 27, the range is 25 to 27.
                    Case "Quarter"
                        sQuerry = "SELECT MIN(Fin_Period_Code) AS Fin_Period_Code " & _
                                  "FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & _
                        GroupId & "' AND " & _
                                  "      Fin_Year_Code IN " & _
                                  "(SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                                  "                         WHERE Fin_Period_Code = '" & sToPeriodCode & "') AND " & _
                                  "      Fin_Quater_Code IN " & _
                                  "(SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)" & _
                                  "                           WHERE Fin_Period_Code = '" & sToPeriodCode & "')"
                End Select

                ' Only a year type of Year or Quarter builds a query. Any other value leaves
                ' sQuerry as the empty string set at the start.
                dsCurrentYearPeriod = clsConnection.gf_ExecuteDataset(sQuerry)

                With dsCurrentYearPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' MIN over no matching rows still returns one row holding NULL, which
                            ' is why the DBNull test is needed before assigning. In that case
                            ' sFromPeriodCode keeps the caller's default.
                            If .Rows.Count > 0 AndAlso Not IsDBNull(.Rows(0).Item("Fin_Period_Code")) Then
                                sFromPeriodCode = .Rows(0).Item("Fin_Period_Code")

                            End If
                        End With
                    End If
                End With
            Else
                sFromPeriodCode = sToPeriodCode
            End If

            Exit Sub
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Configures the reporting-group lookup with the current group's groups, sorted by
    ''' description. It is used both as the tab-2 selector and as the listing filter.
    ''' </summary>
    Private Function gf_IntializecboGrp(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        Const strProcedureName As String = "gf_IntializecboGrp"

        Try
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description " & _
                             "FROM M_BI_ReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY Description"
                ' Description is the displayed value. Callers read the key with
                ' Text("Fin_BI_ReportingCode").
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Period check alone: returns False and flags cboPeriod when no period is chosen. The save
    ''' validation overload reuses it.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                         ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Const strProcedureName As String = "gf_Validate"

        Try
            ' Clearing first removes the marks left by any earlier validation on the same
            ' ErrorProvider.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboPeriod.Text.Trim() = "" Then
                ' Message text comes from the clsError resource set by key, so the wording lives
                ' outside this class.
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Tab-1 check: each of the two grids must have rows and at least one ticked Select cell.
    ''' Reporting groups are checked before journals, and the first failure stops the check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                         ByRef dgReportingGrp As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Const strProcedureName As String = "gf_Validate"
        Dim intCntRows As Integer
        Dim intTtlRows As Integer

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            '-------------------------------------
            'Validate Reporing Group Data grid
            '-------------------------------------
            With dgReportingGrp
                ' An empty grid is flagged on the grid through ErrorProvider, while a grid with no
                ' ticks is flagged on its first row's Select cell instead.
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(dgReportingGrp, clsError.resourcesError.GetString("NoReportGrp"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
            intCntRows = 0
            With dgReportingGrp
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row, so intCntRows ends as 0 or 1 and
                    ' serves only as a found flag.
                    For intTtlRows = 0 To .Rows.Count - 1
                        If .Rows(intTtlRows).Cells("Select").Value = True Then
                            intCntRows = intCntRows + 1
                            Exit For
                        End If
                    Next
                End If

                If intCntRows = 0 Then
                    ' Rows(0) is safe here because the empty-grid case already returned above.
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("SelectRptGrp")
                    gf_Validate = False
                    Exit Function
                End If
            End With

            '-------------------------------------
            'Validate Journal Data grid
            '-------------------------------------
            With dgJournal
                ' Same pattern as the reporting-group grid, using the journal message keys.
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(dgJournal, clsError.resourcesError.GetString("NoGroupConsoleJE"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
            intCntRows = 0
            With dgJournal
                If .Rows.Count > 0 Then
                    For intTtlRows = 0 To .Rows.Count - 1
                        If .Rows(intTtlRows).Cells("Select").Value = True Then
                            intCntRows = intCntRows + 1
                            Exit For
                        End If
                    Next
                End If

                If intCntRows = 0 Then
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("SelectSubGrpConsoleJE")
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Tab-2 check for a lookup plus its grid. With blnIsGrp True the message keys are
    ''' SelectConsoleJr, NoReportGrp and SelectRptGrp. With blnIsGrp False they are SelectReportGrp,
    ''' NoGroupConsoleJE and SelectSubGrpConsoleJE. The lookup is checked first, then rows, then at
    ''' least one tick.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                        ByRef cboObj As DrateTix.FMerge_LookUp, _
                        ByRef dgObj As DrateTix.FMerge_DataGridViewEntry, _
                        ByRef blnIsGrp As Boolean) As Boolean

        Const strProcedureName As String = "gf_Validate"
        Dim intCntRows As Integer
        Dim intTtlRows As Integer
        Dim sErrMsg As String = ""

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboObj.Text.Trim() = "" Then
                If blnIsGrp = True Then
                    sErrMsg = clsError.resourcesError.GetString("SelectConsoleJr")
                Else
                    sErrMsg = clsError.resourcesError.GetString("SelectReportGrp")
                End If

                ' Only the lookup is flagged, so the grid checks below never run while the lookup
                ' is blank.
                ErrorProvider.SetError(cboObj, sErrMsg)
                gf_Validate = False
                Exit Function
            End If

            '-------------------------------------
            'Validate Reporing Group Data grid
            '-------------------------------------
            With dgObj
                If .Rows.Count = 0 Then
                    If blnIsGrp = True Then
                        sErrMsg = clsError.resourcesError.GetString("NoReportGrp")
                    Else
                        sErrMsg = clsError.resourcesError.GetString("NoGroupConsoleJE")
                    End If
                    ErrorProvider.SetError(dgObj, sErrMsg)
                    gf_Validate = False
                    Exit Function
                End If
            End With
            intCntRows = 0
            With dgObj
                If .Rows.Count > 0 Then
                    For intTtlRows = 0 To .Rows.Count - 1
                        ' Like the other grid checks, the search stops at the first ticked row.
                        If .Rows(intTtlRows).Cells("Select").Value = True Then
                            intCntRows = intCntRows + 1
                            Exit For
                        End If
                    Next
                End If

                If intCntRows = 0 Then
                    If blnIsGrp = True Then
                        sErrMsg = clsError.resourcesError.GetString("SelectRptGrp")
                    Else
                        sErrMsg = clsError.resourcesError.GetString("SelectSubGrpConsoleJE")
                    End If
                    ' The no-selection error is shown on the first row's Select cell, the same
                    ' placement used by the tab-1 overload.
                    .Rows(0).Cells("Select").ErrorText = sErrMsg
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Full pre-save validation of the listing grid. It checks, in order: each row is complete or
    ''' empty, at least one complete pair exists, no pair repeats, a period is chosen, the year is
    ''' not locked, and existing exclusions for the period pass the year-lock record check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                  ByRef dgListing As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Const strProcedureName As String = "gf_Validate"
        Dim dtListing As DataTable
        Dim intCntRows As Integer
        Dim intTtlRows As Integer
        Dim intGridRow As Integer
        Dim drListing As DataRow
        Dim ldrListing() As DataRow

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            '----------------------------------------------------------
            'Validate if Listing data contain Empty field. 
            '----------------------------------------------------------
            dtListing = New DataTable
            ' dtListing collects only complete pairs. The duplicate check below runs against this
            ' table, not the grid.
            intCntRows = 0

            '--------------------
            'Add column name
            '--------------------
            With dtListing
                .Columns.Add("Fin_BI_ReportingCode", GetType(String))
                .Columns.Add("Fin_JournalCode", GetType(String))
            End With

            intCntRows = 0
            With dgListing
                If .Rows.Count > 0 Then
                    For intTtlRows = 0 To .Rows.Count - 1
                        With .Rows(intTtlRows)
                            ' Old error texts are cleared first, so rows corrected since the last
                            ' attempt lose their marks.
                            .Cells("Group").ErrorText = ""
                            .Cells("JournalNo").ErrorText = ""
                            ' Rows with both keys go into dtListing. A row with only one key gets
                            ' DefineData on the missing cell and is counted. A row with neither
                            ' key is ignored.
                            If clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                                drListing = dtListing.NewRow
                                drListing("Fin_BI_ReportingCode") = .Cells("Group").Tag
                                drListing("Fin_JournalCode") = .Cells("JournalNo").Tag
                                dtListing.Rows.Add(drListing)
                            ElseIf clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) = "" Then
                                .Cells("JournalNo").ErrorText = clsError.resourcesError.GetString("DefineData")
                                intCntRows = intCntRows + 1
                            ElseIf clsExtended.IsDBStrNull(.Cells("Group").Tag) = "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                                .Cells("Group").ErrorText = clsError.resourcesError.GetString("DefineData")
                                intCntRows = intCntRows + 1
                            End If
                        End With
                    Next
                End If
            End With

            ' Any half-filled row fails the whole validation before the duplicate check runs.
            If intCntRows > 0 Then
                ErrorProvider.SetError(dgListing, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            '------------------------------------------
            'Validate if Listing data duplicate item
            '------------------------------------------
            intCntRows = 0
            With dtListing
                '-----------------------------------------------------------
                'If Reporting Group Query does not contain any record then
                'error message
                '-----------------------------------------------------------
                If .Rows.Count = 0 Then
                    ' Reached when every row is empty. The message goes on the first grid row's
                    ' Group cell.
                    dgListing.Rows(0).Cells("Group").ErrorText = clsError.resourcesError.GetString("NoRptGrpExcludeList")
                    gf_Validate = False
                    Exit Function

                ElseIf .Rows.Count > 0 Then
                    For intTtlRows = 0 To .Rows.Count - 1
                        ' Select builds a filter from both keys of the current pair. For example,
                        ' if pair (5, 9) appears twice in dtListing, each occurrence returns 2
                        ' rows, so Length <> 1 marks it as a duplicate.
                        ldrListing = dtListing.Select("Fin_BI_ReportingCode = '" & dtListing.Rows(intTtlRows).Item("Fin_BI_ReportingCode") _
                        & "' AND " & "Fin_JournalCode = '" & dtListing.Rows(intTtlRows).Item("Fin_JournalCode") & "'")

                        ' For a duplicate, every grid row holding the same pair gets the error on
                        ' its Group cell. With two equal rows this runs once per occurrence, so
                        ' intCntRows reaches 4, but only whether it is above zero matters.
                        If ldrListing.Length <> 1 Then
                            If dgListing.Rows.Count > 0 Then
                                For intGridRow = 0 To dgListing.Rows.Count - 1
                                    If clsExtended.IsDBStrNull(dgListing.Rows(intGridRow).Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(dgListing.Rows(intGridRow).Cells("JournalNo").Tag) <> "" Then
                                        ' Compares the grid cell tags with the first matched
                                        ' DataRow. Option Strict Off lets the Object tag and the
                                        ' String field compare directly.
                                        If dgListing.Rows(intGridRow).Cells("Group").Tag = ldrListing(0)("Fin_BI_ReportingCode") And dgListing.Rows(intGridRow).Cells("JournalNo").Tag = ldrListing(0)("Fin_JournalCode") Then
                                            dgListing.Rows(intGridRow).Cells("Group").ErrorText = clsError.resourcesError.GetString("DuplicateRptGrpExcludeItem")
                                            intCntRows = intCntRows + 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

                If intCntRows > 0 Then
                    ErrorProvider.SetError(dgListing, clsError.resourcesError.GetString("DuplicateRptGrpExcludeItem"))
                    gf_Validate = False
                    Exit Function
                End If
            End With

            '------------------------------------------
            'Validate Year Lock
            '------------------------------------------
            If Not gf_Validate(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            ' The remaining checks run only after the grid passes. The period must be chosen
            ' before the year-lock check, and the existing-record check comes last because it
            ' reads the period code from cboPeriod.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            '------------------------------------------
            'Check Whether Key Financial had been run
            '------------------------------------------
            If Not gf_ValidateRecord(ErrorProvider, False, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the selected period already holds excluded 'J' journals with a sub group. If
    ''' it does, it passes that period code and bIsDelete to gf_ValidateYearLockRecord and shows its
    ''' message on cboPeriod. If the period holds none, it returns True without the lock check.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                        ByRef bIsDelete As Boolean, _
                        ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Const strProcedureName As String = "gf_ValidateRecord"
        Dim dsCheckRecord As DataSet
        Dim sPeriodCode As String
        Dim sQuerry As String
        Dim sErrMsg As String

        Try
            gf_ValidateRecord = True
            ' "0" is the no-record sentinel, tested below. Any period code read from the query
            ' replaces it.
            sPeriodCode = "0"
            dsCheckRecord = New DataSet

            ' The where clause fixes Fin_Period_Code to the selected period, so any returned row
            ' carries that same code. The query only needs to find one.
            sQuerry = "SELECT Fin_Period_Code FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                            "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                            "     A.GroupCode = B.GroupCode And " & _
                            "JournalDate >= StartDate And " & _
                            "JournalDate <= EndDate " & _
                            "     INNER JOIN Trx_KeyFinancial_GrpETRpt_Exclude C WITH (NOLOCK) ON " & _
                            "     A.Fin_JournalCode = C.Fin_JournalCode " & _
                            "WHERE A.GroupCode = '" & _
                              GroupId & "' AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                        "      JournalType = 'J' AND" & vbTab & _
                         "ISNULL(SubGroupCode,0) <> 0"

            dsCheckRecord = clsConnection.gf_ExecuteDataset(sQuerry)

            With dsCheckRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' No existing exclusions means nothing stored for the period can be locked, so the
            ' method returns True early.
            If sPeriodCode = "0" Then
                Exit Function
            End If

            sErrMsg = ""
            ' sErrMsg is filled by the lock check. bIsDelete is passed through, so the same check
            ' serves the save path (False) and the delete path.
            If Not gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sErrMsg) Then
                ErrorProvider.SetError(cboPeriod, sErrMsg)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the selected period's stored pairs with the listing grid's complete rows.
    ''' Everything runs in one clsConnection transaction: delete, audit entry, then one insert
    ''' stored-procedure call per row, and any failure rolls back all of it.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                    ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                    ByRef sFormName As String) As Boolean
        Const strProcedureName As String = "gf_SaveRecord"

        Dim workParam As SqlParameter
        Dim work As Integer
        Dim workDel As SqlParameter
        Dim workJournal As SqlParameter
        Dim workLoginId As SqlParameter
        Dim strStoreProc As String
        Dim strCode As String
        Dim iCount As Integer
        Dim strFiscalYear As String
        Dim strFiscalPeriod As String
        Dim sGrpCode As String
        Dim sPeriod As String

        Try

            gf_SaveRecord = True
            strStoreProc = "Finproc_Trx_KeyFinancial_GrpETRpt_ExcludeInsert"
            ' This period key drives the count, the delete, the audit year and period lookup, and
            ' nothing else. Per-row values come from the cell tags.
            sPeriod = clsExtended.IsDBStrNull(cboPeriod.Text("Fin_Period_Code"))
            ' The three parameter objects are created once and reused for every row. Only their
            ' Value properties are overwritten in the loop.
            workDel = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            workJournal = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            workLoginId = New SqlParameter("@LoginID", SqlDbType.Int)

            '----------------------------------------
            'Begin Transaction
            '----------------------------------------
            clsConnection.gf_BeginTrans()

            ' The transaction opened just above covers the delete, the audit insert and every row
            ' insert. Each failure path below rolls it back before returning.
            strFiscalYear = ""
            strFiscalPeriod = ""
            strCode = ""

            'Get Fiscal Year & Period
            clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriod, strFiscalYear, strFiscalPeriod)

            '----------------------------------------
            'Retrieve the Count from Trx_KeyFinancial_GrpETRpt_Exclude
            'If the record count is 0 then indicate as new record
            'Else update the data
            '----------------------------------------
            iCount = pf_RetrieveCountData(sPeriod)

            ' The audit action depends on whether the period had stored pairs before the delete.
            ' For example, a first save logs "Insert" and later saves log "Update".
            If iCount = 0 Then
                strCode = "Insert"

            Else
                strCode = "Update"
            End If

            '----------------------------------------
            'Call function to delete all the record before insert again
            '----------------------------------------
            If Not gf_DeleteRecord(sPeriod, False, sFormName) Then
                ' The delete is called with bDelete False, so it neither opens its own transaction
                ' nor writes a "Delete" audit entry. It runs inside this transaction, and a False
                ' result is rolled back here.
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'Update Audit Trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", strFiscalYear, strFiscalPeriod, "", strCode, True) Then
                ' The audit insert runs after the delete but before any insert, so a failed audit
                ' leaves the old pairs in place after rollback.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            With dgListing
                If .Rows.Count > 0 Then

                    For work = 0 To .Rows.Count - 1
                        With .Rows(work)
                            ' Only rows with both tags are written. gf_Validate already rejects
                            ' half-filled rows, and fully empty rows are skipped here.
                            If clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                                workDel.Value = .Cells("Group").Tag
                                workJournal.Value = .Cells("JournalNo").Tag
                                ' LoginId comes from the base class and is sent with every
                                ' inserted pair.
                                workLoginId.Value = Global.FMergeBusiness.clsData.LoginId

                                '----------------------------------------
                                'Call Store procedure --> Insert Store procedure
                                '----------------------------------------
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                    strStoreProc, workDel, workJournal, workLoginId)
                            End If
                        End With
                    Next
                End If

            End With

            '---------------------------
            'Commit transaction
            '---------------------------
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any exception, including one from a stored-procedure call in the loop, rolls back
            ' the whole save, so the old pairs for the period remain.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when the exclusion table holds any journal of this group dated inside the given
    ''' period, and 0 when it holds none or the query fails. Save and delete use it only to decide
    ''' the audit entry.
    ''' </summary>
    Private Function pf_RetrieveCountData(ByRef sPeriodCode As String) As Integer
        Const strProcedureName As String = "pf_RetrieveCountData"

        Dim iCount As Integer
        Dim dsRecordCount As DataSet
        Dim sQuerry As String

        Try
            iCount = 0
            dsRecordCount = New DataSet

            '---------------------------
            'Retrieve the record count from the exclude table 
            '---------------------------
            sQuerry = "SELECT DISTINCT Fin_Period_Code, FiscalYear, " & _
                                "FiscalPeriod, C.StartDate , Fin_Period_Code " & _
                                "FROM Trx_KeyFinancial_GrpETRpt_Exclude A WITH (NOLOCK) " & _
                                "INNER JOIN Trx_Journal_Main B WITH (NOLOCK) ON " & _
                                "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                                "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                                "     C.GroupCode = B.GroupCode AND " & _
                                "JournalDate >= C.StartDate AND " & _
                                "JournalDate <= C.EndDate " & _
                                "     INNER JOIN M_Year D WITH (NOLOCK) ON " & _
                                "C.Fin_Year_Code = D.Fin_Year_Code " & _
                                "WHERE B.GroupCode = '" & GroupId & "' AND " & _
                                  "Fin_Period_Code = '" & sPeriodCode & "' ORDER BY C.StartDate"
            dsRecordCount = clsConnection.gf_ExecuteDataset(sQuerry)
            With dsRecordCount
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one no matter how many rows come back. For example, 12 rows
                            ' still give 1, so callers can only test the result for zero.
                            iCount = iCount + 1
                        End If
                    End With
                End If
            End With

            Return iCount

        Catch ex As Exception
            ' Errors are not reported. The count falls back to 0, which the callers treat as "no
            ' existing records".
            pf_RetrieveCountData = 0
        End Try
    End Function

    ''' <summary>
    ''' Deletes all stored pairs for a period through a stored procedure. With bDelete True it runs
    ''' standalone, with its own transaction and a "Delete" audit entry. With bDelete False it joins
    ''' the caller's transaction and writes no audit entry.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sPeriodCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Const strProcedureName As String = "gf_DeleteRecord"

        Dim workParam, workDel As SqlParameter
        Dim workGrp As SqlParameter
        Dim workPeriod As SqlParameter
        Dim strStoreProc As String
        Dim iCount As Integer
        Dim strFiscalYear As String
        Dim strFiscalPeriod As String

        Try

            gf_DeleteRecord = True

            ' An empty period code counts as success with nothing deleted, so callers do not have
            ' to guard against it.
            If sPeriodCode = "" Then
                Exit Function
            End If

            strStoreProc = "Finproc_Trx_KeyFinancial_GrpETRpt_ExcludeDelete"

            '------------------------------
            'Instantiate the parameters
            '------------------------------
            workParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' All four parameters are typed Int, so the string values assigned below are converted
            ' when the procedure runs.
            workPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            workDel = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            workGrp = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            ' Only the standalone path begins a transaction and audits. gf_SaveRecord passes False
            ' because it already owns both.
            If bDelete Then
                clsConnection.gf_BeginTrans()

                ' Empty defaults that gs_RetrieveFinancialYearNPeriod fills for the audit entry.
                strFiscalYear = ""
                strFiscalPeriod = ""

                '----------------------------------------
                'Retrieve record count from the exclude table
                '----------------------------------------
                iCount = pf_RetrieveCountData(sPeriodCode)

                'Get Fiscal Year & Period
                clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriodCode, strFiscalYear, strFiscalPeriod)

                '----------------------------------------
                'If records exist then update audit trail
                '----------------------------------------
                If iCount <> 0 Then
                    'Update Audit Trail
                    If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", strFiscalYear, strFiscalPeriod, "", "Delete", True) Then
                        ' If the audit entry fails, the delete is never attempted and the
                        ' standalone transaction is rolled back.
                        clsConnection.gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If
                End If
            End If

            '------------------------------
            'Set value
            '------------------------------
            workParam.Value = GroupId
            workPeriod.Value = sPeriodCode
            ' Both keys are sent as zero. Only the group and period carry real values in this
            ' call.
            workDel.Value = 0
            workGrp.Value = 0

            '----------------------------------------
            'Call Store procedure --> Delete Store procedure
            '----------------------------------------

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                     strStoreProc, workParam, workPeriod, workDel, workGrp)

            ' Commits only the transaction that this method opened itself. In the save path,
            ' gf_SaveRecord commits.
            If bDelete Then
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception
            ' On failure, this method rolls back only its own transaction. In the save path, the
            ' False result makes gf_SaveRecord roll back instead.
            If bDelete Then
                clsConnection.gf_RollbackTrans()
            End If
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Opens the listing grid's lookup for the clicked column. Column 0 lists the current group's
    ''' reporting groups, and column 1 lists the journals in the current period range. Any other
    ''' column index does nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                    ByRef iClickColumn As Integer, _
                    ByRef cboPeriod As DrateTix.FMerge_LookUp)

        Const strProcedureName As String = "gf_DatagridLookupColumn"

        Dim sConnectionstring As String
        Dim sTableName As String
        Dim sWhereClause As String
        Dim sReturnvalue As String
        Dim sFromPeriodCode As String
        Dim sToPeriodCode As String
        Try
            sConnectionstring = ""
            sWhereClause = ""

            Select Case iClickColumn
                Case 0
                    ' Despite its name, sConnectionstring holds the select statement. The real
                    ' connection string is passed separately as clsConnection.strConnection.
                    sConnectionstring = "SELECT Fin_BI_ReportingCode, Code, Description " & _
                "FROM M_BI_ReportingGroup_Main WITH (NOLOCK) "
                    ' The ORDER BY rides at the end of the where clause because AddLookupData gets
                    ' no separate ordering argument here.
                    sWhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY Description"
                    sReturnvalue = "Description"
                    ' The column Tag set in gf_IntializeForm ("Fin_BI_ReportingCode" or
                    ' "Fin_JournalCode") is passed as the key name for the lookup data.
                    dgListing.AddLookupData(dgListing.Columns(iClickColumn).Tag, clsConnection.strConnection, sConnectionstring, sWhereClause, sReturnvalue, "", "CyneZo", _
                    "M_BI_ReportingGroup", True)
                ' The journal lookup uses the same range helper and filter as the journal grid, so
                ' the listing offers only journals that tab 1 would also list.
                Case 1
                    sFromPeriodCode = "0"
                    sToPeriodCode = "0"
                    Call gf_IntializeJournalControlDetail(cboPeriod, sFromPeriodCode, sToPeriodCode)

                    'Display Additional Columns
                    sConnectionstring = "SELECT Fin_JournalCode, JournalNo AS Description, " & _
                                        "CONVERT(CHAR(25), JournalDate, 106) AS [Journal Date] " & _
                                        "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                                        "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                                        "     A.GroupCode = B.GroupCode And " & _
                                        "JournalDate >= StartDate And " & _
                                        "JournalDate <= EndDate "
                    sWhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                       "JournalType = 'J' AND " & _
                       "      Fin_Period_Code BETWEEN '" & sFromPeriodCode & "' AND '" & sToPeriodCode & "' AND " & _
                       "      ISNULL(SubGroupCode,0) <> 0 ORDER BY JournalNo"
                    sReturnvalue = "Description"
                    dgListing.AddLookupData(dgListing.Columns(iClickColumn).Tag, clsConnection.strConnection, sConnectionstring, sWhereClause, sReturnvalue, "", "", "", True)

            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a listing cell is chosen. It clears the cell's tag when the cell is empty. When a
    ''' journal is picked in column 1, it looks that journal up within the current period range and
    ''' fills column 2 with the journal date and key.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                ByRef iCol As Integer, ByRef cboPeriod As DrateTix.FMerge_LookUp)
        Const strProcedureName As String = "gf_GetChartOfAccDesc"
        Dim dsDescription As DataSet
        Dim sQuerry As String
        Dim sFromPeriodCode As String
        Dim sToPeriodCode As String
        Try

            dsDescription = New DataSet

            With dgListing
                ' An emptied cell also loses its tag, so validate and save see it as blank even if
                ' a key was chosen earlier.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    ' No Default value
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' String comparison with "" acts as a non-empty test on the selected cell's tag.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then

                    Select Case iCol
                        Case 1
                            sFromPeriodCode = "0"
                            sToPeriodCode = "0"
                            ' The range is recomputed on every call, so a period change since the
                            ' grid was built is reflected here.
                            Call gf_IntializeJournalControlDetail(cboPeriod, sFromPeriodCode, sToPeriodCode)

                            'Display Additional Columns
                            sQuerry = "SELECT Fin_JournalCode, A.SubGroupCode, Description, JournalNo, " & _
                                       "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode " & _
                                        "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                                        "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                                        "     A.GroupCode = B.GroupCode And " & _
                                        "JournalDate >= StartDate And " & _
                                        "JournalDate <= EndDate " & _
                                        "     INNER JOIN M_Entity_Details C WITH (NOLOCK) ON " & _
                                        "A.SubGroupCode = C.Fin_Entity_Main_Code " & _
                                        "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                        "JournalType = 'J' AND " & _
                                        "      Fin_Period_Code BETWEEN '" & sFromPeriodCode & "' AND '" & sToPeriodCode & "' AND " & _
                                        "      ISNULL(SubGroupCode,0) <> 0 AND " & _
                                        "Fin_JournalCode = '" & .Item(1, .SelectedCells(0).RowIndex).Tag & "'"
                            ' The row filter uses the tag of column 1 (JournalNo) in the selected
                            ' cell's row, so only one journal's details come back.
                            dsDescription = clsConnection.gf_ExecuteDataset(sQuerry)

                            ' Column 2 gets the same Fin_JournalCode tag as column 1, matching
                            ' what gf_RetrieveRecord writes when loading stored pairs.
                            .Item(2, .SelectedCells(0).RowIndex).Tag = dsDescription.Tables(0).Rows(0).Item("Fin_JournalCode")
                            .Item(2, .SelectedCells(0).RowIndex).Value = dsDescription.Tables(0).Rows(0).Item("JournalDate")

                    End Select
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides listing rows. With ChkShowAll ticked, or for rows missing either key, every
    ''' row is shown. Otherwise complete rows stay visible only when they match the filter lookups.
    ''' </summary>
    Public Sub gf_CheckShowAll(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                ByRef ChkShowAll As CheckBox, ByRef cboListingGrp As DrateTix.FMerge_LookUp, _
                ByRef cboListingJr As DrateTix.FMerge_LookUp)

        Const strProcedureName As String = "gf_CheckShowAll"
        Dim workRow As Integer
        Dim sReportingGrp, sJournalNo As String

        With dgListing
            If .Rows.Count > 0 Then
                For workRow = 0 To .RowCount - 1
                    ' Half-filled or empty rows always stay visible, so a row still being entered
                    ' never disappears.
                    If clsExtended.IsDBStrNull(.Rows(workRow).Cells("Group").Tag) > "" And clsExtended.IsDBStrNull(.Rows(workRow).Cells("JournalNo").Tag) > "" Then
                        If ChkShowAll.Checked = False Then

                            ' The filter keys are read again for each row from the two listing
                            ' filter lookups. An empty lookup gives "".
                            sReportingGrp = clsExtended.IsDBStrNull(cboListingGrp.Text("Fin_BI_ReportingCode"))
                            sJournalNo = clsExtended.IsDBStrNull(cboListingJr.Text("Fin_JournalCode"))

                            ' Example: with group 5 and journal 9 chosen, only rows tagged (5, 9)
                            ' stay visible. With just group 5, every row of group 5 stays visible.
                            ' With neither chosen, all rows are shown.
                            If sReportingGrp <> "" And sJournalNo <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(workRow).Cells("Group").Tag) = sReportingGrp _
                                    And clsExtended.IsDBStrNull(.Rows(workRow).Cells("JournalNo").Tag) = sJournalNo Then
                                    .Rows(workRow).Visible = True
                                Else
                                    .Rows(workRow).Visible = False
                                End If
                            ElseIf sReportingGrp <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(workRow).Cells("Group").Tag) = sReportingGrp Then
                                    .Rows(workRow).Visible = True
                                Else
                                    .Rows(workRow).Visible = False
                                End If
                            ElseIf sJournalNo <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(workRow).Cells("JournalNo").Tag) = sJournalNo Then
                                    .Rows(workRow).Visible = True
                                Else
                                    .Rows(workRow).Visible = False
                                End If
                            Else
                                .Rows(workRow).Visible = True
                            End If

                        Else

                            .Rows(workRow).Visible = True
                        End If
                    Else

                        .Rows(workRow).Visible = True
                    End If
                Next
            End If

            ' Refresh repaints the grid after the visibility changes.
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Syncs the reporting-group grid with the listing for the chosen journal. Groups already
    ''' paired with that journal in dgListing are ticked, and the others are unticked and hidden. If
    ''' the journal has no pairs, or none is chosen, every row is unticked and shown.
    ''' </summary>
    Public Sub gs_cboJournalTextChanged(ByRef cboJournalEntry As DrateTix.FMerge_LookUp, _
                ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                ByRef dgJrListing As DrateTix.FMerge_DataGridViewEntry, _
                ByRef chkJrListingShowAll As System.Windows.Forms.CheckBox, _
                ByRef chkJrListingSelectAll As System.Windows.Forms.CheckBox)

        Const strProcedureName As String = "gs_cboJournalTextChanged"
        Dim dtblListing As DataTable
        Dim iRow As Integer
        Dim iTtlRow As Integer
        Dim iDtlRow As Integer
        Dim iTtlDtlRow As Integer
        Dim ldrSearch() As DataRow
        Dim iTotalRow As Integer
        Dim iTotalSelectRow As Integer


        Try
            dtblListing = New DataTable

            ' Rebuilds a DataTable of the listing's complete pairs on each call, so the result
            ' reflects unsaved grid edits.
            Call pf_CreateListingDataTable(dtblListing, dgListing)

            ' Select-all is reset first and ticked again below only when every row ends up ticked.
            chkJrListingSelectAll.Checked = False

            If cboJournalEntry.Text.Trim() <> "" Then
                ' Filters the listing pairs by the chosen journal's key. Each returned row names
                ' one reporting group already excluded for that journal.
                ldrSearch = dtblListing.Select("Fin_JournalCode = '" & _
                           cboJournalEntry.Text("Fin_JournalCode") & "'")

                If ldrSearch.Length > 0 Then
                    chkJrListingShowAll.Checked = True

                    '-------------------------------------------
                    'Set default as UnCheck all journal check
                    '-------------------------------------------
                    With dgJrListing
                        ' Every row starts unticked and visible, so ticks left from a previous
                        ' journal do not carry over.
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                .Rows(iRow).Cells("Select").Value = False
                                .Rows(iRow).Visible = True
                            Next
                        End If
                    End With

                    '-------------------------------------------
                    'Set True or Check 1 by 1
                    '-------------------------------------------
                    For iRow = 0 To ldrSearch.Length - 1
                        ' One full grid pass for each matched pair. Every row whose hidden
                        ' Fin_BI_ReportingCode equals the pair's group is ticked.
                        With dgJrListing
                            If .Rows.Count > 0 Then
                                For iDtlRow = 0 To .Rows.Count - 1
                                    If .Rows(iDtlRow).Cells("Fin_BI_ReportingCode").Value = ldrSearch(iRow).Item("Fin_BI_ReportingCode") Then
                                        .Rows(iDtlRow).Cells("Select").Value = True
                                    End If
                                Next
                            End If
                        End With
                    Next

                    '-------------------------------------------
                    'Set UnCheck or False
                    '-------------------------------------------
                    With dgJrListing
                        ' Unticked rows are hidden, so the grid shows only the groups already
                        ' paired with the journal.
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                If .Rows(iRow).Cells("Select").Value = False Then
                                    .Rows(iRow).Visible = False

                                End If
                            Next
                        End If
                    End With


                    '-------------------------------------------
                    'Display number of record on listing
                    'DEpend on Sub Listing Grid
                    '-------------------------------------------
                    iTotalRow = dgJrListing.Rows.Count
                    ' Counts ticked rows over the whole grid, hidden rows included, to compare
                    ' with the total.
                    iTotalSelectRow = 0

                    With dgJrListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                If .Rows(iRow).Cells("Select").Value = True Then
                                    iTotalSelectRow = iTotalSelectRow + 1
                                End If
                            Next
                        End If

                        ' Example: with 4 rows and 4 ticked, the select-all box is ticked. With 4
                        ' rows and 3 ticked, it stays unticked from the reset above.
                        If iTotalRow <> 0 Then
                            If iTotalRow = iTotalSelectRow Then
                                chkJrListingSelectAll.Checked = True
                            Else
                                chkJrListingShowAll.Checked = False
                            End If
                        End If
                    End With
                Else
                    ' The journal has no pairs in the listing, so the grid is fully reset:
                    ' unticked and shown.
                    With dgJrListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                .Rows(iRow).Cells("Select").Value = False
                                .Rows(iRow).Visible = True
                            Next
                        End If
                    End With
                    chkJrListingShowAll.Checked = True
                End If
            Else
                ' A blank journal lookup resets the grid the same way.
                With dgJrListing
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            .Rows(iRow).Cells("Select").Value = False
                            .Rows(iRow).Visible = True
                        Next
                    End If
                End With
                chkJrListingShowAll.Checked = True
            End If

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirror of gs_cboJournalTextChanged for the chosen reporting group. Journals already paired
    ''' with that group in dgListing are ticked in dgGrpListing and the rest hidden. When the group
    ''' has no pairs, or no group is chosen, every row is unticked and shown.
    ''' </summary>
    Public Sub gs_cboGroupTextChanged(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                 ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                 ByRef dgGrpListing As DrateTix.FMerge_DataGridViewEntry, _
                 ByRef chkGrpListingShowAll As System.Windows.Forms.CheckBox, _
                 ByRef chkGrpListingSelectAll As System.Windows.Forms.CheckBox)

        Const strProcedureName As String = "gs_cboGroupTextChanged"
        Dim dtblListing As DataTable
        Dim iRow As Integer
        Dim iTtlRow As Integer
        Dim iDtlRow As Integer
        Dim iTtlDtlRow As Integer
        Dim ldrSearch() As DataRow
        Dim iTotalRow As Integer
        Dim iTotalSelectRow As Integer


        Try
            dtblListing = New DataTable

            Call pf_CreateListingDataTable(dtblListing, dgListing)

            chkGrpListingSelectAll.Checked = False

            If cboGroup.Text.Trim() <> "" Then
                ' Filters the listing pairs by the chosen group's key. Each returned row names one
                ' journal already excluded for that group.
                ldrSearch = dtblListing.Select("Fin_BI_ReportingCode = '" & _
                           cboGroup.Text("Fin_BI_ReportingCode") & "'")

                If ldrSearch.Length > 0 Then
                    chkGrpListingShowAll.Checked = True

                    '-------------------------------------------
                    'Set default as UnCheck all journal check
                    '-------------------------------------------
                    With dgGrpListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                .Rows(iRow).Cells("Select").Value = False
                                .Rows(iRow).Visible = True
                            Next
                        End If
                    End With

                    '-------------------------------------------
                    'Set True or Check 1 by 1
                    '-------------------------------------------
                    For iRow = 0 To ldrSearch.Length - 1
                        With dgGrpListing
                            If .Rows.Count > 0 Then
                                For iDtlRow = 0 To .Rows.Count - 1
                                    ' Matches on the hidden Fin_JournalCode column of the journal
                                    ' grid.
                                    If .Rows(iDtlRow).Cells("Fin_JournalCode").Value = ldrSearch(iRow).Item("Fin_JournalCode") Then
                                        .Rows(iDtlRow).Cells("Select").Value = True
                                    End If
                                Next
                            End If
                        End With
                    Next

                    '-------------------------------------------
                    'Set UnCheck or False
                    '-------------------------------------------
                    With dgGrpListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                If .Rows(iRow).Cells("Select").Value = False Then
                                    .Rows(iRow).Visible = False

                                End If
                            Next
                        End If
                    End With


                    '-------------------------------------------
                    'Display number of record on listing
                    'DEpend on Sub Listing Grid
                    '-------------------------------------------
                    iTotalRow = dgGrpListing.Rows.Count
                    iTotalSelectRow = 0

                    With dgGrpListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                If .Rows(iRow).Cells("Select").Value = True Then
                                    iTotalSelectRow = iTotalSelectRow + 1
                                End If
                            Next
                        End If

                        ' Select-all is ticked only when every row of the journal grid is ticked.
                        ' Otherwise it keeps the unticked state set at the start.
                        If iTotalRow <> 0 Then
                            If iTotalRow = iTotalSelectRow Then
                                chkGrpListingSelectAll.Checked = True
                            Else
                                chkGrpListingShowAll.Checked = False
                            End If
                        End If
                    End With
                Else
                    With dgGrpListing
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                .Rows(iRow).Cells("Select").Value = False
                                .Rows(iRow).Visible = True
                            Next
                        End If
                    End With
                    chkGrpListingShowAll.Checked = True
                End If
            Else
                With dgGrpListing
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            .Rows(iRow).Cells("Select").Value = False
                            .Rows(iRow).Visible = True
                        Next
                    End If
                End With
                chkGrpListingShowAll.Checked = True
            End If

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a two-column string table of the listing grid's complete (group, journal) tag pairs
    ''' for the two sync methods to search with Select.
    ''' </summary>
    Private Sub pf_CreateListingDataTable(ByRef dtblListing As DataTable, _
                  ByRef dgListing As DrateTix.FMerge_DataGridViewEntry)

        Const strProcedureName As String = "pf_CreateListingDataTable"
        Dim iRow As Integer
        Dim iTtlRow As Integer
        Dim drListing As DataRow

        Try
            ' The new table replaces the caller's through the ByRef parameter, so the caller's own
            ' New DataTable is discarded.
            dtblListing = New DataTable
            '--------------------
            'Add column name
            '--------------------
            With dtblListing
                .Columns.Add("Fin_BI_ReportingCode", GetType(String))
                .Columns.Add("Fin_JournalCode", GetType(String))
            End With

            With dgListing
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            ' Only rows with both tags are copied, matching the rows that
                            ' gf_SaveRecord would write.
                            If clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                                drListing = dtblListing.NewRow
                                drListing("Fin_BI_ReportingCode") = .Cells("Group").Tag
                                drListing("Fin_JournalCode") = .Cells("JournalNo").Tag
                                dtblListing.Rows.Add(drListing)
                            End If
                        End With
                    Next
                End If
            End With
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the stored pairs for the selected period. With bIsValidatedData True it only reports
    ''' whether any exist. Otherwise it appends one listing row per pair, with display values in the
    ''' cells and keys in the cell tags.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                ByRef bIsValidatedData As Boolean) As Boolean

        Const strProcedureName As String = "gf_RetrieveRecord"
        Dim dsSummary As DataSet
        Dim sQuerry As String
        Dim iIndex As Integer
        Dim rowListing As DataGridViewRow
        Dim drSummary As DataRow

        Try
            gf_RetrieveRecord = True
            dsSummary = New DataSet

            '---------------------------
            'Return as record exists if the data grip contain records
            '---------------------------
            sQuerry = "SELECT A.Fin_BI_ReportingCode, B.Description, A.Fin_JournalCode, JournalNo, " & _
                       "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate " & _
                       "FROM Trx_KeyFinancial_GrpETRpt_Exclude A WITH (NOLOCK) " & _
                       "INNER JOIN M_BI_ReportingGroup_Main B WITH (NOLOCK) ON " & _
                       "     A.Fin_BI_ReportingCode = B.Fin_BI_ReportingCode " & _
                       "     INNER JOIN Trx_Journal_Main C WITH (NOLOCK) ON A.Fin_JournalCode = C.Fin_JournalCode " & _
                       "     INNER JOIN M_Period D WITH (NOLOCK) ON " & _
                       "     C.GroupCode = D.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                       "WHERE B.GroupCode = '" & GroupId & "' AND C.GroupCode = '" & GroupId & "' AND " & _
                       "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
            ' Both the reporting group and the journal must belong to GroupId. The period is
            ' matched by the journal's date range, as in the other queries.
            dsSummary = clsConnection.gf_ExecuteDataset(sQuerry)

            ' In check-only mode the grid is not touched. If the query returns no table, the
            ' result stays True from the start of the method.
            If bIsValidatedData Then
                With dsSummary
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                gf_RetrieveRecord = True
                            Else
                                gf_RetrieveRecord = False
                            End If
                        End With
                    End If
                End With
            Else
                With dsSummary
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Adds as many new rows as stored pairs and writes them from index
                                ' 0, so the grid is expected to be empty before the call.
                                ' gf_IntializeForm clears it.
                                dgListing.Rows.Add(.Rows.Count)
                                For iIndex = 0 To .Rows.Count - 1
                                    rowListing = dgListing.Rows(iIndex)
                                    drSummary = .Rows(iIndex)

                                    ' Group shows the reporting group's Description, and its tag
                                    ' carries the Fin_BI_ReportingCode that gf_SaveRecord sends.
                                    rowListing.Cells("Group").Value = drSummary("Description")
                                    rowListing.Cells("Group").Tag = drSummary("Fin_BI_ReportingCode")

                                    rowListing.Cells("JournalNo").Value = drSummary("JournalNo")
                                    rowListing.Cells("JournalDate").Value = drSummary("JournalDate")

                                    ' The JournalNo and JournalDate cells both carry
                                    ' Fin_JournalCode, matching what gf_GetChartOfAccDesc writes
                                    ' for a new pick.
                                    rowListing.Cells("JournalNo").Tag = drSummary("Fin_JournalCode")
                                    rowListing.Cells("JournalDate").Tag = drSummary("Fin_JournalCode")

                                    drSummary = Nothing
                                Next
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the exclusion table has any journal dated inside the selected period, and 0
    ''' when it has none or the query fails. The filter is the period code alone.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp) As Integer
        Const strProcedureName As String = "gf_RetrieveDeleteRecord"
        Dim dsDelReportingGroup As DataSet
        Dim sQuerry As String

        Dim iCount, iCntData As Integer

        Try
            dsDelReportingGroup = New DataSet
            iCntData = 0

            '---------------------------
            'Validate Delete condition
            '---------------------------
            sQuerry = "SELECT COUNT(*) FROM Trx_KeyFinancial_GrpETRpt_Exclude A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_Journal_Main B WITH (NOLOCK) ON " & _
                        "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                        "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                        "     B.GroupCode = C.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                       "WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"

            dsDelReportingGroup = clsConnection.gf_ExecuteDataset(sQuerry)
            With dsDelReportingGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always returns one row. Its single column is read by
                            ' position and reduced to 1 or 0.
                            iCount = .Rows(0).Item(0)
                            If iCount > 0 Then
                                iCntData = 1
                            Else
                                iCntData = 0
                            End If
                        End If
                    End With
                End If
            End With


            Return iCntData
        Catch ex As Exception

            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Save or delete permission check for the form key "KeyFinanceTrans" and the current
    ''' UserGroupId. blnIsSave selects which inherited check runs, and an exception counts as
    ''' denied.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Const strProcedureName As String = "gf_ValidateUserSecurities"

        Try
            ' The default True is always overwritten by one of the two checks below.
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                'Check Save Security
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("KeyFinanceTrans", UserGroupId)
            Else
                'Check Delete Security
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("KeyFinanceTrans", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Process permission check for the same form key "KeyFinanceTrans" and UserGroupId. An
    ''' exception counts as denied.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Const strProcedureName As String = "gf_ValidateBatchProcessUserSecurities"

        Try
            gf_ValidateBatchProcessUserSecurities = True

            'Check Process Security
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("KeyFinanceTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function
End Class
