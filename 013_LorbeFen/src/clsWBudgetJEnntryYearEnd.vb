' Drives a year-end budget journal screen. It fills the reporting-group, entity and period
' lookups, loads the current fiscal year's budget journal lines into a grid with a tick column,
' and turns the ticked lines into a summary journal in a second grid. Balance-sheet lines are
' netted per account, while profit-and-loss lines and retained-earnings lines are folded into one
' retained-earnings line, with debit, credit and variance totals. gf_dgvResultInitialize must
' build the result grid before gf_Generate_Journal fills it by column index and name. The second
' gf_Validate then checks that the year can be closed and that the totals balance, and
' gf_ProcessReport runs the matching report. The methods share pgTransactionYearType, refreshed
' from clsData.TransactionYearType before the period choices and labels depend on it.
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Public Class clsWBudgetJEnntryYearEnd
    Inherits clsData
    ''' <summary>
    ''' Local copy of clsData.TransactionYearType. The four-lookup initializer,
    ''' gf_retrieveLookUpPeriod and the date initializer refresh it. The two-argument initializer
    ''' only reads it, so it shows whatever another method last stored.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport to build the report form it shows.
    ''' </summary>
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Used only by gf_ProcessReport to read the EndDate of the current year's last period for the
    ''' report title.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
   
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
    ''' Points the entity and reporting-group lookups at their queries for the current group, then
    ''' hands the period lookup and label to the two-argument overload.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Must run before the call to the two-argument overload at the end of this method,
            ' because that overload writes this field into the label without reading clsData
            ' itself.
            pgTransactionYearType = clsData.TransactionYearType
            With cboEntity

                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                             "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY collapses repeated Trx_Entity_History rows, so each entity appears
                ' once even when it has many history entries. It is carried inside the WhereClause
                ' text.
                .WhereClause = ("WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code")
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = ("WHERE GroupCode = '" & clsData.GroupId & "' ")
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm(cboPeriod, lblFromPeriod)
        Catch ex As Exception
            ' Any failure is reported through gclsError with the True flag, and the function
            ' returns its default False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the period lookup through clsExtended.gf_retrieveLookUpPeriod, not through this
    ''' class's method of the same name, then shows the stored year type on the label.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label) As Boolean
        Try
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Preselects a starting period of the current fiscal year in the lookup. When the year type is
    ''' exactly "Year", nothing is queried and the lookup is left untouched. Exceptions are
    ''' swallowed without a message.
    ''' </summary>
    Public Function gf_retrieveLookUpPeriod(ByRef cboFromPeriod As DrateTix.FMerge_LookUp) As Boolean

        Dim strSQLQuery As String
        Dim dsTemp As DataSet
        Dim dtTemp As DataTable

        Try
            pgTransactionYearType = clsData.TransactionYearType
            dsTemp = New DataSet

            ' Worked cases for the sort: for "Quarter", rows sort by quarter code and then latest
            ' start date first, so the first row is the last-starting period of the lowest
            ' quarter. For any other non-"Year" type, rows sort by start date, so the first row is
            ' the year's earliest period.
            If pgTransactionYearType <> "Year" Then
                strSQLQuery = "SELECT * " & _
                              "FROM M_Period WITH (NOLOCK) " & _
                              "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                              "AND       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                              "                       WHERE GroupCode = '" & clsData.GroupId & "' " & _
                              "AND                              FiscalYear = '" & clsData.CurrentYear & "') "

                If pgTransactionYearType = "Quarter" Then
                    strSQLQuery = strSQLQuery & "ORDER BY Fin_Quater_Code, StartDate DESC"

                Else
                    strSQLQuery = strSQLQuery & "ORDER BY StartDate"

                End If

                dsTemp = clsConnection.gf_ExecuteDataset(strSQLQuery)
                With dsTemp
                    ' Only the first row is used. An empty result leaves the lookup's selection as
                    ' it was.
                    If .Tables.Count > 0 Then
                        dtTemp = .Tables(0)
                        If dtTemp.Rows.Count > 0 Then
                            cboFromPeriod.ReturnID(dtTemp.Rows(0)("Fin_Period_Code"), "Fin_Period_Code")
                        End If
                        dtTemp = Nothing
                    End If
                End With
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets the date picker to the EndDate of one period that lies after the current fiscal year.
    ''' The sort order picks which period, and TOP 1 keeps only the first. Returns True when the
    ''' query ran, even if it found no row, and False only on an exception.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtpDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim strSQLQuery As String
        Dim dsTemp As DataSet
        Dim dtTemp As DataTable

        Try
            pgTransactionYearType = clsData.TransactionYearType
            ' If the current year is not found in M_Year, the subquery yields NULL and the
            ' comparison matches no rows, so the picker keeps its value. If the subquery matched
            ' more than one year, SQL Server would raise an error, and this method would return
            ' False.
            strSQLQuery = "SELECT TOP 1 * " & _
                          "FROM M_Period WITH (NOLOCK) " & _
                          "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                          "AND       Fin_Year_Code > (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "                       WHERE GroupCode = '" & clsData.GroupId & "' " & _
                          "AND                              FiscalYear = '" & clsData.CurrentYear & "') "
            ' "Year": the lowest later year code, then the highest quarter code and latest start,
            ' so the end of the next year's final period. "Quarter": the next year's lowest
            ' quarter, latest period in it, so the end of its first quarter. Any other type: the
            ' earliest later period by start date.
            If pgTransactionYearType = "Year" Then
                strSQLQuery = strSQLQuery & "ORDER BY Fin_Year_Code, Fin_Quater_Code DESC, StartDate Desc"
            Else
                If pgTransactionYearType = "Quarter" Then
                    strSQLQuery = strSQLQuery & "ORDER BY Fin_Year_Code, Fin_Quater_Code, StartDate Desc"
                Else
                    strSQLQuery = strSQLQuery & "ORDER BY StartDate"
                End If
            End If
            dsTemp = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then
                        dtpDate.Value = dtTemp.Rows(0)("EndDate")
                    End If
                    dtTemp = Nothing
                End If
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Loads journal-type "J" budget journal lines into the tick grid for the chosen reporting
    ''' group or entity and period range. M_Period is joined by date range and M_Year pins the
    ''' fiscal year to the current one. The chart-of-accounts joins climb from level four to level
    ''' one to bring back H.Type, which gf_Generate_Journal reads as "BS" or "PL".
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvAuditAdjDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboFromPeriod As FMerge_LookUp, _
                                     ByRef cboToPeriod As FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Dim strSqlQuery As String
        Dim dsData As DataSet
        Dim dtgCombo As DataGridViewCheckBoxColumn
        Try
            ' The period filter accepts the two lookups in either order. With From = 5 and To = 3,
            ' the first pair of bounds matches nothing, but the second pair selects codes 3
            ' through 5. The LEFT JOINs keep a line even when its account is missing from the
            ' hierarchy, in which case Type comes back NULL.
            strSqlQuery = "SELECT B.Fin_BudgetJournalCode, B.Fin_COA_Code, COA_Code, E.Description AS Description, " & _
                          "JournalNo,        CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode, A.Remarks, Debit, " & _
                          "       Credit, COA_LevelOne_Code, COA_Level_Code, H.Type " & _
                          "FROM Trx_Budget_Journal_Main A WITH (NOLOCK) " & _
                          "INNER JOIN Trx_Budget_Journal_Details B WITH (NOLOCK) ON " & _
                          "     A.Fin_BudgetJournalCode = B.Fin_BudgetJournalCode " & _
                          "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                          "     A.GroupCode = C.GroupCode AND C.EndDate >= JournalDate AND C.StartDate <= JournalDate " & _
                          "     INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = C.Fin_Year_Code " & _
                          "     LEFT JOIN M_COA_LevelFour E WITH (NOLOCK) ON ISNULL(B.Fin_COA_Code,0) = E.Fin_COA_Code " & _
                          "     LEFT JOIN M_COA_LevelThree F WITH (NOLOCK) ON ISNULL(E.Fin_COA_LevelThree_Code,0) = F.Fin_COA_LevelThree_Code " & _
                          "     LEFT JOIN M_COA_LevelTwo G WITH (NOLOCK) ON ISNULL(F.Fin_COA_LevelTwo_Code,0) = G.Fin_COA_LevelTwo_Code " & _
                          "     LEFT JOIN M_COA_LevelOne H WITH (NOLOCK) ON ISNULL(G.Fin_COA_LevelOne_Code,0) = H.Fin_COA_LevelOne_Code " & _
                          "WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & clsData.CurrentYear & "' AND JournalType='J' AND " & _
                          "      ISNULL(A.SubGroupCode,0) = ISNULL('" & clsExtended.IsDBStrNull(cboInvestingCo.Text("Fin_BudgetReportingCode")) & "',0) AND " & _
                          "      ISNULL(A.EntityCode,0) = ISNULL('" & clsExtended.IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) AND " & _
                          "      ((Fin_Period_Code >= '" & cboFromPeriod.Text("Fin_Period_Code") & "' AND " & _
                          "        Fin_Period_Code <= '" & cboToPeriod.Text("Fin_Period_Code") & "') OR " & _
                          "       (Fin_Period_Code >= '" & cboToPeriod.Text("Fin_Period_Code") & "' AND " & _
                          "        Fin_Period_Code <= '" & cboFromPeriod.Text("Fin_Period_Code") & "')) " & _
                          "ORDER BY JournalNo, JournalDate, B.Fin_COA_Code"

            dsData = clsConnection.gf_NewExecuteDataset(strSqlQuery)
            ' The two-state "Select" column is what gf_Generate_Journal reads to decide which
            ' lines go into the summary. Its cells hold Nothing until the user touches them.
            dtgCombo = New DataGridViewCheckBoxColumn

            With dtgCombo
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With

            With dgvAuditAdjDetails
                ' Clearing first keeps repeated loads from stacking a second "Select" column.
                ' Binding then regenerates the data columns, and the tick column is added after
                ' binding, so it lands last.
                .Columns.Clear()
                .DataSource = dsData.Tables(0)
                .DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                .RowHeadersVisible = False
                .Refresh()
                .Columns.Add(dtgCombo)
                ' Hidden columns still carry the values that gf_Generate_Journal reads by name:
                ' Fin_COA_Code for grouping and Type for the BS/PL split.
                .Columns("Fin_BudgetJournalCode").Visible = False
                .Columns("Fin_COA_Code").Visible = False
                .Columns("Remarks").Visible = False
                .Columns("COA_LevelOne_Code").Visible = False
                .Columns("COA_Level_Code").Visible = False
                .Columns("Type").Visible = False

                .Columns("COA_Code").HeaderText = "Code"
                ' Widths scale with header length. "Code" gives 4 × 13 = 52, "Description" gives
                ' 11 × 18 = 198, and "Aggregate Code" gives 14 × 10 = 140.
                .Columns("COA_Code").Width = .Columns("COA_Code").HeaderText.Length * 13
                .Columns("COA_Code").ReadOnly = True
                .Columns("Description").Width = .Columns("Description").HeaderText.Length * 18
                .Columns("Description").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 90
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 100
                .Columns("JournalDate").ReadOnly = True
                .Columns("AggregateCode").HeaderText = "Aggregate Code"
                .Columns("AggregateCode").Width = .Columns("AggregateCode").HeaderText.Length * 10
                .Columns("AggregateCode").ReadOnly = True
                .Columns("Debit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Debit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Debit").Width = 90
                .Columns("Debit").ReadOnly = True
                .Columns("Credit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Credit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Credit").Width = 90
                .Columns("Credit").ReadOnly = True
                .Columns("Select").Width = 60
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gf_IntializeForm = False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the result grid from scratch with nine columns, so it must run before
    ''' gf_Generate_Journal. That method writes into cells 0 and 1 and into the columns named Debit
    ''' and Credit. Columns 2 to 4 stay editable, the computed Debit and Credit columns are
    ''' read-only, and Type and COA_LevelOne_Code are hidden. Errors are swallowed.
    ''' </summary>
    Public Function gf_dgvResultInitialize(ByRef dgvResults As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvResults
                ' Rows are cleared before columns, so no row is left without matching cells when
                ' the columns go.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths come from header lengths. "Account Code" gives 12 × 10 = 120, and
                ' "Description" gives 11 × 45 = 495.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "COA_Code"


                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                ' Len counts the trailing space in "TB Debit ", so this is 9 × 18 = 162. The next
                ' columns reuse column 2's header length: 9 × 16 = 144 for TB Credit, and 9 × 11 =
                ' 99 for Debit and Credit.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                ' Both hidden columns take their width from column 0's header, giving 12 × 10 =
                ' 120 each.
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                .Columns(8).Name = "COA_LevelOne_Code"

            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds the summary journal from the ticked lines in a staging table, then copies it to the
    ''' result grid and totals it. Each balance-sheet account other than retained earnings gets one
    ''' row with its net. All profit-and-loss lines plus any retained-earnings lines share one row
    ''' on the retained-earnings account. Returns True only when every step completes, and False on
    ''' any exception, with no message.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgvAuditAdjDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef txtVariance As DrateTix.FMerge_TextBox) As Boolean
        Dim strSQL As String
        Dim dsData As DataSet
        Dim dtCoa As DataTable
        Dim drTemp As DataRow

        Try
            gf_Generate_Journal = False

            dsData = New DataSet
            dtCoa = New DataTable
            With dtCoa
                .Columns.Add("Fin_COA_Code", GetType(Integer))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With
            dtCoa.Rows.Clear()
            ' The grid must start empty so that the row just added at index x matches staging row
            ' x in the copy loop below.
            dgResult.Rows.Clear()

            'get Fin_COA_Code
            With dgvAuditAdjDetails
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .Rows.Count - 1
                        With .Rows(x)
                            If .Cells("Select") IsNot Nothing Then
                                If .Cells("Select").Value = True Then
                                    If .Cells("Type").Value = "BS" Then
                                        ' The retained-earnings account is left out of per-account
                                        ' netting, because the combined retained-earnings total
                                        ' below already counts it. Otherwise it would be counted
                                        ' twice.
                                        If .Cells("Fin_COA_Code").Value <> clsData.gRetainedEarning Then
                                            ' Each account is summed only once, when its first
                                            ' ticked line is met. A zero net adds no row, so later
                                            ' lines of that account repeat the sum with the same
                                            ' result.
                                            Dim y As DataRow() = dtCoa.Select("Fin_COA_Code = '" & .Cells("Fin_COA_Code").Value & "'")
                                            If y.Length = 0 Then

                                                Dim dblAmount As Double = 0

                                                For z As Integer = 0 To dgvAuditAdjDetails.Rows.Count - 1
                                                    If dgvAuditAdjDetails.Rows(z).Cells("Select").Value IsNot Nothing Then
                                                        If dgvAuditAdjDetails.Rows(z).Cells("Select").Value = True Then
                                                            If dgvAuditAdjDetails.Rows(z).Cells("Fin_COA_Code").Value = .Cells("Fin_COA_Code").Value Then
                                                                dblAmount += dgvAuditAdjDetails.Rows(z).Cells("Debit").Value - dgvAuditAdjDetails.Rows(z).Cells("Credit").Value
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                ' The sign picks the side. Lines of debit 300 and
                                                ' credit 100 net to +200, giving debit 200 and
                                                ' credit 0. A net of -150 gives debit 0 and credit
                                                ' 150.
                                                If dblAmount <> 0 Then
                                                    dtCoa.Rows.Add()
                                                    dtCoa.Rows(dtCoa.Rows.Count - 1)("Fin_COA_Code") = .Cells("Fin_COA_Code").Value
                                                    dtCoa.Rows(dtCoa.Rows.Count - 1)("COA_Code") = .Cells("COA_Code").Value
                                                    dtCoa.Rows(dtCoa.Rows.Count - 1)("Description") = .Cells("Description").Value
                                                    If dblAmount > 0 Then
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Debit") = dblAmount
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Credit") = 0
                                                    Else
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Debit") = 0
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Credit") = dblAmount * -1
                                                    End If

                                                End If

                                            End If
                                        End If
                                    End If

                                    ' Or evaluates both tests. A ticked line qualifies when it is
                                    ' on the retained-earnings account or is a "PL" account,
                                    ' whatever the BS branch above did.
                                    If .Cells("Fin_COA_Code").Value = clsData.gRetainedEarning Or .Cells("Type").Value = "PL" Then
                                        Dim y As DataRow() = dtCoa.Select("Fin_COA_Code = '" & clsData.gRetainedEarning & "'")
                                        If y.Length = 0 Then
                                            Dim dblAmount As Double = 0

                                            For z As Integer = 0 To dgvAuditAdjDetails.Rows.Count - 1
                                                If dgvAuditAdjDetails.Rows(z).Cells("Select").Value IsNot Nothing Then
                                                    If dgvAuditAdjDetails.Rows(z).Cells("Select").Value = True Then
                                                        ' Example: PL lines with debit 100 and credit 250,
                                                        ' plus a retained-earnings line with credit 50, give
                                                        ' 100 - 250 - 50 = -200. That becomes a credit of
                                                        ' 200 on the retained-earnings account.
                                                        If dgvAuditAdjDetails.Rows(z).Cells("Fin_COA_Code").Value = clsData.gRetainedEarning Or dgvAuditAdjDetails.Rows(z).Cells("Type").Value = "PL" Then

                                                            dblAmount += dgvAuditAdjDetails.Rows(z).Cells("Debit").Value - dgvAuditAdjDetails.Rows(z).Cells("Credit").Value
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If dblAmount <> 0 Then
                                                ' The code and description come from ListCOA because
                                                ' the total may be made only of profit-and-loss
                                                ' lines, none of which carries the retained-earnings
                                                ' account's details. If ListCOA has no row for it,
                                                ' nothing is added.
                                                strSQL = "SELECT Fin_COA_Code, COA_Code, Level4 " & _
                                                         "FROM ListCOA WITH (NOLOCK) " & _
                                                         "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                                         "      Fin_COA_Code = '" & clsData.gRetainedEarning & "'"
                                                dsData = clsConnection.gf_ExecuteDataset(strSQL)
                                                If dsData.Tables.Count > 0 Then
                                                    If dsData.Tables(0).Rows.Count > 0 Then
                                                        dtCoa.Rows.Add()
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Fin_COA_Code") = dsData.Tables(0).Rows(0)("Fin_COA_Code")
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("COA_Code") = dsData.Tables(0).Rows(0)("COA_Code")
                                                        dtCoa.Rows(dtCoa.Rows.Count - 1)("Description") = dsData.Tables(0).Rows(0)("Level4")

                                                        If dblAmount > 0 Then
                                                            dtCoa.Rows(dtCoa.Rows.Count - 1)("Debit") = dblAmount
                                                            dtCoa.Rows(dtCoa.Rows.Count - 1)("Credit") = 0
                                                        Else
                                                            dtCoa.Rows(dtCoa.Rows.Count - 1)("Debit") = 0
                                                            dtCoa.Rows(dtCoa.Rows.Count - 1)("Credit") = dblAmount * -1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End With
                    Next
                End If
            End With

            ' Cells 0 and 1 both get the account key as their Tag, matching the Fin_COA_Code tag
            ' on those columns in gf_dgvResultInitialize.
            With dtCoa
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .Rows.Count - 1
                        dgResult.Rows.Add()
                        With dgResult.Rows(x)
                            drTemp = dtCoa.Rows(x)
                            .Cells(0).Value = drTemp("COA_Code")
                            .Cells(1).Value = drTemp("Description")
                            .Cells(0).Tag = drTemp("Fin_COA_Code")
                            .Cells(1).Tag = drTemp("Fin_COA_Code")
                            .Cells("Debit").Value = clsExtended.FormatNumber(drTemp.Item("Debit"), False)
                            .Cells("Credit").Value = clsExtended.FormatNumber(drTemp.Item("Credit"), False)
                            drTemp = Nothing
                        End With
                    Next
                End If
            End With

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            txtVariance.TextAlign = HorizontalAlignment.Right
            ' The totals start at 0 and are rebuilt by converting each grid cell and the running
            ' text back to Double on every row. They are then formatted, and the variance is the
            ' debit text minus the credit text, so debit 1200 and credit 1000 show a variance of
            ' 200.
            numDebit.Text = 0
            numCredit.Text = 0
            txtVariance.Text = 0
            With dgResult
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .RowCount - 1
                        numDebit.Text = CType(numDebit.Text, Double) + CType(.Rows(x).Cells("Debit").Value, Double)
                        numCredit.Text = CType(numCredit.Text, Double) + CType(.Rows(x).Cells("Credit").Value, Double)
                    Next
                End If
            End With
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)
            txtVariance.Text = numDebit.Text - numCredit.Text
            txtVariance.Text = clsExtended.FormatNumber(txtVariance.Text, False)
            gf_Generate_Journal = True
        Catch ex As Exception
            gf_Generate_Journal = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the selection before lines are loaded. At least one of reporting company or entity
    ''' must be chosen, and both periods must be filled. Earlier markers are cleared first, and
    ''' checking stops at the first failure, with its marker set on the offending control.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboInvestCompany As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If cboInvestCompany.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestCompany, clsError.resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboFromPeriod.Text = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboToPeriod.Text = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gatekeeper before posting the year-end journal. A later fiscal year must exist to receive
    ''' the entries, the current period must be the last one of the current year, and the totals
    ''' must balance and be non-zero. Checks run in that order and stop at the first failure.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef numDebit As DrateTix.FMerge_TextBox, ByRef numCredit As DrateTix.FMerge_TextBox) As Boolean
        Dim strSqlQuery As String
        Dim dsData As DataSet
        Try
            dsData = New DataSet
            strSqlQuery = "SELECT * " & _
                          "FROM M_Year WITH (NOLOCK) " & _
                          "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "      Fin_Year_Code > (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "                       WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "                              FiscalYear = '" & clsData.CurrentYear & "')"
            dsData = clsConnection.gf_ExecuteDataset(strSqlQuery)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("VerifyNextYear"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' Any period in the current year whose code is greater than the current period's means
            ' the year has not reached its final period, so carrying forward is refused.
            strSqlQuery = "SELECT * " & _
                          "FROM M_Period WITH (NOLOCK) " & _
                          "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "                       WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "                              FiscalYear = '" & clsData.CurrentYear & "') AND " & _
                          "      Fin_Period_Code > (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                          "                         WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "                               Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "                                                WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "                                                      FiscalYear = '" & clsData.CurrentYear & "') AND " & _
                          "                                FiscalPeriod = '" & clsData.CurrentPeriod & "')"

            dsData.Dispose()

            dsData = clsConnection.gf_ExecuteDataset(strSqlQuery)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("ErrCarryForward"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' The formatted texts are compared, so equality relies on both totals having been
            ' formatted the same way by gf_Generate_Journal.
            If numDebit.Text <> numCredit.Text Then
                ErrorProvider.SetError(numDebit, clsError.resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' A zero on either side is rejected even when the two sides match. For example, no
            ' ticked lines gives 0 and 0, which passes the equality test above but fails here.
            If (clsExtended.IsDBNumberNull(numDebit.Text) = 0 Or clsExtended.IsDBNumberNull(numCredit.Text) = 0) Then
                ErrorProvider.SetError(numDebit, clsError.resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            Else
                gf_Validate = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs the year-end summary stored procedure and shows the report when the procedure returns a
    ''' table. A chosen reporting group takes precedence: its code is sent with entity 0. Otherwise
    ''' the subgroup is sent as 0 with the entity's code. The chosen group's or entity's text
    ''' becomes the report caption.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim strDataSetName As String
        Dim strReportName As String
        Dim strSPName As String
        Dim strReportPath As String
        ' The upper bound 4 gives five parameter slots, indices 0 through 4.
        Dim prmReportArray(4) As System.Data.SqlClient.SqlParameter
        Dim ObjDS As DataSet
        Dim strReportTitle As String
        Try
            strSPName = "Finproc_Rpt_Budget_Journal_YearEnd"
            strReportName = "Budget Journal Year End Summary Report"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportPath = "Rpt_BudgetJr_YearEnd.rdlc"

            ObjDS = New DataSet
            ' The title joins the resource text with the end date of the current year's highest
            ' period, as day, full month name and four-digit year. A missing or unconvertible date
            ' throws into the handler below, and no report is shown.
            strReportTitle = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMMM yyyy")

            prmReportArray(0) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmReportArray(1) = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmReportArray(2) = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmReportArray(3) = New SqlClient.SqlParameter("@FromFin_Period_Code", SqlDbType.Int)
            prmReportArray(4) = New SqlClient.SqlParameter("@ToFin_Period_Code", SqlDbType.Int)

            prmReportArray(0).Value = clsData.GroupId
            If cboGroup.Text.Trim <> "" Then
                prmReportArray(1).Value = cboGroup.Text("Fin_BudgetReportingCode")
                prmReportArray(2).Value = 0
            Else
                prmReportArray(1).Value = 0
                prmReportArray(2).Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            prmReportArray(3).Value = cboFromPeriod.Text("Fin_Period_Code")
            prmReportArray(4).Value = cboToPeriod.Text("Fin_Period_Code")

            ObjDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, prmReportArray)
            If ObjDS.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ObjDS, strReportName, strDataSetName, strReportPath, IIf(cboGroup.Text.Trim <> "", cboGroup.Text, cboEntity.Text), strReportTitle))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


End Class
