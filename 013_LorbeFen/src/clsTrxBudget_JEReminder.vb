' Sets up the lookup controls and grids for a budget journal reminder screen, and reads the
' journal data they show from the database. The lookups get a connection string and SQL fragments
' that are limited to the current group. The journal grid lists budget journals of type J in the
' current fiscal year that have reminder rows, with a Process button on each row. A stored
' procedure fills a second grid with the segment lines for the chosen journal codes. The
' six-lookup initializer must set pgTransactionYearType before the two-argument overload copies it
' into the period label.
Imports System.Data.SqlClient
Imports DrateTix

Public Class clsTrxBudget_JEReminder
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Set from TransactionYearType by the six-lookup initializer and shown by the two-argument
    ''' overload. Calling that overload on its own shows whatever value this field holds at that
    ''' time.
    ''' </summary>
    Public pgTransactionYearType As String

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
    ''' The year type is stored first because the last step, the two-argument overload, writes it to
    ''' the label. cboInvestingCo and cboGroup get the same reporting-group setup. cboEntity gets
    ''' every entity in the group, while cboEntitySec gets only entities that appear in the history
    ''' table. Any exception goes to the shared error handler, which stops the remaining steps.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntitySec As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            'initialize period lookup
            pgTransactionYearType = TransactionYearType

            gf_intializeEntity(cboEntity)
            gf_intializeReportingGrp(cboInvestingCo)

            With cboEntitySec
                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                ' The inner join drops entities that have no history rows, and IsNull turns a
                ' missing subgroup into an empty string for the lookup.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " _
                             & "FROM Trx_Entity_History WITH (NOLOCK) " _
                             & "Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' The GROUP BY is placed in the where fragment. It collapses the many history rows
                ' of one entity into a single lookup row for each code, description and subgroup.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            ' This gets the same reporting-group query as cboInvestingCo, so both lookups list the
            ' same choices.
            gf_intializeReportingGrp(cboGroup)
            gf_IntializeForm(cboPeriod, lblFromPeriod)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function
    ''' <summary>
    ''' If the period lookup fails, the error is reported and the label keeps its old text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            'initialize period lookup
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod)

            ' Shows the year type stored by the six-lookup overload. This line runs only if the
            ' period lookup call above does not throw.
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Lists every entity of the current group, sorted by description. The six-lookup initializer
    ''' calls it for cboEntity.
    ''' </summary>
    Public Function gf_intializeEntity(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            'initialize entity lookup
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "

                .WhereClause = "WHERE Group_Code='" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Configures a lookup with the budget reporting groups of the current group, sorted by their
    ''' reporting code. The six-lookup initializer uses it for two controls.
    ''' </summary>
    Private Function gf_intializeReportingGrp(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        Try
            'initialize reporting group lookup
            With cboGroup

                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "

                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Loads budget journals into dgJournal. When Show All is checked, it loads every type J
    ''' journal of the current fiscal year. When it is not checked, it narrows the list to the
    ''' selected subgroup, entity and period. A journal appears only if it has a reminder row and
    ''' its date falls between the start and end of a period row of the same group. Returns True
    ''' when loading succeeds and False when any step throws.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim dsJournal As DataSet
            Dim sSQL As String
            Dim btnAdjust As DataGridViewButtonColumn

            If chkShowAll.Checked = True Then
                ' When a subgroup or entity master row is missing, ISNULL shows '-'. Style 106 in
                ' CONVERT prints the date as day, abbreviated month and year.
                sSQL = "SELECT A.Fin_BudgetJournalCode, A.GroupCode, A.SubGroupCode, A.EntityCode, ISNULL(F.Description, '-') AS Description, " _
                            & "       ISNULL(G.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, " _
                            & "       JournalType, AggregateCode, FiscalPeriod, Remarks, MainJEJournalNo " _
                            & "FROM Trx_Budget_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Budget_Journal_Reminder B WITH (NOLOCK) ON " _
                            & "     A.Fin_BudgetJournalCode = B.Fin_BudgetJournalCode " _
                            & "     INNER JOIN M_Period D WITH (NOLOCK) ON " _
                            & "     A.GroupCode = D.GroupCode AND JournalDate >= D.StartDate AND JournalDate <= D.EndDate " _
                            & "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " _
                            & "     LEFT JOIN M_BudgetReportingGroup_Main F WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = F.Fin_BudgetReportingCode " _
                            & "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " _
                            & "WHERE A.GroupCode='" & clsData.GroupId & "' AND FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "' AND JournalType='J' ORDER BY JournalNo, FiscalPeriod"
            Else
                ' The selected codes are compared with null journal codes mapped to 0. For
                ' example, choosing entity 12 gives ISNULL(A.EntityCode,0) = ISNULL('12',0), which
                ' keeps only journals whose entity is 12.
                sSQL = "SELECT A.Fin_BudgetJournalCode, A.GroupCode, A.SubGroupCode, A.EntityCode, ISNULL(F.Description, '-') AS Description, " _
                            & "       ISNULL(G.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, " _
                            & "       JournalType, AggregateCode, FiscalPeriod, Remarks, MainJEJournalNo " _
                            & "FROM Trx_Budget_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Budget_Journal_Reminder B WITH (NOLOCK) ON " _
                            & "     A.Fin_BudgetJournalCode = B.Fin_BudgetJournalCode " _
                            & "     INNER JOIN M_Period D WITH (NOLOCK) ON " _
                            & "     A.GroupCode = D.GroupCode AND JournalDate >= D.StartDate AND JournalDate <= D.EndDate " _
                            & "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " _
                            & "     LEFT JOIN M_BudgetReportingGroup_Main F WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = F.Fin_BudgetReportingCode " _
                            & "     LEFT JOIN M_Entity_Main G WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = G.Fin_Entity_Main_Code " _
                            & "WHERE A.GroupCode='" & clsData.GroupId & "' AND FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "' AND JournalType='J' AND " _
                            & "      ISNULL(A.SubGroupCode,0) = ISNULL('" & Replace(cboInvestingCo.Text("Fin_BudgetReportingCode"), "'", "''") & "',0) AND " _
                            & "      ISNULL(A.EntityCode,0) = ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) ORDER BY JournalNo, FiscalPeriod"
            End If

            ' Only the first table of the result is bound below.
            dsJournal = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            ' UseColumnTextForButtonValue makes every button show the same "process" caption,
            ' whatever the row holds.
            btnAdjust = New DataGridViewButtonColumn

            With btnAdjust
                .HeaderText = "Process"
                .Name = "Process"
                .Text = "process"
                .UseColumnTextForButtonValue = True
                .ReadOnly = False
                .Width = 60
            End With

            With dgJournal
                ' Columns are cleared before the new table is bound, so reloading does not add a
                ' second Process column. The button column is added after the bound columns, so it
                ' appears last.
                .Columns.Clear()
                .DataSource = dsJournal.Tables(0)
                .Refresh()

                .Columns.Add(btnAdjust)
                ' The hidden key and code columns stay in each row, where code handling the row
                ' can still read them.
                .Columns("Fin_BudgetJournalCode").Visible = False    'Set visible to false  
                .Columns("GroupCode").Visible = False    'Set visible to false  
                .Columns("SubGroupCode").Visible = False    'Set visible to false  
                .Columns("EntityCode").Visible = False    'Set visible to false  
                .Columns("JournalType").Visible = False    'Set visible to false  
                .Columns("FiscalPeriod").Visible = False    'Set visible to false  
                .Columns("Remarks").Visible = False    'Set visible to false  
                .Columns("MainJEJournalNo").Visible = False    'Set visible to false  

                .Columns("Description").HeaderText = "Group"
                .Columns("Description").Width = 135
                .Columns("Description").ReadOnly = True
                .Columns("Entity").Width = 135
                .Columns("Entity").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 90
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 100
                .Columns("JournalDate").ReadOnly = True
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = 120
                .Columns("AggregateCode").ReadOnly = True
            End With

            dgJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' This period filter applies only in the narrowed mode. With Show All checked,
            ' journals from every period of the year stay visible.
            If chkShowAll.Checked = False Then
                Dim dtJournal As DataTable = dgJournal.DataSource

                ' The grid binds to the table's default view, so the row filter hides rows without
                ' removing them from the table.
                dtJournal.DefaultView.RowFilter = "FiscalPeriod = " & cboPeriod.Text & ""

                dgJournal.DataSource = dtJournal
            End If

            Return True
        Catch ex As Exception

            Return False

        End Try
    End Function

    ''' <summary>
    ''' Clears dgResult and refills it from Movement_BudgetReversal_Segment. The procedure receives
    ''' the current group, the Fin_Period_Code of the selected period, sFinCode (up to 500
    ''' characters) and iReclassType. Returns True when it finishes, and reports any exception
    ''' through the shared error handler.
    ''' </summary>
    Public Function gf_Generate_JournalSegment(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinCode As String, ByRef iReclassType As Integer, ByRef blnFromOtherSQLTrans As Boolean) As Boolean

        Try
            '@GroupCode int, 
            '@FinPeriodCode int, 
            '@Fin_BudgetJournalCode NVarChar(500), 
            '@iType
            Dim iIndex As Integer
            Dim spName As String = "Movement_BudgetReversal_Segment"
            Dim dsJournal As New DataSet
            Dim oRow As DataGridViewRow
            Dim oParamGroupCode As SqlParameter
            Dim oParamPeriod As SqlParameter
            Dim oParamBudgetJournalCode As SqlParameter
            ' Rows are cleared before the call, so an exception later in the method leaves the
            ' grid empty or only partly filled.
            dgResult.Rows.Clear()
            Dim oParamType As SqlParameter
            oParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            oParamPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            oParamBudgetJournalCode = New SqlParameter("@Fin_BudgetJournalCode", SqlDbType.NVarChar, 500)
            oParamType = New SqlParameter("@iType", SqlDbType.Int)

            oParamGroupCode.Value = GroupId

            oParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            oParamBudgetJournalCode.Value = sFinCode
            oParamType.Value = iReclassType

            ' The flag chooses which overload of gf_ExecuteStoredProcedureDataSet runs. The second
            ' overload takes a leading True.
            If blnFromOtherSQLTrans = False Then
                dsJournal = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, oParamGroupCode, oParamPeriod, oParamBudgetJournalCode, oParamType)
            Else
                dsJournal = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, spName, oParamGroupCode, oParamPeriod, oParamBudgetJournalCode, oParamType)
            End If


            Dim dsJE As DataSet = dsJournal

            If dsJE.Tables.Count > 0 Then
                Dim dtJournal As DataTable = dsJE.Tables(0)

                If dtJournal.Rows.Count > 0 Then
                    ' Adds one grid row per result row. Cells 0 and 1 show the account code and
                    ' description, and both tags hold Fin_COA_Code.
                    For iIndex = 0 To dtJournal.Rows.Count - 1
                        Dim oRowSegment As DataRow = dtJournal.Rows(iIndex)

                        dgResult.Rows.Add(1)

                        oRow = dgResult.Rows(dgResult.RowCount - 1)

                        oRow.Cells(0).Value = oRowSegment("COA_Code")
                        oRow.Cells(1).Value = oRowSegment("Description")

                        oRow.Cells(0).Tag = oRowSegment("Fin_COA_Code")
                        oRow.Cells(1).Tag = oRowSegment("Fin_COA_Code")
                        ' Amounts are rounded to whole numbers before formatting. Math.Round
                        ' rounds halves to the even neighbour by default, so 1234.5 becomes 1234
                        ' and 1235.5 becomes 1236.
                        oRow.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(Math.Round(oRowSegment("Debit"), 0))
                        oRow.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(Math.Round(oRowSegment("Credit"), 0))

                        ' Cells 4 to 6 receive only tags (industry, customer location and customer
                        ' asset codes). Their displayed values stay unset.
                        oRow.Cells(4).Tag = oRowSegment("Fin_IndustriesCode")
                        oRow.Cells(5).Tag = oRowSegment("Fin_Customer_Location")
                        oRow.Cells(6).Tag = oRowSegment("Fin_Customer_Assets")
                    Next
                End If
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function
    ''' <summary>
    ''' Checks the "BudgetTrans" process permission for the current user group and returns its
    ''' result. The first assignment to the function name is replaced by the Return. When the check
    ''' throws, the error is reported with False as the second argument and the function returns
    ''' False.
    ''' </summary>
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            Return gf_ValidateAllowProcessForm("BudgetTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

End Class
