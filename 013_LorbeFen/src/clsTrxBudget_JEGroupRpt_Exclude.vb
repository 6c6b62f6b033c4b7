' Maintains, per financial period, a list of pairs that exclude a group journal entry from a
' budget reporting group, stored in Trx_Budget_Journal_GrpETRpt_Exclude. The first
' gf_IntializeForm overload must run first: it copies the year type into pgTransactionYearType,
' which gf_IntializeJournalControlDetail later reads to work out the period range for every
' journal query and lookup. The second overload builds the selection grids, the filter lookups and
' an empty three-column listing grid whose cell Tags carry the codes. gf_RetrieveRecord fills that
' listing and the third gf_Validate checks it. gf_SaveRecord then, in one transaction, deletes the
' period's rows, writes an audit entry and inserts one row per complete grid line.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports DrateTix.FMerge_DataGridView

''' <summary>
''' Inherits clsData. The parameterless overrides below are empty, and the form-facing work is done
''' by the overloads that take the controls they fill or read.
''' </summary>
Public Class clsTrxBudget_JEGroupRpt_Exclude
    Inherits clsData

    ''' <summary>
    ''' Holds the year type ("Period", "Year" or "Quarter"), copied from clsData.TransactionYearType
    ''' by the first gf_IntializeForm overload. It is empty until that call, and it decides how wide
    ''' a span of periods the journal queries cover.
    ''' </summary>
    Public pgTransactionYearType As String
#Region " >>>>>>>>>>>>>>>>>>>>>>> DATA INITIALIZATION <<<<<<<<<<<<<<<<<<<<<<<< "

    ''' <summary>
    ''' With no body these functions return False, and gf_RetrieveRecord returns Nothing. Callers
    ''' that need real behaviour must use the overloads that take controls.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function


    ''' <summary>
    ''' Fills the summary grid with each period of the current fiscal year that already holds
    ''' exclusion rows, loads the period lookup and shows the year type on the label. Any error goes
    ''' to the shared handler, not to the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        'Purpose: Initialize default value to control

        Try
            ' This assignment must come before any journal lookup is built, because
            ' gf_IntializeJournalControlDetail chooses its range from this field.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            Dim dssummary As New DataSet
            ' Each excluded journal is placed in a period by matching its JournalDate to the
            ' period's StartDate..EndDate range for the same group. DISTINCT collapses the many
            ' journals of one period into one row. StartDate is selected because SQL Server
            ' requires ORDER BY columns to appear in the select list of a DISTINCT query.
            Dim sSql As String = "SELECT DISTINCT Fin_Period_Code, FiscalYear, FiscalPeriod, " _
                                & "C.StartDate FROM Trx_Budget_Journal_GrpETRpt_Exclude A " _
                                & "WITH (NOLOCK) INNER JOIN Trx_Journal_Main B " _
                                & "WITH (NOLOCK) ON " _
                                & "     A.Fin_JournalCode = B.Fin_JournalCode " _
                                & "     INNER JOIN M_Period C WITH (NOLOCK) ON " _
                                & "     C.GroupCode = B.GroupCode " _
                                & "And JournalDate >= C.StartDate And JournalDate <= C.EndDate " _
                                & "     INNER JOIN M_Year D WITH (NOLOCK) " _
                                & "ON C.Fin_Year_Code = D.Fin_Year_Code WHERE " _
                                & "B.GroupCode = '" & clsData.GroupId & "' AND " _
                                & "FiscalYear = '" & clsData.CurrentYear & "' " _
                                & "ORDER BY C.StartDate"

            dssummary = clsConnection.gf_ExecuteDataset(sSql)
            With dgvSummary.dgvData
                ' Binding comes first because the grid creates its columns from the table; the
                ' column lookups by name below depend on those generated columns.
                .DataSource = dssummary.Tables(0)
                .Refresh()
                ' StartDate and the period code are kept in the data for ordering and lookups but
                ' hidden from the user.
                .Columns("StartDate").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
            End With

            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Builds the editing screen for the period currently in cboPeriod. It loads the reporting
    ''' group grid and the journal grid (each with a tick column), sets up the group and journal
    ''' filter lookups, and rebuilds the listing grid. The journal parts use the period range, so a
    ''' period and the year type should already be set.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef dgReportingGrp As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboListingGrp As DrateTix.FMerge_LookUp, _
                                       ByRef cboListingJr As DrateTix.FMerge_LookUp, _
                                       ByRef dgListing As DrateTix.FMerge_DataGridViewEntry) As Boolean


        Try
            gf_IntializeDGRptGrp(dgReportingGrp)
            gf_IntializeDGJournal(cboPeriod, dgJournal)

            gf_IntializecboGrp(cboListingGrp)
            gf_IntializecboJournal(cboPeriod, cboListingJr)

            ' Rows are cleared before columns, leaving an empty three-column grid.
            ' gf_RetrieveRecord relies on this because it fills from row index 0.
            dgListing.Rows.Clear()
            dgListing.Columns.Clear()
            dgListing.Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
            ' The column Tag is the key that gf_DatagridLookupColumn passes to AddLookupData. The
            ' Names "Group", "JournalNo" and "JournalDate" are what every other method uses to
            ' index cells.
            dgListing.Columns(0).HeaderText = "Reporting Group"
            dgListing.Columns(0).Tag = "Fin_BudgetReportingCode"
            dgListing.Columns(0).Name = "Group"
            ' Width scales with header length, for example "Reporting Group" has 15 characters, so
            ' 15 * 20 = 300; "Journal No" gives 10 * 20 = 200.
            dgListing.Columns(0).Width = Len(dgListing.Columns(0).HeaderText) * 20

            dgListing.Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            dgListing.Columns(1).HeaderText = "Journal No"
            dgListing.Columns(1).Tag = "Fin_JournalCode"
            dgListing.Columns(1).Name = "JournalNo"
            dgListing.Columns(1).Width = Len(dgListing.Columns(1).HeaderText) * 20

            dgListing.Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
            dgListing.Columns(2).HeaderText = "Journal Date"
            ' Shares the journal code Tag with column 1. It is read-only because
            ' gf_GetChartOfAccDesc fills its date once a journal number is chosen; "Journal Date"
            ' gives 12 * 21 = 252 wide.
            dgListing.Columns(2).Tag = "Fin_JournalCode"
            dgListing.Columns(2).Name = "JournalDate"
            dgListing.Columns(2).ReadOnly = True
            dgListing.Columns(2).Width = Len(dgListing.Columns(2).HeaderText) * 21
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Loads every budget reporting group of the current group into a grid and appends an unbound
    ''' "Select" tick column. The second gf_Validate overload reads that column to require at least
    ''' one tick.
    ''' </summary>
    Private Function gf_IntializeDGRptGrp(ByRef dgReportingGrp As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dgCheckBox As New System.Windows.Forms.DataGridViewCheckBoxColumn
            With dgCheckBox
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            Dim dsReporting As Data.DataSet
            Dim sSql As String = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description " _
            & "FROM M_BudgetReportingGroup_Main WITH (NOLOCK) " _
            & "WHERE GroupCode = '" & clsData.GroupId & "' " _
            & "ORDER BY ReportingGroupCode"
            dsReporting = clsConnection.gf_ExecuteDataset(sSql)
            With dgReportingGrp
                ' Clearing before rebinding removes the previously appended Select column, so
                ' running this again does not stack a second one.
                .Columns.Clear()
                .DataSource = dsReporting.Tables(0)
                .Refresh()
                .Columns("Fin_BudgetReportingCode").Visible = False
                .Columns("ReportingGroupCode").ReadOnly = True
                .Columns("ReportingGroupCode").HeaderText = "Code"
                .Columns("Description").ReadOnly = True
                ' The tick column is added after binding, so it sits after the data columns and is
                ' not part of the bound table.
                .Columns.Add(dgCheckBox)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Lists the current group's journals of type 'J' that have a non-zero SubGroupCode, limited to
    ''' the period span returned by gf_IntializeJournalControlDetail. It joins to M_Entity_Details
    ''' for the sub group description and appends the same unbound Select tick column as the
    ''' reporting grid.
    ''' </summary>
    Private Function gf_IntializeDGJournal(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsJournal As New DataSet
            ' These are the fallback bounds. The helper overwrites the upper one only when a
            ' period is chosen, and the lower one only when it finds a value.
            Dim iFromPeriodCode As String = "0"
            Dim iToPeriodCode As String = "0"
            Dim sSQl As String = ""

            gf_IntializeJournalControlDetail(cboPeriod, iFromPeriodCode, iToPeriodCode)

            Dim dgCheckBox As New System.Windows.Forms.DataGridViewCheckBoxColumn
            With dgCheckBox
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            ' CONVERT style 106 formats the date as day, abbreviated month name and four-digit
            ' year. ISNULL(SubGroupCode,0) <> 0 drops journals that have no sub group, whether the
            ' value is NULL or zero.
            sSQl = "SELECT Fin_JournalCode, A.SubGroupCode, Description, JournalNo, " _
                    & "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode " _
                    & "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B " _
                    & "WITH (NOLOCK) ON " _
                    & "     A.GroupCode = B.GroupCode " _
                    & "AND JournalDate >= StartDate AND JournalDate <= EndDate " _
                    & "     INNER JOIN M_Entity_Details C WITH (NOLOCK) " _
                    & "ON A.SubGroupCode = C.Fin_Entity_Main_Code " _
                    & "WHERE A.GroupCode = '" & clsData.GroupId & "' AND JournalType = 'J' AND " _
                    & "      Fin_Period_Code BETWEEN '" & iFromPeriodCode & "' AND '" & iToPeriodCode & "' AND " _
                    & "      ISNULL(SubGroupCode,0) <> 0 " _
                    & "ORDER BY JournalNo"

            dsJournal = clsConnection.gf_ExecuteDataset(sSQl)

            With dgJournal
                ' Cleared for the same reason as the reporting grid, so that repeated calls leave
                ' a single Select column.
                .Columns.Clear()
                .DataSource = dsJournal.Tables(0)
                .Refresh()
                .Columns("Fin_JournalCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Sub Group"
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalDate").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("AggregateCode").ReadOnly = True
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns.Add(dgCheckBox)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Configures the journal filter lookup with the same period span and journal filter as the
    ''' journal grid, but without the entity join. The control receives its base query, filter and
    ''' ordering separately.
    ''' </summary>
    Private Function gf_IntializecboJournal(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboJournal As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsJournal As New DataSet
            Dim iFromPeriodCode, iToPeriodCode As String

            iFromPeriodCode = "0"
            iToPeriodCode = "0"

            ' The bounds are computed once, when the lookup is configured. Changing the period
            ' later needs this method to run again for the filter to follow.
            gf_IntializeJournalControlDetail(cboPeriod, iFromPeriodCode, iToPeriodCode)

            With cboJournal
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_JournalCode, JournalNo, CONVERT(CHAR(25), JournalDate, 106) AS JournalDate " _
                            & "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B " _
                            & "WITH (NOLOCK) " _
                            & "ON " _
                            & "     A.GroupCode = B.GroupCode " _
                            & "And JournalDate >= StartDate And JournalDate <= EndDate "
                .WhereClause = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND JournalType = 'J' AND " _
                            & "      Fin_Period_Code BETWEEN '" & iFromPeriodCode & "' AND '" & iToPeriodCode & "' AND " _
                            & "      ISNULL(SubGroupCode,0) <> 0 "
                .OrderBy = "ORDER BY JournalNo"
                ' JournalNo is the returned column. gf_CheckShowAll reads the Fin_JournalCode
                ' column of the chosen row instead.
                .ReturnValue = "JournalNo"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Sets the period span for journal queries through its ByRef arguments. The upper bound is the
    ''' selected period. The lower bound depends on pgTransactionYearType: "Period" uses the same
    ''' code, "Year" uses the lowest period code in the same financial year, and "Quarter" uses the
    ''' lowest code in the same year and quarter. Example: if period 27 is selected and its year
    ''' spans codes 25..36, "Year" gives 25..27; if its quarter holds 25, 26 and 27, "Quarter" also
    ''' gives 25..27.
    ''' </summary>
    Private Sub gf_IntializeJournalControlDetail(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef sFromPeriodCode As String, _
                                                    ByRef sToPeriodCode As String)
        Try
            Dim dsGetFromPeriodCode As New DataSet()
            Dim sSql As String = ""

            ' With no period chosen, the caller's upper bound ("0" in every caller here) is left
            ' in place.
            If cboPeriod.Text.Trim <> "" Then sToPeriodCode = cboPeriod.Text("Fin_Period_Code")

            If pgTransactionYearType <> "Period" Then
                If pgTransactionYearType = "Year" Then
                    sSql = "SELECT MIN(Fin_Period_Code) AS Fin_Period_Code " _
                            & "FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                            & "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                            & "                        WHERE Fin_Period_Code = '" & sToPeriodCode & "')"
                ElseIf pgTransactionYearType = "Quarter" Then
                    sSql = "SELECT MIN(Fin_Period_Code) AS Fin_Period_Code " _
                        & "FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                        & "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                        & "                        WHERE Fin_Period_Code = '" & sToPeriodCode & "') AND " _
                        & "      Fin_Quater_Code IN (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " _
                        & "                          WHERE Fin_Period_Code = '" & sToPeriodCode & "')"
                End If

                ' MIN returns one row. The lower bound is overwritten only when a row comes back;
                ' otherwise it keeps the caller's value.
                dsGetFromPeriodCode = clsConnection.gf_ExecuteDataset(sSql)
                With dsGetFromPeriodCode
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then sFromPeriodCode = .Rows(0)("Fin_Period_Code")
                        End With
                    End If
                End With
            Else
                sFromPeriodCode = sToPeriodCode
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Configures the reporting group filter lookup over the same table as the reporting grid,
    ''' showing Description. gf_CheckShowAll later reads the Fin_BudgetReportingCode of the chosen
    ''' row.
    ''' </summary>
    Private Function gf_IntializecboGrp(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        Try
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description " _
                            & "FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' "
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

#End Region

#Region " >>>>>>>>>>>>>>>>>>>>>>>> DATA VALIDATION <<<<<<<<<<<<<<<<<<<<<<<<<<<<<< "

    ''' <summary>
    ''' Requires a period to be chosen, and places the message on the period lookup. It is also
    ''' called by the listing validation after its grid checks, and it clears the ErrorProvider as
    ''' it starts.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        'Purpose: Validate data
        Try

            ErrorProvider.Clear()

            ' The result starts as True, and each failing check sets False and exits, so only the
            ' first problem is reported.
            gf_Validate = True

            'check for empty text box
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function


    ''' <summary>
    ''' Checks the two selection grids in order. Each grid must have rows and at least one ticked
    ''' Select cell. An empty grid is flagged through the ErrorProvider on the grid itself, while a
    ''' missing tick is flagged as ErrorText on the first row's Select cell.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef dgReportingGrp As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean

        'Purpose: Validate data
        Try

            ErrorProvider.Clear()

            gf_Validate = True

            If dgReportingGrp.Rows.Count = 0 Then
                ErrorProvider.SetError(dgReportingGrp, clsError.resourcesError.GetString("NoReportGrp"))
                gf_Validate = False
                Exit Function
            End If

            Dim i As Integer
            Dim iCount As Integer = 0
            With dgReportingGrp
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Option Strict Off makes this a late-bound comparison, so a cell that was
                        ' never touched (Value Nothing) counts as unticked. The loop stops at the
                        ' first tick, so iCount only ever reaches 0 or 1.
                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If

                If iCount = 0 Then
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("SelectRptGrp")
                    gf_Validate = False
                    Exit Function
                End If

            End With


            If dgJournal.Rows.Count = 0 Then
                ErrorProvider.SetError(dgJournal, clsError.resourcesError.GetString("NoGroupConsoleJE"))
                gf_Validate = False
                Exit Function
            End If


            iCount = 0
            With dgJournal
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If

                If iCount = 0 Then
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("SelectSubGrpConsoleJE")
                    gf_Validate = False
                    Exit Function
                End If

            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the listing before saving. Grid checks run first: each row must be complete, at
    ''' least one complete row must exist, and no group and journal pair may repeat. The
    ''' database-backed checks come after: a period is chosen, the base year lock allows it, and
    ''' gf_ValidateRecord passes. Checking the grid first means a grid error is reported without any
    ''' query being run.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef dgListing As DrateTix.FMerge_DataGridViewEntry) As Boolean


        Dim i, j, iCount As Integer
        Dim dtTable As DataTable
        Dim drRow As DataRow
        Dim drDupRow As DataRow()

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' A scratch table of the complete pairs, built so that DataTable.Select can count
            ' repeats. Its SubGroupCode column holds the reporting group code taken from the Group
            ' cell Tag.
            dtTable = New DataTable
            iCount = 0
            With dtTable
                .Columns.Add("SubGroupCode", GetType(String))
                .Columns.Add("Fin_JournalCode", GetType(String))
            End With

            iCount = 0
            With dgListing
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Old cell errors are reset on every pass, so rows the user has
                            ' corrected lose their marks.
                            .Cells("Group").ErrorText = ""
                            .Cells("JournalNo").ErrorText = ""

                            ' A row with both Tags is collected. A row with only one Tag gets the
                            ' missing cell marked. A row with neither Tag, such as a blank entry
                            ' line, is ignored by validation and by the save.
                            If (FMergeBusiness.clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And FMergeBusiness.clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "") Then
                                drRow = dtTable.NewRow()
                                drRow("SubGroupCode") = .Cells("Group").Tag
                                drRow("Fin_JournalCode") = .Cells("JournalNo").Tag
                                dtTable.Rows.Add(drRow)
                            Else
                                If (FMergeBusiness.clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And FMergeBusiness.clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) = "") Then
                                    .Cells("JournalNo").ErrorText = clsError.resourcesError.GetString("DefineData")
                                    iCount += 1
                                    Continue For
                                ElseIf FMergeBusiness.clsExtended.IsDBStrNull(.Cells("Group").Tag) = "" And FMergeBusiness.clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                                    .Cells("Group").ErrorText = clsError.resourcesError.GetString("DefineData")
                                    iCount += 1
                                    Continue For
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            ' Every incomplete row is marked before the result is reported, so the user sees all
            ' of them at once.
            If iCount > 0 Then
                ErrorProvider.SetError(dgListing, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            iCount = 0

            With dtTable

                ' This covers the case where every row was blank, so there is nothing to save. The
                ' message goes on the first row's Group cell.
                If .Rows.Count = 0 Then
                    dgListing.Rows(0).Cells("Group").ErrorText = clsError.resourcesError.GetString("NoRptGrpExcludeList")
                    gf_Validate = False
                    Exit Function
                End If

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Select returns every collected row with the same pair, and a length
                        ' other than 1 means a duplicate. Example: the pair (4, 120) on grid rows
                        ' 0 and 3 gives two matches for both collected rows. Each pass marks grid
                        ' rows 0 and 3, so iCount ends at 4, and any non-zero count fails the
                        ' check.
                        drDupRow = dtTable.Select("SubGroupCode = '" & dtTable.Rows(i)("SubGroupCode") & "' AND " _
                                                    & "Fin_JournalCode = '" & dtTable.Rows(i)("Fin_JournalCode") & "'")

                        If drDupRow.Length <> 1 Then
                            If dgListing.Rows.Count > 0 Then
                                For j = 0 To dgListing.Rows.Count - 1
                                    If (FMergeBusiness.clsExtended.IsDBStrNull(dgListing.Rows(j).Cells("Group").Tag) <> "" And _
                                        FMergeBusiness.clsExtended.IsDBStrNull(dgListing.Rows(j).Cells("JournalNo").Tag) <> "") Then
                                        If (dgListing.Rows(j).Cells("Group").Tag = drDupRow(0)("SubGroupCode") And dgListing.Rows(j).Cells("JournalNo").Tag = drDupRow(0)("Fin_JournalCode")) Then
                                            dgListing.Rows(j).Cells("Group").ErrorText = clsError.resourcesError.GetString("DuplicateRptGrpExcludeItem")
                                            iCount += 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            End With
            If iCount > 0 Then
                ErrorProvider.SetError(dgListing, clsError.resourcesError.GetString("DuplicateRptGrpExcludeItem"))
                gf_Validate = False
                Exit Function
            End If

            'Verify period from the year lock control
            If Not gf_Validate(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            ' bIsDelete is False here because this path leads to a save, not a delete.
            If Not gf_ValidateRecord(ErrorProvider, False, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Looks for existing exclusion rows in the selected period, found by journal date for the
    ''' current group's type 'J' journals that have a sub group. If any exist, the year-lock record
    ''' check decides the result, and its message is placed on the period lookup. bIsDelete is
    ''' passed through to that check unchanged.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                      ByRef bIsDelete As Boolean, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            gf_ValidateRecord = True

            Dim sPeriodCode As String
            sPeriodCode = "0"

            Dim dsPeriod As New Data.DataSet
            Dim sSql As String = "SELECT Fin_Period_Code " _
                                & "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B " _
                                & "WITH (NOLOCK) ON " _
                                & "     A.GroupCode = B.GroupCode " _
                                & "AND JournalDate >= StartDate AND JournalDate <= EndDate " _
                                & "     INNER JOIN Trx_Budget_Journal_GrpETRpt_Exclude C WITH (NOLOCK) " _
                                & "ON A.Fin_JournalCode = C.Fin_JournalCode " _
                                & "WHERE A.GroupCode = '" & clsData.GroupId & "' AND " _
                                & "Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                                & "      JournalType = 'J' AND	ISNULL(A.SubGroupCode,0) <> 0"


            dsPeriod = clsConnection.gf_ExecuteDataset(sSql)
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then sPeriodCode = .Rows(0)("Fin_Period_Code")
                    End With
                End If
            End With


            ' "0" is the sentinel for "no existing rows". In that case the result stays True and
            ' the lock record check is skipped.
            If sPeriodCode = "0" Then Exit Function

            Dim sErrorMessage As String = ""
            'Verify period code from year lock control table (Add Mode)
            If Not gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sErrorMessage) Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
            Exit Function
        End Try

    End Function

#End Region

#Region " >>>>>>>>>>>>>>>>>>>>>>>> DATA PROCESSING <<<<<<<<<<<<<<<<<<<<<<<<<<<<<< "

    ''' <summary>
    ''' Saves the listing as a full replacement of the period's exclusions, all inside one
    ''' transaction. It decides between the Insert and Update audit modes, deletes the period's
    ''' rows, writes the audit entry and inserts each complete grid row through the stored
    ''' procedure. Any failed step, or any exception, rolls back the whole save and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef sFormName As String) As Boolean

        Try
            gf_SaveRecord = True

            Dim sProcedureName As String
            Dim spSubGroupCode As SqlClient.SqlParameter
            Dim spJournalCode As SqlClient.SqlParameter
            Dim spLoginID As SqlClient.SqlParameter
            Dim sMode As String

            sProcedureName = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeInsert"

            ' If no period code comes back here, the string is empty and gf_DeleteRecord returns
            ' True without deleting anything.
            Dim sPeriodCode As String = clsExtended.IsDBStrNull(cboPeriod.Text("Fin_Period_Code"))

            ' The three parameters are created once, and each grid row only sets new Values on
            ' them before the procedure call.
            spSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            spJournalCode = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            spLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            clsConnection.gf_BeginTrans()
            Dim sFinancialYear As String = ""
            Dim sFinancialPeriod As String = ""
            sMode = ""
            clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriodCode, sFinancialYear, sFinancialPeriod)

            ' The mode must be counted before the delete below, because after it the period would
            ' always look empty and every save would be logged as Insert. A value of 0 gives
            ' "Insert", and any other value gives "Update".
            Dim iCount As Integer = pf_RetrieveCountData(sPeriodCode)

            If iCount = 0 Then
                sMode = "Insert"
            Else
                sMode = "Update"
            End If


            ' bDelete False makes the delete join this transaction. It then writes no audit entry
            ' of its own and neither commits nor rolls back.
            If Not gf_DeleteRecord(sPeriodCode, False, sFormName) Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If


            ' The financial year and period filled in by gs_RetrieveFinancialYearNPeriod are
            ' logged together with the mode.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", sFinancialYear, sFinancialPeriod, "", sMode, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            With dgListing
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)

                            ' The same completeness rule as validation applies, so blank or
                            ' half-filled rows are not inserted.
                            If (clsExtended.IsDBStrNull(.Cells("Group").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "") Then

                                spSubGroupCode.Value = .Cells("Group").Tag
                                spJournalCode.Value = .Cells("JournalNo").Tag
                                spLoginID.Value = clsData.LoginId

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, spSubGroupCode, spJournalCode, spLoginID)

                            End If
                        End With
                    Next
                End If
            End With

            ' The commit is reached only after every insert; an exception in any insert goes to
            ' the Catch and rolls back the earlier delete too.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Returns 1 if the period already has exclusion rows for the current group, otherwise 0, so it
    ''' is a presence flag rather than a count. Errors are swallowed and give 0. The save then logs
    ''' "Insert", and a standalone delete then skips its audit entry.
    ''' </summary>
    Private Function pf_RetrieveCountData(ByRef sPeriodCode As String) As Int32
        Try
            pf_RetrieveCountData = 0
            Dim dsCount As New DataSet
            Dim sSql As String = "SELECT DISTINCT Fin_Period_Code, FiscalYear, FiscalPeriod, C.StartDate , " _
            & "Fin_Period_Code FROM Trx_Budget_Journal_GrpETRpt_Exclude A WITH (NOLOCK) INNER JOIN Trx_Journal_Main B " _
            & "WITH (NOLOCK) ON " _
            & "     A.Fin_JournalCode = B.Fin_JournalCode " _
            & "     INNER JOIN M_Period C WITH (NOLOCK) ON " _
            & "     C.GroupCode = B.GroupCode AND JournalDate >= C.StartDate AND JournalDate <= C.EndDate " _
            & "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code WHERE " _
            & "B.GroupCode = '" & clsData.GroupId & "' AND Fin_Period_Code = '" & sPeriodCode & "' " _
            & "ORDER BY C.StartDate"

            dsCount = clsConnection.gf_ExecuteDataset(sSql)
            With dsCount
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then pf_RetrieveCountData = pf_RetrieveCountData + 1
                    End With
                End If
            End With
        Catch ex As Exception
            pf_RetrieveCountData = 0
        End Try
    End Function
    ''' <summary>
    ''' Removes the period's exclusion rows by calling the delete procedure with the group, the
    ''' period, and zero for the sub group and journal codes. With bDelete True it runs standalone:
    ''' it owns the transaction and writes a "Delete" audit entry, but only when rows existed. With
    ''' bDelete False, as in gf_SaveRecord, it relies on the caller's transaction and leaves commit
    ''' and rollback to the caller.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sPeriodCode As String, _
                    ByRef bDelete As Boolean, _
                    ByRef sFormName As String) As Boolean
        Try
            gf_DeleteRecord = True

            ' An empty period code returns True with no database work, so the save can continue.
            If sPeriodCode = "" Then Exit Function

            Dim sProcedureName As String = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeDelete"
            Dim spGroupCode As SqlClient.SqlParameter
            Dim spPeriodCode As SqlClient.SqlParameter
            Dim spSubGroupCode As SqlClient.SqlParameter
            Dim spJournalCode As SqlClient.SqlParameter

            spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            spSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            spJournalCode = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            If bDelete = True Then
                clsConnection.gf_BeginTrans()
                Dim sFinancialYear As String = ""
                Dim sFinancialPeriod As String = ""
                Dim iCount As Integer = pf_RetrieveCountData(sPeriodCode)
                clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriodCode, sFinancialYear, sFinancialPeriod)

                If iCount <> 0 Then
                    'Audit Trial
                    If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", sFinancialYear, sFinancialPeriod, "", "Delete", True, "") = False Then
                        clsConnection.gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If
                End If
            End If

            spGroupCode.Value = clsData.GroupId
            spPeriodCode.Value = sPeriodCode
            spSubGroupCode.Value = 0
            spJournalCode.Value = 0

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, spGroupCode, _
             spPeriodCode, spSubGroupCode, spJournalCode)

            ' The transaction is committed only when this method began it.
            If bDelete = True Then clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' On failure the transaction is rolled back only when this method owns it. In the save
            ' path, the False result makes gf_SaveRecord roll back instead.
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Attaches lookup data to the listing column that was clicked. Column 0 offers the current
    ''' group's reporting groups, and column 1 offers type 'J' journals with a sub group inside the
    ''' current period span. Any other column gets nothing. The column Tag set in gf_IntializeForm
    ''' is passed as the lookup key.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef iClickColumn As Integer, _
                                                ByRef cboPeriod As DrateTix.FMerge_LookUp)
        Try

            Dim sSQLcommand As String
            Dim sSQLWhere As String
            Dim sDescName As String
            Dim sFromPeriod, sToPeriod As String


            sSQLWhere = ""

            Select Case iClickColumn
                Case 0
                    sSQLcommand = "SELECT Fin_BudgetReportingCode, ReportingGroupCode AS Code, Description " _
                                & "FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                    sSQLWhere = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY ReportingGroupCode"
                    sDescName = "Description"
                    dgListing.AddLookupData(dgListing.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLcommand, sSQLWhere, sDescName, "", "LorbeFen", "M_ReportingGroup", True)
                Case 1
                    sFromPeriod = "0"
                    sToPeriod = "0"

                    gf_IntializeJournalControlDetail(cboPeriod, sFromPeriod, sToPeriod)

                    ' JournalNo is aliased as Description so that both cases can pass the same
                    ' description column name to AddLookupData.
                    sSQLcommand = "SELECT Fin_JournalCode, JournalNo AS Description, CONVERT(CHAR(25), JournalDate, 106) AS [Journal Date] " _
                                & "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B " _
                                & "WITH (NOLOCK) " _
                                & "ON " _
                                & "     A.GroupCode = B.GroupCode " _
                                & "And JournalDate >= StartDate And JournalDate <= EndDate "
                    sSQLWhere = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND JournalType = 'J' AND " _
                                & "      Fin_Period_Code BETWEEN '" & sFromPeriod & "' AND '" & sToPeriod & "' AND " _
                                & "      ISNULL(SubGroupCode,0) <> 0 ORDER BY JournalNo"
                    sDescName = "Description"
                    dgListing.AddLookupData(dgListing.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLcommand, sSQLWhere, sDescName, "", "", "", True)
            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a listing cell changes. An emptied cell has its Tag cleared as well, and
    ''' gf_Validate and gf_SaveRecord then treat it as missing. For column 1 with a journal code in
    ''' the Tag, the journal is looked up by that code. Its code and formatted date are copied into
    ''' the read-only date column of the same row.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef iCol As Integer, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp)

        Try
            Dim dsDescription As New DataSet()
            Dim sSQL As String
            Dim sFrom, sTo As String

            With dgListing
                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' Any non-empty string compares greater than "", so this test just means the Tag
                ' is set.
                If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    Select Case iCol
                        Case 1
                            sFrom = "0"
                            sTo = "0"
                            gf_IntializeJournalControlDetail(cboPeriod, sFrom, sTo)

                            sSQL = "SELECT Fin_JournalCode, A.SubGroupCode, Description, JournalNo, " _
                                        & "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode " _
                                        & "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B " _
                                        & "WITH (NOLOCK) ON " _
                                        & "     A.GroupCode = B.GroupCode " _
                                        & "And JournalDate >= StartDate And JournalDate <= EndDate " _
                                        & "     INNER JOIN M_Entity_Details C WITH (NOLOCK) " _
                                        & "ON A.SubGroupCode = C.Fin_Entity_Main_Code " _
                                        & "WHERE A.GroupCode = '" & clsData.GroupId & "' AND JournalType = 'J' AND " _
                                        & "      Fin_Period_Code BETWEEN '" & sFrom & "' AND '" & sTo & "' AND " _
                                        & "      ISNULL(SubGroupCode,0) <> 0 AND " _
                                        & "Fin_JournalCode = '" & .Item(1, .SelectedCells(0).RowIndex).Tag & "'"

                            dsDescription = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                            .Item(2, .SelectedCells(0).RowIndex).Tag = dsDescription.Tables(0).Rows(0).Item("Fin_JournalCode")
                            .Item(2, .SelectedCells(0).RowIndex).Value = dsDescription.Tables(0).Rows(0).Item("JournalDate")
                    End Select
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

    ''' <summary>
    ''' Filters which listing rows are visible using the two filter lookups. Rows missing either Tag
    ''' always stay visible, and ticking Show All makes every row visible. Otherwise, when both
    ''' filters are set a row must match both codes; when only one is set it must match that one;
    ''' when neither is set the row is shown. Visibility is the only thing changed, so hidden rows
    ''' are still validated and saved.
    ''' </summary>
    Public Sub gf_CheckShowAll(ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef ChkShowAll As System.Windows.Forms.CheckBox, _
                                    ByRef cboListingGrp As DrateTix.FMerge_LookUp, _
                                    ByRef cboListingJr As DrateTix.FMerge_LookUp)

        Dim i As Integer
        Dim sCheckGrpCode, sCheckJrCode As String

        With dgListing
            If .Rows.Count > 0 Then
                For i = 0 To .RowCount - 1
                    If clsExtended.IsDBStrNull(.Rows(i).Cells("Group").Tag) > "" And _
                         clsExtended.IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) > "" Then
                        If ChkShowAll.Checked = False Then
                            ' The code columns of the rows chosen in the two filter lookups, read
                            ' by column name. An empty result means that filter is not set.
                            sCheckGrpCode = clsExtended.IsDBStrNull(cboListingGrp.Text("Fin_BudgetReportingCode"))
                            sCheckJrCode = clsExtended.IsDBStrNull(cboListingJr.Text("Fin_JournalCode"))

                            If sCheckGrpCode <> "" And sCheckJrCode <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("Group").Tag) = sCheckGrpCode And _
                                    clsExtended.IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) = sCheckJrCode Then
                                    .Rows(i).Visible = True
                                Else
                                    .Rows(i).Visible = False
                                End If
                            Else
                                If sCheckGrpCode = "" And sCheckJrCode = "" Then .Rows(i).Visible = True

                                If sCheckGrpCode <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(i).Cells("Group").Tag) = sCheckGrpCode Then
                                        .Rows(i).Visible = True
                                    Else
                                        .Rows(i).Visible = False
                                    End If
                                End If

                                If sCheckJrCode <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) = sCheckJrCode Then
                                        .Rows(i).Visible = True
                                    Else
                                        .Rows(i).Visible = False
                                    End If
                                End If
                            End If


                        Else
                            .Rows(i).Visible = True
                        End If

                    Else
                        .Rows(i).Visible = True
                    End If

                Next i
            End If

            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Loads the saved pairs of the selected period. The reporting group description is shown with
    ''' its code in the Tag, and the journal number and date are shown with the journal code in both
    ''' Tags, the same layout the editing methods use. With bIsValidatedData True, the grid is left
    ''' untouched and the result only tells whether any saved rows exist.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef dgListing As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef bIsValidatedData As Boolean) As Boolean

        Try
            gf_RetrieveRecord = True

            Dim dsListing As New DataSet

            ' Joining both the reporting group and the journal to the current group keeps the
            ' listing to this group's rows. The period is found, as elsewhere, by matching the
            ' journal date to the period's range.
            Dim sSql As String = "SELECT A.SubGroupCode, B.Description, A.Fin_JournalCode, JournalNo, " _
                                & "CONVERT(CHAR(25), JournalDate, 106) AS JournalDate FROM " _
                                & "Trx_Budget_Journal_GrpETRpt_Exclude A WITH (NOLOCK) " _
                                & "INNER JOIN M_BudgetReportingGroup_Main B WITH (NOLOCK) ON " _
                                & "     A.SubGroupCode = B.Fin_BudgetReportingCode " _
                                & "     INNER JOIN Trx_Journal_Main C WITH (NOLOCK) " _
                                & "ON A.Fin_JournalCode = C.Fin_JournalCode " _
                                & "     INNER JOIN M_Period D WITH (NOLOCK) ON " _
                                & "     C.GroupCode = D.GroupCode AND JournalDate >= StartDate AND JournalDate <= EndDate " _
                                & "WHERE B.GroupCode = '" & clsData.GroupId & "' AND " _
                                & "C.GroupCode = '" & clsData.GroupId & "' AND " _
                                & "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"


            dsListing = clsConnection.gf_ExecuteDataset(sSql)

            If bIsValidatedData = True Then
                With dsListing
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
                Exit Function
            End If

            With dsListing
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Rows.Add with a count adds that many blank rows, and filling starts
                            ' at index 0. The listing must therefore be empty first, as the second
                            ' gf_IntializeForm leaves it.
                            dgListing.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count - 1
                                With dgListing.Rows(i)
                                    .Cells("Group").Value = dsListing.Tables(0).Rows(i)("Description")
                                    .Cells("Group").Tag = dsListing.Tables(0).Rows(i)("SubGroupCode")
                                    .Cells("JournalNo").Value = dsListing.Tables(0).Rows(i)("JournalNo")
                                    .Cells("JournalDate").Value = dsListing.Tables(0).Rows(i)("JournalDate")
                                    .Cells("JournalNo").Tag = dsListing.Tables(0).Rows(i)("Fin_JournalCode")
                                    .Cells("JournalDate").Tag = dsListing.Tables(0).Rows(i)("Fin_JournalCode")
                                End With
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the selected period has any exclusion rows, and 0 when it has none or the
    ''' query fails. COUNT(*) always returns one row, so the value read from the first cell is the
    ''' count.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp) As Integer
        Try
            Dim dsRecord As New DataSet
            Dim iCountRec, iResult As Integer
            Dim sSQL As String

            iCountRec = 0
            iResult = 0

            sSQL = "SELECT COUNT(*) " _
                    & "FROM Trx_Budget_Journal_GrpETRpt_Exclude A WITH (NOLOCK) INNER JOIN Trx_Journal_Main B " _
                    & "WITH (NOLOCK) ON " _
                    & "     A.Fin_JournalCode = B.Fin_JournalCode " _
                    & "     INNER JOIN M_Period C WITH (NOLOCK) ON " _
                    & "     B.GroupCode = C.GroupCode" _
                    & " AND JournalDate >= StartDate AND JournalDate <= EndDate " _
                    & "WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"

            dsRecord = clsConnection.gf_ExecuteDataset(sSQL)

            With dsRecord
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCountRec = .Rows(0)(0)
                            If iCountRec > 0 Then
                                iResult = 1
                            Else
                                iResult = 0
                            End If
                        End If
                    End With
                End If
            End With


            Return iResult


        Catch ex As Exception
            Return 0
        End Try

    End Function

#End Region

#Region " >>>>>>>>>>>>>>>>>>>>>>> DATA VALIDATION - USER SECURITY <<<<<<<<<<<<<<<<<<<<<<<< "

    ''' <summary>
    ''' Checks the user group's permission on the "BudgetTrans" form: blnIsSave True checks save
    ''' rights and False checks delete rights. An exception gives False, which denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm("BudgetTrans", FMergeBusiness.clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("BudgetTrans", FMergeBusiness.clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks process rights on the same "BudgetTrans" form key, and an exception gives False here
    ''' as well.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("BudgetTrans", FMergeBusiness.clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function

#End Region


End Class
