' Lists journals and audit adjustments that have reminder rows, produces their reversal lines into
' entry grids, and prints a summary report of audit adjustments. The gf_IntializeForm overloads
' configure lookup controls with split SQL pieces. gf_WizardJournalInitialize loads the candidate
' journals with a Process button. The result grid must first be laid out by gf_ReversalInitialize
' or gf_dgvResultInitialize, because gf_Generate_JournalSegment and gf_Generate_Journal write
' cells by index. On the detail path, ticked lines from the detail grid are netted by
' gf_Generate_Journal and checked by gf_Validate. Shared state is pgTransactionYearType plus the
' globals gCompanyCode, gCurrentYear, gCurrentPeriod and gRetainedEarning.
Imports System.Data.SqlClient
Imports System.Collections.Generic
''' <summary>
''' All database reads go through gf_ExecuteStoredProcedureDataSet. It is called here both for
''' stored procedures and for plain SQL text, chosen by the CommandType argument. Results are always
''' taken from the first table of the returned DataSet.
''' </summary>
Public Class clsTrxReversalJournalReminder
    Inherits clsData
    ''' <summary>
    ''' Copied from gTransactionYearType at the start of the initialisers and of
    ''' gf_retrieveLookUpPeriod. It is then compared with "Year" and "Quarter" to choose the ORDER
    ''' BY of the period queries, and it is shown as the text of the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport, to fetch the EndDate of the last period of the current year
    ''' for the report title.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Renders the summary report in gf_ProcessReport; its result is handed to ShowForm.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView

