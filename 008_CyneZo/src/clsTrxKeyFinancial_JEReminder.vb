' Supports a key-financial journal reminder wizard by configuring lookups for entities, reporting
' groups and periods, loading reminder journals into a grid with a Process button column, and
' filling a result grid from a segment stored procedure. The six-lookup form overload has to run
' first, because it captures the transaction year type into pgTransactionYearType before the
' period overload writes that field into the label. gf_WizardJournalInitialize reads the entity,
' investing company and period lookups prepared here, and gf_Generate_JournalSegment reads the
' period lookup. All queries are scoped by the shared GroupId of clsData, and lookup values placed
' in SQL text pass through lf_QuoteText.
Imports System.Data.SqlClient
Public Class clsTrxKeyFinancial_JEReminder
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Holds the year type captured by the six-lookup overload; the period overload displays it, so
    ''' it is empty if that overload has not run on this instance.
    ''' </summary>
    Public pgTransactionYearType As String


#Region "Function"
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

#End Region

#Region "Business Logic"

    ''' <summary>
    ''' Configures the inputs in order: entity and investing-company lookups, then the
    ''' entity-with-history lookup, the group lookup, and last the period lookup and label.
    ''' Exceptions go to the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntitySec As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Captured before the period overload is called below, since that overload writes this
            ' value into the label.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            gf_intializeEntity(cboEntity)
            ' The investing-company lookup gets the same reporting-group query as cboGroup.
            gf_intializeReportingGrp(cboInvestingCo)

            With cboEntitySec
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Joining history to the entity master lists only entities that have history rows;
                ' GROUP BY collapses repeated history rows to one row per code, description and
                ' subgroup, and IsNull turns a missing subgroup into an empty string.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) ON " & _
                             "Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' GroupId is concatenated into the filter, so the lookup lists only rows of the
                ' current group.
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' " & _
                                "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            gf_intializeReportingGrp(cboGroup)



            gf_IntializeForm(cboPeriod, lblFromPeriod)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Any exception from the period lookup or the label is reported through the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            ' The period lookup is filled by the shared clsExtended helper before the label is set
            ' from the captured year type.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod)
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists the current group's entities by description; unlike the form overloads, any exception
    ''' here is discarded without a report.
    ''' </summary>
    Public Function gf_intializeEntity(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Try

            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "WHERE Group_Code='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Used for both cboGroup and cboInvestingCo; exceptions are discarded silently.
    ''' </summary>
    Private Function gf_intializeReportingGrp(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        Try

            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns True once the grid is rebuilt and False on any exception, with no report.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim ds As DataSet
            Dim strEntity As String
            Dim colButton As DataGridViewButtonColumn
            Dim cbo As DrateTix.FMerge_DataGridViewEntry
            Dim dtcJournalTemplate As DataTable


            ' Show-all lists every type J journal of the group up to the current year; otherwise
            ' only the current year, narrowed to the selected investing company and entity here
            ' and to the selected period after binding.
            If chkShowAll.Checked = True Then

                ' The inner joins keep only journals that have a reminder row and whose date falls
                ' inside one of the group's periods; the left joins keep journals lacking a
                ' reporting group or entity and show '-' for them. Style 106 renders the date as
                ' day, short month name and year.
                strEntity = "SELECT A.Fin_BI_KeyFinan_Journal_Code, A.GroupCode, A.Fin_BI_ReportingCode, A.EntityCode, " & _
                            "       ISNULL(F.Description, '-') AS Description, ISNULL(G.Description, '-') AS Entity, JournalNo, " & _
                            "       CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, AggregateCode, FiscalPeriod, Remarks, " & _
                            "       MainJEJournalNo " & _
                            "FROM Trx_BI_KeyFinancial_Journal_Main A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_BI_KeyFinancial_Journal_Reminder B WITH (NOLOCK) ON" & _
                            "      A.Fin_BI_KeyFinan_Journal_Code = B.Fin_BI_KeyFinan_Journal_Code " & _
                            "     INNER JOIN M_Period D WITH (NOLOCK) ON" & _
                            "      A.GroupCode = D.GroupCode AND JournalDate >= D.StartDate AND JournalDate <= D.EndDate " & _
                            "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                            "     LEFT JOIN M_BI_ReportingGroup_Main F WITH (NOLOCK) ON ISNULL(A.Fin_BI_ReportingCode,0) = F.Fin_BI_ReportingCode " & _
                            "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " & _
                            "WHERE A.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND FiscalYear <= '" & FMergeBusiness.clsData.CurrentYear & "' AND JournalType='J' ORDER BY JournalNo, FiscalPeriod"
            Else

                ' The quoted lookup values are string literals and never NULL, so ISNULL only acts
                ' on the column side, where a NULL code becomes 0 before comparison.
                strEntity = "SELECT A.Fin_BI_KeyFinan_Journal_Code, A.GroupCode, A.Fin_BI_ReportingCode, A.EntityCode, " & _
                            "       ISNULL(F.Description, '-') AS Description, ISNULL(G.Description, '-') AS Entity, JournalNo, " & _
                            "       CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, AggregateCode, FiscalPeriod, Remarks, " & _
                            "       MainJEJournalNo " & _
                            "FROM Trx_BI_KeyFinancial_Journal_Main A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_BI_KeyFinancial_Journal_Reminder B WITH (NOLOCK) ON" & _
                            "      A.Fin_BI_KeyFinan_Journal_Code = B.Fin_BI_KeyFinan_Journal_Code " & _
                            "     INNER JOIN M_Period D WITH (NOLOCK) ON" & _
                            "      A.GroupCode = D.GroupCode AND JournalDate >= D.StartDate AND JournalDate <= D.EndDate " & _
                            "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                            "     LEFT JOIN M_BI_ReportingGroup_Main F WITH (NOLOCK) ON ISNULL(A.Fin_BI_ReportingCode,0) = F.Fin_BI_ReportingCode " & _
                            "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " & _
                            "WHERE A.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND FiscalYear = '" & FMergeBusiness.clsData.CurrentYear & "' AND JournalType='J' AND " & _
                            "      ISNULL(A.Fin_BI_ReportingCode,0) = ISNULL('" & lf_QuoteText(cboInvestingCo.Text("Fin_BI_ReportingCode")) & "',0) AND " & _
                            "      ISNULL(A.EntityCode,0) = ISNULL('" & lf_QuoteText(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) ORDER BY JournalNo, FiscalPeriod"

            End If


            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strEntity)

            ' Built fresh on each call; UseColumnTextForButtonValue makes every row's button show
            ' the Text value.
            colButton = New DataGridViewButtonColumn()
            With colButton
                .HeaderText = "Process"
                .Name = "Process"
                .Text = "process"
                .UseColumnTextForButtonValue = True
                .ReadOnly = False
                .Width = 60
            End With
            cbo = dgJournal
            With cbo
                ' Clearing first stops button columns from earlier calls piling up; the button is
                ' added after binding so it follows the data columns.
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()
                .Columns.Add(colButton)

                ' Hidden columns stay in the bound table, so the period RowFilter below can still
                ' test FiscalPeriod.
                .Columns("Fin_BI_KeyFinan_Journal_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Fin_BI_ReportingCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("JournalType").Visible = False
                .Columns("FiscalPeriod").Visible = False
                .Columns("Remarks").Visible = False
                .Columns("MainJEJournalNo").Visible = False

                ' Each visible data column is set read-only, while the Process button column is
                ' left not read-only.
                .Columns("Description").HeaderText = "Group"
                .Columns("Description").Width = 160
                .Columns("Description").ReadOnly = True

                .Columns("Entity").Width = 160
                .Columns("Entity").ReadOnly = True

                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 90
                .Columns("JournalNo").ReadOnly = True

                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 120
                .Columns("JournalDate").ReadOnly = True

                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = 120
                .Columns("AggregateCode").ReadOnly = True
            End With
            dgJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' Period narrowing happens on the client: the DataTable bound above is taken back and
            ' its DefaultView filtered, which is what a grid bound to a table shows. With period
            ' text 3 the filter reads FiscalPeriod = 3 and hides rows of other periods.
            If chkShowAll.Checked = False Then
                dtcJournalTemplate = dgJournal.DataSource
                ' The period text is inserted unquoted; an empty text leaves an incomplete
                ' expression that throws, and the method then returns False.
                dtcJournalTemplate.DefaultView.RowFilter = "FiscalPeriod = " & cboPeriod.Text & ""
                dgJournal.DataSource = dtcJournalTemplate
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgResult from the segment procedure for one journal code, period and reclass type.
    ''' The grid must already define at least seven columns, since rows are added unbound and cells
    ''' 0 to 6 are set by index. On an exception it reports and returns the default False.
    ''' </summary>
    Public Function gf_Generate_JournalSegment(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinCode As String, ByRef iReclassType As Integer, ByRef blnFromOtherSQLTrans As Boolean) As Boolean
        Const cProcedureName As String = "Movement_BI_KeyFinancialReversal_Segment"
        Dim i As Integer
        Dim lodtsSegmentData As New DataSet
        Dim lopm_Group_Code As SqlParameter
        Dim lopm_FinPeriod_Code As SqlParameter
        Dim lopm_Fin_KeyFin_Code As SqlParameter
        Dim lopm_iType As SqlParameter
        Dim lodtbSegment As DataTable
        Dim drData As DataRow
        Dim row As DataGridViewRow

        Try

            ' Cleared first so an empty or failed result leaves no stale rows.
            Call dgResult.Rows.Clear()

            lopm_Group_Code = New SqlParameter("@GroupCode", SqlDbType.Int)
            lopm_FinPeriod_Code = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            lopm_Fin_KeyFin_Code = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.NVarChar, 500)
            lopm_iType = New SqlParameter("@iType", SqlDbType.Int)

            lopm_Group_Code.Value = FMergeBusiness.clsData.GroupId
            ' The period parameter takes the Fin_Period_Code column of the selected lookup row,
            ' not its display text.
            lopm_FinPeriod_Code.Value = cboPeriod.Text("Fin_Period_Code")
            lopm_Fin_KeyFin_Code.Value = sFinCode
            lopm_iType.Value = iReclassType

            ' Both branches run the same procedure with the same parameters; the second uses the
            ' overload with a leading True, chosen when blnFromOtherSQLTrans is set.
            If blnFromOtherSQLTrans = False Then
                lodtsSegmentData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, cProcedureName, lopm_Group_Code, lopm_FinPeriod_Code, lopm_Fin_KeyFin_Code, lopm_iType)
            Else
                lodtsSegmentData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, cProcedureName, lopm_Group_Code, lopm_FinPeriod_Code, lopm_Fin_KeyFin_Code, lopm_iType)
            End If

            With lodtsSegmentData
                ' With no table or no rows the grid stays cleared and the method still returns
                ' True.
                If .Tables.Count > 0 Then
                    lodtbSegment = .Tables(0)

                    If lodtbSegment.Rows.Count > 0 Then
                        For i = 0 To lodtbSegment.Rows.Count - 1
                            drData = lodtbSegment.Rows(i)

                            ' Rows.Add(1) appends one empty row, which is then taken as the last
                            ' row and filled.
                            dgResult.Rows.Add(1)
                            row = dgResult.Rows(dgResult.RowCount - 1)
                            row.Cells(0).Value = drData("COA_Code")
                            row.Cells(1).Value = drData("Description")
                            ' Both visible cells keep Fin_COA_Code in their Tag while showing code
                            ' and description.
                            row.Cells(0).Tag = drData("Fin_COA_Code")
                            row.Cells(1).Tag = drData("Fin_COA_Code")
                            ' Amounts are rounded to whole units before formatting; Math.Round
                            ' defaults to banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                            row.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(Math.Round(drData("Debit"), 0), False)
                            row.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(Math.Round(drData("Credit"), 0), False)

                            'Assign hidden value
                            row.Cells(4).Tag = drData("Fin_IndustriesCode")
                            row.Cells(5).Tag = drData("Fin_Customer_Location")
                            row.Cells(6).Tag = drData("Fin_Customer_Assets")
                        Next
                    End If
                    lodtbSegment = Nothing
                End If
            End With
            lodtsSegmentData = Nothing

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' The initial True is replaced by the form-permission result for KeyFinanceTrans against the
    ''' user's group; an exception is reported and yields False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        'Validate current user system admin or group security
        'System admin is allowed to access all the process form
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("KeyFinanceTrans", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside a single-quoted SQL literal, so O'Brien becomes
    ''' O''Brien; Nothing or DBNull gives an empty string.
    ''' </summary>
    Private Shared Function lf_QuoteText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
#End Region

End Class