#Region "validate data & save data"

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
#Region "Function Initialized Form"
    ''' <summary>
    ''' Sets up the journal-list screen. Each lookup gets a connection string, a select part, a
    ''' where part that starts with WHERE, an ORDER BY part and the column named as its return
    ''' value. After that, the two-argument overload fills the period lookup and the label. Any
    ''' exception is passed to gclsError.gf_ErrorHandler with True as its second argument.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef lblFromPeriod As Label, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntitySec As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Try

            ' Must run before the call at the end of this method, because that overload writes
            ' pgTransactionYearType into lblFromPeriod.
            pgTransactionYearType = gTransactionYearType
            gf_intializeEntity(cboEntity)

            ' The investing-company lookup offers only the current company's entities flagged
            ' IsGroup='True'. gf_WizardJournalInitialize later reads its Fin_Entity_Main_Code to
            ' match a journal's SubGroupCode.
            With cboInvestingCo
                .ConnectionString = strConnection
                ' Description is joined from M_Entity_Details, so an entity with no details row is
                ' dropped by the INNER JOIN and never appears in this list.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "From M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK)" & _
                             " ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' Offers only entities that have at least one Trx_Entity_History row. ISNULL turns a
            ' missing SubGroup_Code into an empty string, so the column is never null.
            With cboEntitySec
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                             "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "Inner Join M_Entity_Main WITH (NOLOCK) " & _
                             "ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY is carried inside WhereClause, so an entity with several history
                ' rows still appears once. Anything appended between the where part and OrderBy
                ' must be valid after a GROUP BY.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' " & _
                               "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            ' Uses the same query, filter and order as the investing-company lookup, so both
            ' controls list the same group-level entities.
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "From M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK)" & _
                             " ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' Same history-based entity list as cboEntitySec, grouped the same way so each entity
            ' appears once.
            With cboAggregate
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                             "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' " & _
                               "GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            ' Fills the period lookup and the label. It relies on pgTransactionYearType having
            ' been set a few lines above.
            gf_IntializeForm(cboPeriod, lblFromPeriod)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the period lookup through clsExtended.gf_retrieveLookUpPeriod, passing an empty string
    ''' as its second argument. The label shows whatever pgTransactionYearType holds. If this
    ''' overload is called on its own, the field has not been refreshed from gTransactionYearType,
    ''' so the label shows the value left by an earlier initialiser, or nothing on a new instance.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean

        Try
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Unlike the history-based lookups, this lists every M_Entity_Main row of the current company,
    ''' including entities with no history, sorted by Description.
    ''' </summary>
    Public Function gf_intializeEntity(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main"

                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
        End Try
    End Function
#End Region
#Region "Rollback"
    ''' <summary>
    ''' Lists ordinary journals (JournalType 'J') that have a Trx_Journal_Reminder row, for the
    ''' current company and any fiscal year up to the current one. Each row gets a Process button
    ''' column. When chkShowAll is clear, the list is narrowed on the server to the chosen investing
    ''' company or entity, and on the client to the chosen period. The overload is chosen by
    ''' argument order: here the CheckBox comes before cboInvestingCo, while the audit-adjustment
    ''' overload takes them the other way round.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, Optional ByRef sFilter As String = "") As Boolean
        Try
            Dim sSQL As String
            ' The RIGHT OUTER JOIN keeps journals whose EntityCode has no M_Entity_Main row, and
            ' they show '-' as Entity. The left join to E shows '-' as Description when
            ' SubGroupCode has no details row. The WHERE conditions pin JournalDate inside both
            ' the year's and the period's date range, which ties each journal to exactly one
            ' M_Period row and so gives its FiscalPeriod. The INNER JOIN to F keeps only journals
            ' with a reminder row, and repeats a journal once per reminder row. Style 106 renders
            ' the date as day, abbreviated month and year.
            sSQL = "SELECT B.Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(E.Description, '-') AS Description, " & _
                   "       ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, " & _
                   "       AggregateCode, FiscalPeriod, AggregateEntityCode, AggregateGroupCode, B.Remarks " & _
                   "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
                   "     M_Period C INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON " & _
                   "     JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode " & _
                   "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON B.SubGroupCode = E.Fin_Entity_Main_Code ON " & _
                   "     A.Fin_Entity_Main_Code = B.EntityCode " & _
                   "     INNER JOIN Trx_Journal_Reminder F WITH (NOLOCK) ON F.Fin_JournalCode =B.Fin_JournalCode" & _
                   " WHERE B.GroupCode=@GroupCode AND FiscalYear <= @CurrentYear AND " & _
                   "       D.StartDate <= JournalDate AND D.EndDate >= JournalDate AND " & _
                   "       C.EndDate >= JournalDate AND C.StartDate <= JournalDate AND JournalType='J' "

            ' Values go in as text parameters, so SQL Server converts them when they are compared
            ' with the numeric key and year columns.
            Dim lstParams As New List(Of SqlClient.SqlParameter)
            lstParams.Add(pf_TextParameter("@GroupCode", gCompanyCode))
            lstParams.Add(pf_TextParameter("@CurrentYear", gCurrentYear))

            ' Either match is enough: a journal is kept if its SubGroupCode equals the chosen
            ' investing company or its EntityCode equals the chosen entity. The fragment starts
            ' with AND and ends with a space, which relies on the base text ending in a space
            ' after 'J'. The ORDER BY is appended last so this optional filter can sit before it.
            If chkShowAll.Checked = False Then
                sSQL &= "AND (B.SubGroupCode = @InvestingCo OR B.EntityCode = @EntityCode) "
                lstParams.Add(pf_TextParameter("@InvestingCo", cboInvestingCo.Text("Fin_Entity_Main_Code")))
                lstParams.Add(pf_TextParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")))
            End If

            sSQL &= "ORDER BY JournalNo, FiscalPeriod "

            Dim dsGenerate As New DataSet
            dsGenerate = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lstParams.ToArray())

            ' UseColumnTextForButtonValue makes every row's button show "process" instead of a
            ' cell value.
            Dim colAddButton As New DataGridViewButtonColumn
            With colAddButton
                .HeaderText = "Process"
                .Name = "Process"
                .Text = "process"
                .UseColumnTextForButtonValue = True
                .ReadOnly = False
                .Width = 60
            End With
            With dgJournal
                ' Clearing before rebinding drops the unbound Process column from an earlier load.
                ' Without it, each reload would add one more button column. The button is added
                ' after binding, so it ends up as the last column.
                .Columns.Clear()
                .DataSource = dsGenerate.Tables(0)
                .Refresh()

                .Columns.Add(colAddButton)
                ' Columns are found by the aliases in the SELECT above. Renaming an alias in the
                ' query makes these lines throw, and the method then returns False.
                .Columns("Fin_JournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("FiscalPeriod").Visible = False
                .Columns("AggregateEntityCode").Visible = False
                .Columns("AggregateGroupCode").Visible = False
                .Columns("Remarks").Visible = False
                ' This Description comes from M_Entity_Details through SubGroupCode, which is why
                ' its header is "Group"; the entity's own name is in the Entity column.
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
            If chkShowAll.Checked = False Then
                ' Only the view is filtered, so the bound table still holds every period. The
                ' filter is built from the period lookup's text: text 3 gives "FiscalPeriod = 3",
                ' which hides rows of other periods. The text must therefore be a value the
                ' DataView expression can compare with FiscalPeriod.
                Dim Grid As DataTable = dgJournal.DataSource
                Grid.DefaultView.RowFilter = "FiscalPeriod = " & cboPeriod.Text & ""
                dgJournal.DataSource = Grid
            End If
            Return True

        Catch ex As Exception
            ' Any exception, whether from the query, a missing column name or the row filter, ends
            ' here silently with False, leaving the grid as far as it got.
            Return False
        End Try
    End Function


    Public Function gf_Generate_JournalSegment(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinJournalCode As String, Optional ByRef iReclassType As Integer = 0) As Boolean
        Try

            Dim sProcedureName As String
            sProcedureName = "Movement_JournalReversal_Segment"


            ' Clears earlier results first. A failure part-way through the loop still leaves the
            ' rows added up to that point.
            dgResult.Rows.Clear()

            Dim paraGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paraFinJournalCode As New SqlClient.SqlParameter("@FinJournalCode", SqlDbType.NVarChar, 500)
            Dim paraType As New SqlClient.SqlParameter("@iType", SqlDbType.Int)

            paraGroupCode.Value = gCompanyCode
            ' The period key is read from the Fin_Period_Code column of the period lookup, not
            ' from its displayed text.
            paraFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paraFinJournalCode.Value = sFinJournalCode
            paraType.Value = iReclassType

            Dim dsResult As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, paraGroupCode, paraFinPeriodCode, paraFinJournalCode, paraType)

            With dsResult
                ' An empty result, with no table or no rows, still returns True and leaves the
                ' grid empty.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim iRowCount As Integer
                            Dim rwResult As DataRow
                            Dim rwgrid As DataGridViewRow

                            For iRowCount = 0 To .Rows.Count - 1
                                rwResult = .Rows(iRowCount)

                                ' The new row is read back as the last row. This holds only while
                                ' the grid has no trailing new-row placeholder, since a
                                ' placeholder would be the last row instead.
                                dgResult.Rows.Add(1)
                                rwgrid = dgResult.Rows(dgResult.RowCount - 1)

                                rwgrid.Cells(0).Value = rwResult("COA_Code")
                                rwgrid.Cells(1).Value = rwResult("Description")

                                ' Value shows the account code and description, while both Tags
                                ' keep the internal Fin_COA_Code, so later code can get the key
                                ' from either cell.
                                rwgrid.Cells(0).Tag = rwResult("Fin_COA_Code")
                                rwgrid.Cells(1).Tag = rwResult("Fin_COA_Code") ' this record is from variance that's fine tag is null


                                ' Math.Round to 0 digits uses banker's rounding and
                                ' FormatNumber(…, False) prints no decimals. For example, 1234.5
                                ' becomes 1234 and then "1,234" under a comma-grouping culture,
                                ' while 1235.5 becomes 1236. A null Debit or Credit cannot be
                                ' converted and goes to the error handler.
                                rwgrid.Cells(2).Value = FormatNumber(Math.Round(rwResult("Debit"), 0), False)
                                rwgrid.Cells(3).Value = FormatNumber(Math.Round(rwResult("Credit"), 0), False)

                                ' Only the segment and location keys are stored here, and the cell
                                ' values stay empty. pf_RetrieveBusinessSegment and
                                ' pf_RetrieveCustomerLocationAssets write a key and description
                                ' into these cells, one selected row at a time.
                                rwgrid.Cells(4).Tag = rwResult("Fin_IndustriesCode")
                                rwgrid.Cells(5).Tag = rwResult("Fin_Customer_Location")
                                rwgrid.Cells(6).Tag = rwResult("Fin_Customer_Assets")

                            Next
                        End If
                    End With
                End If
            End With
            Return True
        Catch ex As Exception
            ' The handler reports the error and the function then returns its default of False.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Lays out the seven columns that gf_Generate_JournalSegment fills by index. Each width is the
    ''' header length times a factor. With iType 1, Debit and Credit get wider and the segment
    ''' columns narrower: "Business Segment" (16 characters) becomes 16×8=128 instead of 16×45=720.
    ''' The Debit and Credit names match what gf_Generate_Journal looks up by name.
    ''' </summary>
    Public Function gf_ReversalInitialize(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef iType As Integer) As Boolean
        Try
            With dgResult
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Account Code"
                ' The column Tag holds the key field name, and Name is what code uses to find the
                ' column. Column 0 is named "Fin_COA_Code" here but "COA_Code" in
                ' gf_dgvResultInitialize, so name lookups must allow for whichever layout is
                ' active.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The trailing space counts toward the width. "Debit " is 6 characters, giving 150
                ' when iType is 1 and 66 otherwise, the same as "Credit".
                .Columns(2).HeaderText = "Debit "
                If iType = 1 Then
                    .Columns(2).Width = Len(.Columns(2).HeaderText) * 25
                Else
                    .Columns(2).Width = Len(.Columns(2).HeaderText) * 11
                End If

                .Columns(2).Name = "Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).ReadOnly = True


                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                If iType = 1 Then
                    .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                Else
                    .Columns(3).Width = Len(.Columns(3).HeaderText) * 11
                End If

                .Columns(3).Name = "Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                If iType = 1 Then
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 8
                Else
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 45
                End If
                .Columns(4).Name = "IndustriesCode"

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_Customer_Location"
                If iType = 1 Then
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 6
                Else
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 45
                End If
                .Columns(5).Name = "CustomerLocation"


                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_Customer_Assets"
                If iType = 1 Then
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 6
                Else
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 45
                End If

                .Columns(6).Name = "CustomerAssets"
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the current company's industry with the given key. If found, it stores the key in
    ''' the Tag and the description in the Value of column 4 in the row holding the first selected
    ''' cell. Nothing is looked up when IsDBNumberNull gives 0 for the key. A grid with no selected
    ''' cell makes SelectedCells(0) throw, and the exception is ignored, leaving the grid unchanged.
    ''' </summary>
    Public Sub pf_RetrieveBusinessSegment(ByRef sFinIndustriesCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim dsBusingSegment As DataSet

            Dim sSQL As String
            With dgDetailEntry
                If IsDBNumberNull(sFinIndustriesCode) <> 0 Then
                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode=@GroupCode AND Fin_IndustriesCode =@IndustriesCode"
                    dsBusingSegment = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@IndustriesCode", sFinIndustriesCode))
                    If dsBusingSegment.Tables(0).Rows.Count > 0 Then
                        ' In VB, Not binds more loosely than =, so this reads Not
                        ' (IsDBNumberNull(...) = 0). The row is used only when its returned key is
                        ' non-zero.
                        If Not IsDBNumberNull(dsBusingSegment.Tables(0).Rows(0)(0)) = 0 Then
                            .Item(4, .SelectedCells(0).RowIndex).Tag = dsBusingSegment.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                            .Item(4, .SelectedCells(0).RowIndex).Value = dsBusingSegment.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as pf_RetrieveBusinessSegment, but for M_Country, which is not filtered by
    ''' company. iColumn picks the target cell in the selected row, so one routine serves both
    ''' location columns (5 and 6 in gf_ReversalInitialize's layout).
    ''' </summary>
    Public Sub pf_RetrieveCustomerLocationAssets(ByRef FinCountryCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iColumn As Integer)
        Try
            Dim dsCountry As DataSet

            Dim sSQL As String
            With dgDetailEntry
                If IsDBNumberNull(FinCountryCode) <> 0 Then
                    sSQL = "SELECT Fin_CountryCode, Description FROM  M_Country WITH (NOLOCK)" & _
                           " WHERE Fin_CountryCode =@CountryCode"

                    dsCountry = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@CountryCode", FinCountryCode))
                    If dsCountry.Tables(0).Rows.Count > 0 Then

                        If Not IsDBNumberNull(dsCountry.Tables(0).Rows(0)(0)) = 0 Then
                            .Item(iColumn, .SelectedCells(0).RowIndex).Tag = dsCountry.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            .Item(iColumn, .SelectedCells(0).RowIndex).Value = dsCountry.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the nine columns that the period-based gf_Generate_Journal writes into, with debit
    ''' and credit at indexes 5 and 6. The widths of columns 3, 5 and 6 are derived from column 2's
    ''' header "TB Debit " (9 characters): 162 for column 2, 144 for column 3, and 99 each for 5 and
    ''' 6. Changing that header resizes all four. The hidden Type and COA_LevelOne_Code columns take
    ''' 12×10=120 from column 0's header.
    ''' </summary>
    Public Function gf_dgvResultInitialize(ByRef dgvResults As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvResults
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).ReadOnly = True


                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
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
    ''' Lists audit adjustments (JournalType 'JAA') that have a Trx_AuditAdjustment_Reminder row, in
    ''' the same grid shape as the journal overload. With Show All, every fiscal year up to the
    ''' current one is listed. Without it, only the current fiscal year is listed, and only rows
    ''' whose SubGroupCode or EntityCode matches the lookups, further narrowed by the period filter
    ''' below.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef chkShowAll As CheckBox) As Boolean
        Try
            Dim sSQL As String
            If chkShowAll.Checked = True Then
                sSQL = "SELECT Trx_AuditAdjustment_Main.Fin_AuditAdjustmentCode, Trx_AuditAdjustment_Main.GroupCode, " & _
                       "       Trx_AuditAdjustment_Main.SubGroupCode, Trx_AuditAdjustment_Main.EntityCode, " & _
                       "       ISNULL(M_Entity_Details.Description, '-') AS Description, ISNULL(M_Entity_Main.Description, '-') AS Entity, " & _
                       "       JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, AggregateCode, FiscalPeriod, " & _
                       "       AggregateEntityCode, AggregateGroupCode, Remarks " & _
                       "FROM M_Entity_Main WITH (NOLOCK) RIGHT OUTER JOIN Trx_AuditAdjustment_Main WITH (NOLOCK) LEFT OUTER JOIN " & _
                       "     M_Period INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code ON " & _
                       "     JournalDate >= M_Period.StartDate AND Trx_AuditAdjustment_Main.GroupCode = M_Year.GroupCode " & _
                       "     LEFT OUTER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                       "     Trx_AuditAdjustment_Main.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code ON " & _
                       "     M_Entity_Main.Fin_Entity_Main_Code = Trx_AuditAdjustment_Main.EntityCode " & _
                       "     INNER JOIN Trx_AuditAdjustment_Reminder WITH (NOLOCK) ON " & _
                       "     Trx_AuditAdjustment_Reminder.Fin_AuditAdjustmentCode = Trx_AuditAdjustment_Main.Fin_AuditAdjustmentCode" & _
                       " WHERE Trx_AuditAdjustment_Main.GroupCode=@GroupCode AND " & _
                       "       (M_Year.StartDate <= JournalDate) AND (M_Year.EndDate >= JournalDate) AND " & _
                       "       M_Year.FiscalYear <= @CurrentYear AND " & _
                       "       (M_Period.EndDate >= JournalDate) AND (M_Period.StartDate <= JournalDate) AND JournalType='JAA' ORDER BY JournalNo, FiscalPeriod"

            Else
                ' The filtered text uses FiscalYear = @CurrentYear, unlike the <= in the Show All
                ' text. Switching Show All off therefore also drops earlier years, not just other
                ' entities.
                sSQL = "SELECT Trx_AuditAdjustment_Main.Fin_AuditAdjustmentCode, Trx_AuditAdjustment_Main.GroupCode, " & _
                       "       Trx_AuditAdjustment_Main.SubGroupCode, Trx_AuditAdjustment_Main.EntityCode, " & _
                       "       ISNULL(M_Entity_Details.Description, '-') AS Description, ISNULL(M_Entity_Main.Description, '-') AS Entity, " & _
                       "       JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, AggregateCode, FiscalPeriod, " & _
                       "       AggregateEntityCode, AggregateGroupCode, Remarks " & _
                       "FROM M_Entity_Main WITH (NOLOCK) RIGHT OUTER JOIN Trx_AuditAdjustment_Main WITH (NOLOCK) LEFT OUTER JOIN " & _
                       "     M_Period INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code ON " & _
                       "     JournalDate >= M_Period.StartDate AND Trx_AuditAdjustment_Main.GroupCode = M_Year.GroupCode " & _
                       "     LEFT OUTER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                       "     Trx_AuditAdjustment_Main.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code ON " & _
                       "     M_Entity_Main.Fin_Entity_Main_Code = Trx_AuditAdjustment_Main.EntityCode " & _
                       "     INNER JOIN Trx_AuditAdjustment_Reminder WITH (NOLOCK) ON " & _
                       "     Trx_AuditAdjustment_Reminder.Fin_AuditAdjustmentCode = Trx_AuditAdjustment_Main.Fin_AuditAdjustmentCode" & _
                       " WHERE Trx_AuditAdjustment_Main.GroupCode=@GroupCode AND " & _
                       "       (M_Year.StartDate <= JournalDate) AND (M_Year.EndDate >= JournalDate) AND " & _
                       "       FiscalYear = @CurrentYear AND " & _
                       "       (M_Period.EndDate >= JournalDate) AND (M_Period.StartDate <= JournalDate) AND " & _
                       "       JournalType='JAA' AND  (Trx_AuditAdjustment_Main.SubGroupCode = @InvestingCo " & _
                       "       OR Trx_AuditAdjustment_Main.EntityCode = @EntityCode) ORDER BY JournalNo, FiscalPeriod"
            End If

            ' The two entity parameters are added only for the filtered text, which is the only
            ' one that names them.
            Dim lstParams As New List(Of SqlClient.SqlParameter)
            lstParams.Add(pf_TextParameter("@GroupCode", gCompanyCode))
            lstParams.Add(pf_TextParameter("@CurrentYear", gCurrentYear))
            If chkShowAll.Checked = False Then
                lstParams.Add(pf_TextParameter("@InvestingCo", cboInvestingCo.Text("Fin_Entity_Main_Code")))
                lstParams.Add(pf_TextParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")))
            End If

            Dim dsGenerate As New DataSet
            dsGenerate = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lstParams.ToArray())

            Dim colAddButton As New DataGridViewButtonColumn
            With colAddButton
                .HeaderText = "Process"
                .Name = "Process"
                .Text = "process"
                .UseColumnTextForButtonValue = True
                .ReadOnly = False
                .Width = 60
            End With

            With dgJournal
                .Columns.Clear()
                .DataSource = dsGenerate.Tables(0)
                .Refresh()
                .Columns.Add(colAddButton)
                .Columns("Fin_AuditAdjustmentCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("FiscalPeriod").Visible = False
                .Columns("AggregateEntityCode").Visible = False
                .Columns("AggregateGroupCode").Visible = False
                .Columns("Remarks").Visible = False
                ' Unlike the journal list, the group Description is hidden and Entity is widened
                ' to 220.
                .Columns("Description").Visible = False
                .Columns("Entity").Width = 220
                .Columns("Entity").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 150
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 120
                .Columns("JournalDate").ReadOnly = True
                .Columns("AggregateCode").HeaderText = "Aggregate Code"
                .Columns("AggregateCode").Width = 160
                .Columns("AggregateCode").ReadOnly = True
            End With

            dgJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' Same client-side period filter as the journal overload: the view keeps only rows
            ' whose FiscalPeriod equals the period lookup's text.
            If chkShowAll.Checked = False Then
                Dim Grid As DataTable = dgJournal.DataSource
                Grid.DefaultView.RowFilter = "FiscalPeriod = " & cboPeriod.Text & ""
                dgJournal.DataSource = Grid
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function gf_Generate_Journal(ByRef sFinAuditAdjustmentCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iCount As Integer
            Dim sProcedureName As String
            Dim dsGernationResult As DataSet
            Dim dRatio As Double

            gf_Generate_Journal = False
            dRatio = 0
            sProcedureName = "Movement_AuditAdjustmentReversal"
            ' The ratio sent is 1. The earlier assignment of 0 is overwritten before use.
            dRatio = 1


            dgResult.Rows.Clear()

            Dim paraGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paraRatio As New SqlClient.SqlParameter("@numRatio", SqlDbType.Decimal)
            Dim paraFinAuditAdjustmentCode As New SqlClient.SqlParameter("@FinAuditAdjustmentCode", SqlDbType.NVarChar, 500)
            Dim paraType As New SqlClient.SqlParameter("@iType", SqlDbType.Int)

            paraGroupCode.Value = gCompanyCode
            paraFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paraRatio.Value = dRatio
            paraFinAuditAdjustmentCode.Value = sFinAuditAdjustmentCode
            paraType.Value = 0

            dsGernationResult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, paraGroupCode, paraFinPeriodCode, paraRatio, paraFinAuditAdjustmentCode, paraType)

            With dsGernationResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            Dim iRowCount As Integer
                            Dim rwResult As DataRow
                            Dim rwgrid As DataGridViewRow

                            For iRowCount = 0 To .Rows.Count - 1
                                rwResult = .Rows(iRowCount)

                                dgResult.Rows.Add(1)
                                rwgrid = dgResult.Rows(dgResult.RowCount - 1)

                                ' COA_Code and Description go through IsDBStrNull, while the Tag
                                ' keeps the raw Fin_COA_Code value.
                                rwgrid.Cells(0).Value = IsDBStrNull(rwResult("COA_Code"))
                                rwgrid.Cells(1).Value = IsDBStrNull(rwResult("Description"))

                                rwgrid.Cells(0).Tag = rwResult("Fin_COA_Code")
                                rwgrid.Cells(1).Tag = rwResult("Fin_COA_Code") ' this record is from variance that's fine tag is null

                                ' Amounts are rounded to whole units with banker's rounding and
                                ' formatted without decimals, like the segment version.
                                rwgrid.Cells(5).Value = FormatNumber(Math.Round(rwResult("Debit"), 0), False)
                                rwgrid.Cells(6).Value = FormatNumber(Math.Round(rwResult("Credit"), 0), False)

                            Next

                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception
            gf_Generate_Journal = False
        End Try
    End Function

#End Region
#Region "Audit Journal - Update table"
    ''' <summary>
    ''' Loads the detail lines of 'JAA' adjustments in the current fiscal year for exactly the
    ''' chosen investing company and entity, with a Select checkbox per line. The period range is
    ''' accepted in either order: from 5 and to 3 matches the second branch and returns periods 3 to
    ''' 5. The chart-of-accounts joins climb from level four to level one to get H.Type, which
    ''' gf_Generate_Journal tests for "BS" or "PL".
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvAuditAdjDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String

            ' The LEFT JOINs with ISNULL(...,0) keep lines whose account is missing from the
            ' chart, with a null Description and Type. The ISNULL on both sides of the
            ' SubGroupCode and EntityCode tests lets a null column match a null parameter.
            sSQL = "SELECT B.Fin_AuditAdjustmentCode, B.Fin_COA_Code, COA_Code, E.Description AS Description, JournalNo, " & _
                   "       CONVERT(CHAR(25), JournalDate, 106) AS JournalDate, AggregateCode, A.Remarks, Debit, " & _
                   "       Credit, COA_LevelOne_Code, COA_Level_Code, H.Type " & _
                   "FROM Trx_AuditAdjustment_Main A WITH (NOLOCK) INNER JOIN Trx_AuditAdjustment_Details B WITH (NOLOCK) ON " & _
                   "     A.Fin_AuditAdjustmentCode = B.Fin_AuditAdjustmentCode " & _
                   "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                   "     A.GroupCode = C.GroupCode AND C.EndDate >= JournalDate AND C.StartDate <= JournalDate " & _
                   "     INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = C.Fin_Year_Code " & _
                   "     LEFT JOIN M_COA_LevelFour E WITH (NOLOCK) ON ISNULL(B.Fin_COA_Code,0) = E.Fin_COA_Code " & _
                   "     LEFT JOIN M_COA_LevelThree F WITH (NOLOCK) ON ISNULL(E.Fin_COA_LevelThree_Code,0) = F.Fin_COA_LevelThree_Code " & _
                   "     LEFT JOIN M_COA_LevelTwo G WITH (NOLOCK) ON ISNULL(F.Fin_COA_LevelTwo_Code,0) = G.Fin_COA_LevelTwo_Code " & _
                   "     LEFT JOIN M_COA_LevelOne H WITH (NOLOCK) ON ISNULL(G.Fin_COA_LevelOne_Code,0) = H.Fin_COA_LevelOne_Code " & _
                   "WHERE A.GroupCode = @GroupCode AND FiscalYear = @CurrentYear AND " & _
                   "      JournalType='JAA' AND " & _
                   "      ISNULL(A.SubGroupCode,0) = ISNULL(@InvestingCo,0) AND " & _
                   "      ISNULL(A.EntityCode,0) = ISNULL(@EntityCode,0) AND " & _
                   "      ((Fin_Period_Code >= @FromPeriod AND " & _
                   "        Fin_Period_Code <= @ToPeriod) OR " & _
                   "       (Fin_Period_Code >= @ToPeriod AND " & _
                   "        Fin_Period_Code <= @FromPeriod)) " & _
                   "ORDER BY JournalNo, JournalDate, B.Fin_COA_Code"

            Dim dsGernationResult As DataSet
            dsGernationResult = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                    pf_TextParameter("@GroupCode", gCompanyCode), _
                                    pf_TextParameter("@CurrentYear", gCurrentYear), _
                                    pf_TextParameter("@InvestingCo", IsDBNumberNothing(cboInvestingCo.Text("Fin_Entity_Main_Code"))), _
                                    pf_TextParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")), _
                                    pf_TextParameter("@FromPeriod", cboFromPeriod.Text("Fin_Period_Code")), _
                                    pf_TextParameter("@ToPeriod", cboToPeriod.Text("Fin_Period_Code")))

            ' Two-state checkbox column whose Value gf_Generate_Journal reads to decide which
            ' lines to net.
            Dim colSelect As New DataGridViewCheckBoxColumn
            With colSelect
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With

            With dgvAuditAdjDetails
                ' Clearing first stops repeated loads from stacking extra Select columns next to
                ' the rebound data columns.
                .Columns.Clear()
                .DataSource = dsGernationResult.Tables(0)
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .RowHeadersVisible = False : .Refresh()

                .Columns.Add(colSelect)

                ' These columns are hidden rather than removed because gf_Generate_Journal reads
                ' Fin_COA_Code and Type from the grid by name.
                .Columns("Fin_AuditAdjustmentCode").Visible = False

                .Columns("Fin_COA_Code").Visible = False
                .Columns("Remarks").Visible = False
                .Columns("COA_LevelOne_Code").Visible = False
                .Columns("COA_Level_Code").Visible = False
                .Columns("Type").Visible = False

                .Columns("COA_Code").HeaderText = "Code"
                ' Widths follow header length: "Code" gives 4×13=52, "Description" 11×18=198 and
                ' "Aggregate Code" 14×10=140.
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
                ' Debit and Credit keep their numeric cell values; only the display uses
                ' FinmergeIntegerFormat. gf_Generate_Journal does arithmetic on those raw values.
                .Columns("Debit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Debit").Width = 90
                .Columns("Debit").ReadOnly = True

                .Columns("Credit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Credit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Credit").Width = 90
                .Columns("Credit").ReadOnly = True

                .Columns("Select").Width = 60
            End With

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Nets the ticked detail lines into one result row per balance-sheet account and one row for
    ''' retained earnings. That row absorbs every profit-and-loss line and any line already booked
    ''' to gRetainedEarning. A positive net (debit minus credit) goes to Debit and a negative one to
    ''' Credit. Example: ticked cash lines Dr 100 and Cr 30 plus a revenue line Cr 70 give cash Dr
    ''' 70 and retained earnings Cr 70. The method then fills numDebit, numCredit and txtVariance.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgvAuditAdjDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef numDebit As DrateTix.FMerge_TextBox, _
                                        ByRef numCredit As DrateTix.FMerge_TextBox, _
                                        ByRef txtVariance As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim iCount As Integer
            Dim iSub As Integer
            Dim dtGridView As DataTable
            Dim ds As DataSet
            Dim sSQL As String
            Dim rwSelect() As DataRow
            Dim dDebit As Double
            Dim rwSelected() As DataRow
            Dim dCredit As Double
            Dim gridrow As DataGridViewRow
            Dim dsField As DataRow

            gf_Generate_Journal = False

            ds = New DataSet
            dtGridView = New DataTable

            ' A scratch table holds one row per account. Its Fin_COA_Code is later checked with
            ' Select so each account is added only once.
            With dtGridView
                .Columns.Add("Fin_COA_Code", GetType(Integer))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With
            dtGridView.Rows.Clear()

            dgResult.Rows.Clear()
            ' Opening
            With dgvAuditAdjDetails
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        With .Rows(iCount)
                            ' An untouched checkbox cell holds Nothing, which is why the inner
                            ' loops test the value for Nothing before comparing it with True.
                            If .Cells("Select") IsNot Nothing Then
                                If .Cells("Select").Value = True Then
                                    If .Cells("Type").Value = "BS" Then
                                        ' The retained-earnings account is kept out of the
                                        ' balance-sheet branch so its lines are counted only once,
                                        ' inside the retained-earnings total below.
                                        If (.Cells("Fin_COA_Code").Value <> gRetainedEarning) Then
                                            rwSelect = dtGridView.Select("Fin_COA_Code = '" & .Cells("Fin_COA_Code").Value & "'")
                                            If rwSelect.Length = 0 Then
                                                dDebit = 0
                                                ' Sums every ticked line of this account across the
                                                ' whole grid, not just the current row. Later rows
                                                ' of the same account find the scratch row already
                                                ' present and are skipped.
                                                For iSub = 0 To dgvAuditAdjDetails.Rows.Count - 1
                                                    If Not dgvAuditAdjDetails.Rows(iSub).Cells("Select").Value Is Nothing Then
                                                        If dgvAuditAdjDetails.Rows(iSub).Cells("Select").Value = True Then
                                                            If dgvAuditAdjDetails.Rows(iSub).Cells("Fin_COA_Code").Value = .Cells("Fin_COA_Code").Value Then
                                                                dDebit += dgvAuditAdjDetails.Rows(iSub).Cells("Debit").Value - dgvAuditAdjDetails.Rows(iSub).Cells("Credit").Value
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                                ' A zero net adds no row, so each later row of that
                                                ' account repeats the sum and again adds nothing.
                                                If dDebit <> 0 Then
                                                    dtGridView.Rows.Add()
                                                    dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Fin_COA_Code") = .Cells("Fin_COA_Code").Value
                                                    dtGridView.Rows(dtGridView.Rows.Count - 1).Item("COA_Code") = .Cells("COA_Code").Value
                                                    dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Description") = .Cells("Description").Value

                                                    If dDebit > 0 Then
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Debit") = dDebit
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Credit") = 0
                                                    Else
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Debit") = 0
                                                        ' Stores the negative net as a positive credit: a
                                                        ' net of -250 is written as Debit 0 and Credit 250.
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Credit") = dDebit * -1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Uses the same Select-based check as the balance-sheet
                                    ' branch, so the retained-earnings total is built once, on the
                                    ' first qualifying ticked row, from all ticked profit-and-loss
                                    ' and retained-earnings lines.
                                    If .Cells("Fin_COA_Code").Value = gRetainedEarning Or .Cells("Type").Value = "PL" Then
                                        rwSelected = dtGridView.Select("Fin_COA_Code = '" & gRetainedEarning & "'")
                                        If rwSelected.Length = 0 Then
                                            dCredit = 0
                                            For iSub = 0 To dgvAuditAdjDetails.Rows.Count - 1
                                                If Not dgvAuditAdjDetails.Rows(iSub).Cells("Select").Value Is Nothing Then
                                                    If dgvAuditAdjDetails.Rows(iSub).Cells("Select").Value = True Then
                                                        If dgvAuditAdjDetails.Rows(iSub).Cells("Fin_COA_Code").Value = gRetainedEarning Or dgvAuditAdjDetails.Rows(iSub).Cells("Type").Value = "PL" Then
                                                            dCredit += dgvAuditAdjDetails.Rows(iSub).Cells("Debit").Value - dgvAuditAdjDetails.Rows(iSub).Cells("Credit").Value
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If dCredit <> 0 Then
                                                ' The account's code and Level4 name are read from
                                                ' ListCOA. The retained-earnings account may not be
                                                ' among the ticked lines at all, for example when
                                                ' only profit-and-loss lines are ticked.
                                                Dim sSQLRE As String = "SELECT Fin_COA_Code, COA_Code, Level4 FROM ListCOA WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                                                                    "       Fin_COA_Code = @RetainedEarning"
                                                Dim dsRE As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLRE, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@RetainedEarning", gRetainedEarning))
                                                ' If ListCOA has no row for gRetainedEarning, no
                                                ' retained-earnings row is added. Every later
                                                ' qualifying line then repeats both the sum and this
                                                ' query.
                                                If dsRE.Tables.Count > 0 Then
                                                    If dsRE.Tables(0).Rows.Count > 0 Then
                                                        dtGridView.Rows.Add()
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Fin_COA_Code") = dsRE.Tables(0).Rows(0).Item("Fin_COA_Code")
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("COA_Code") = dsRE.Tables(0).Rows(0).Item("COA_Code")
                                                        dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Description") = dsRE.Tables(0).Rows(0).Item("Level4")

                                                        If dCredit > 0 Then
                                                            dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Debit") = dCredit
                                                            dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Credit") = 0
                                                        Else
                                                            dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Debit") = 0
                                                            dtGridView.Rows(dtGridView.Rows.Count - 1).Item("Credit") = dCredit * -1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If ' select = true
                            End If '       If .Cells("Select") IsNot Nothing Then
                        End With ' With .Rows(iCount)
                    Next ' For iCount = 0 To .Rows.Count - 1
                End If
            End With ' With dgvAuditAdjDetails
            ' Generate Journal = Closing
            With dtGridView
                ' The grid was cleared before the loop, so row iCount of dgResult lines up with
                ' row iCount of the scratch table. Cells 0 and 1 are written by index and Debit
                ' and Credit by name, so this works with either result-grid layout.
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        dgResult.Rows.Add()
                        gridrow = dgResult.Rows(iCount)
                        dsField = dtGridView.Rows(iCount)

                        gridrow.Cells(0).Value = dsField("COA_Code")
                        gridrow.Cells(1).Value = dsField("Description")

                        gridrow.Cells(0).Tag = dsField("Fin_COA_Code")
                        gridrow.Cells(1).Tag = dsField("Fin_COA_Code") ' this record is from variance that's fine tag is null

                        ' The amounts are written as formatted text with no decimals. The totals
                        ' below parse this text back instead of using the scratch table's
                        ' decimals.
                        gridrow.Cells("Debit").Value = FormatNumber(dsField("Debit"), False)
                        gridrow.Cells("Credit").Value = FormatNumber(dsField("Credit"), False)

                    Next ' For iCount = 0 To .Rows.Count - 1
                End If
            End With
            ' update
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            txtVariance.TextAlign = HorizontalAlignment.Right

            ' The totals start from 0 so that an empty result grid still shows zeros.
            numDebit.Text = 0 : numCredit.Text = 0 : txtVariance.Text = 0
            With dgResult
                If .Rows.Count > 0 Then
                    For iCount = 0 To .RowCount - 1
                        ' CDbl parses the formatted cell text under the current culture. Rows
                        ' "1,200" and "300" add up to 1500.
                        numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(iCount).Cells("Debit").Value)
                        numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(iCount).Cells("Credit").Value)
                    Next
                End If
            End With

            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
            ' The subtraction converts both formatted totals back to numbers. Debit "1,500" and
            ' Credit "1,200" give a variance of 300, formatted as "300".
            txtVariance.Text = numDebit.Text - numCredit.Text
            txtVariance.Text = FormatNumber(txtVariance.Text, False)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks, in this order, that a later fiscal year exists, that the current period is the last
    ''' period of the current year, that the displayed debit and credit totals are equal, and that
    ''' neither total is zero. The first failing check sets its resource message on the
    ''' ErrorProvider and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef numDebit As DrateTix.FMerge_TextBox, _
                                ByRef numCredit As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim dsCheck As New DataSet
            Dim sSQL As String
            ' Finds any year whose Fin_Year_Code is higher than the current year's. If the current
            ' year has no M_Year row, the subquery yields NULL, no row qualifies, and the
            ' VerifyNextYear message is shown.
            sSQL = "SELECT * FROM M_Year WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                   "       Fin_Year_Code > (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                   "                        WHERE GroupCode = @GroupCode AND " & _
                   "                              FiscalYear = @CurrentYear)"
            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@CurrentYear", gCurrentYear))
            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            ErrorProvider.SetError(dgResult, resourcesError.GetString("VerifyNextYear"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' Any period of the current year with a higher Fin_Period_Code than the current period
            ' means the year is not at its last period, and ErrCarryForward is raised.
            sSQL = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                   "       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                   "                        WHERE GroupCode = @GroupCode AND " & _
                   "                              FiscalYear = @CurrentYear) AND " & _
                   "       Fin_Period_Code > (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                   "                          WHERE GroupCode = @GroupCode AND " & _
                   "                                Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                   "                                                 WHERE GroupCode = @GroupCode AND " & _
                   "                                                       FiscalYear = @CurrentYear) AND " & _
                   "                                 FiscalPeriod = @CurrentPeriod)"
            dsCheck.Dispose()

            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@CurrentYear", gCurrentYear), pf_TextParameter("@CurrentPeriod", gCurrentPeriod))
            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(dgResult, resourcesError.GetString("ErrCarryForward"))
                            Return False
                        End If

                    End With
                End If
            End With

            ' Compares the formatted texts, so "1,500" and "1,500" pass. Totals that differ only
            ' in how they were formatted would not.
            If numDebit.Text <> numCredit.Text Then
                ErrorProvider.SetError(numDebit, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' Equal totals of 0 pass the balance check above but fail here, so an empty or fully
            ' netted-out result is rejected.
            If IsDBNumberNull(numDebit.Text) = 0 Or IsDBNumberNull(numCredit.Text) = 0 Then
                ErrorProvider.SetError(numDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets the date picker to the EndDate of the first period returned among all years after the
    ''' current one. The ordering depends on the year type: "Year" takes the earliest following
    ''' year's highest quarter code and latest start, "Quarter" takes its lowest quarter code and
    ''' latest start, and any other type takes the earliest start overall. With no later period the
    ''' picker keeps its value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtpDate As DateTimePicker) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            Dim sSQL As String = "SELECT TOP 1 * FROM M_Period WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                                 "       Fin_Year_Code > (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                                 "                        WHERE GroupCode = @GroupCode AND " & _
                                 "                              FiscalYear = @CurrentYear) "
            If pgTransactionYearType = "Year" Then
                sSQL &= "ORDER BY Fin_Year_Code, Fin_Quater_Code DESC, StartDate Desc"
            ElseIf pgTransactionYearType = "Quarter" Then
                sSQL &= "ORDER BY Fin_Year_Code, Fin_Quater_Code, StartDate Desc"
            Else
                sSQL &= "ORDER BY StartDate"
            End If

            Dim dsPeriod As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@CurrentYear", gCurrentYear))
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then dtpDate.Value = .Rows(0)("EndDate")
                    End With
                End If

            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Preselects a period of the current year in the lookup through ReturnID on Fin_Period_Code.
    ''' "Quarter" picks the latest-starting period of the lowest quarter code and other types pick
    ''' the earliest period. For "Year" nothing is queried and the lookup is left as it is.
    ''' </summary>
    Public Function gf_retrieveLookUpPeriod(ByRef cboFromPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            pgTransactionYearType = gTransactionYearType
            Dim sSQL As String
            Dim dsPeriod As New DataSet
            If Not pgTransactionYearType = "Year" Then

                sSQL = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                       "       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                       "                        WHERE GroupCode = @GroupCode AND " & _
                       "                              FiscalYear = @CurrentYear) "
                If pgTransactionYearType = "Quarter" Then
                    sSQL &= "ORDER BY Fin_Quater_Code, StartDate DESC"
                Else
                    sSQL &= "ORDER BY StartDate"
                End If

                dsPeriod = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@CurrentYear", gCurrentYear))
                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                cboFromPeriod.ReturnID(.Rows(0)("Fin_Period_Code"), "Fin_Period_Code")

                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
        End Try

    End Function

#End Region
#Region "Journal Reversal Report"
    ''' <summary>
    ''' Runs Finproc_Rpt_AuditAdjustmentSummary for an entity range and a period range and hands the
    ''' DataSet to gclsReport, which renders it; ShowForm then displays the result. With chkAll
    ''' ticked, both entity codes are sent as 0 instead of the lookup values. The report is shown
    ''' only when at least one table comes back. Errors go to gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromEntity As DrateTix.FMerge_LookUp, ByRef cboToEntity As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef chkAll As CheckBox) As Boolean
        Try
            Dim sSPName, sReportName, sDataSource, sRDLCName, sPeriodRange As String
            Dim dsResult As New DataSet

            sSPName = "Finproc_Rpt_AuditAdjustmentSummary"
            sReportName = "TB AJE Summary Report"
            sDataSource = "DS_Temp_Rpt_QuanliyingSummary"
            sRDLCName = "Rpt_AuditAdjustment_Summary.rdlc"
            ' The title is the PLReportTitle resource followed by the end date of the period
            ' returned by gf_retrieveMaxPeriod for the current year. The date is formatted as day,
            ' full month name and four-digit year.
            sPeriodRange = resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMMM yyyy")

            ' DATA BASE 
            Dim paraGroupcode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraFinEntityCodeF As New SqlClient.SqlParameter("@FromEntityCode", SqlDbType.Int)
            Dim paraFinEntityCodeT As New SqlClient.SqlParameter("@ToEntityCode", SqlDbType.Int)
            Dim paraPeriodF As New SqlClient.SqlParameter("@FromFin_Period_Code", SqlDbType.Int)
            Dim paraFinPeriodT As New SqlClient.SqlParameter("@ToFin_Period_Code", SqlDbType.Int)

            paraGroupcode.Value = gCompanyCode
            If chkAll.Checked = True Then
                paraFinEntityCodeF.Value = 0
                paraFinEntityCodeT.Value = 0
            Else
                paraFinEntityCodeF.Value = cboFromEntity.Text("Fin_Entity_Main_Code")
                paraFinEntityCodeT.Value = cboToEntity.Text("Fin_Entity_Main_Code")
            End If
            paraPeriodF.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraFinPeriodT.Value = cboToPeriod.Text("Fin_Period_Code")

            dsResult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, _
                                                        paraGroupcode, paraFinEntityCodeF, _
                                                        paraFinEntityCodeT, paraPeriodF, _
                                                        paraFinPeriodT)

            If dsResult.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsResult, sReportName, sDataSource, sRDLCName, gCompanyName, sPeriodRange))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Every value built here goes to SQL Server as NVarChar(4000) text made by Convert.ToString.
    ''' For a numeric column, SQL Server converts the text back when comparing: group code 12 is
    ''' sent as "12" and matched against the integer column as 12.
    ''' </summary>
    Private Function pf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlClient.SqlParameter
        Dim para As New SqlClient.SqlParameter(sName, SqlDbType.NVarChar, 4000)
        para.Value = Convert.ToString(oValue)
        Return para
    End Function

End Class
