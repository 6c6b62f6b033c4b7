' Drives a batch screen that renumbers existing journals of one journal type for the current
' group. It fills the filter lookups and period pickers, loads matching journals into a grid
' through a stored procedure, can propose new numbers from a prefix and running number, and writes
' the chosen numbers back to the database. The grid columns defined by the column-setup overload
' are the shared contract between the methods. Retrieval fills those columns, generation and batch
' validation read Select and NewJournalNo, and the public save reads FinCode, JournalNo and
' NewJournalNo and writes Status and Progress. Each save takes one grid row index, re-reads the
' target table to confirm the journal is unchanged and the new number is unused, writes
' audit-trail entries, then issues the UPDATE statements.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness


''' <summary>
''' Business object for the batch journal-number update, built on clsData. Its methods work on
''' screen controls passed ByRef and on group-wide values read from the shared clsData members
''' (GroupId, TransactionYearType, CurrentYear, CurrentQuarter, CurrentPeriod).
''' </summary>
Public Class clsTrxUpdateJrNoBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Copy of clsData.TransactionYearType taken during form initialisation; the period lookup
    ''' method does not read this field and takes the year type as its own parameter instead.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Fin_Year_Code of the group's earliest year by StartDate, filled by the form initialisation
    ''' overload; it stays "0" when that query returns no rows.
    ''' </summary>
    Public sFirstYearCode As String = "0"

#Region "Overrides Methods"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Wires the five lookups to their queries and then caches the first year code. Each lookup
    ''' gets the shared connection string plus separate select, where and order parts, and
    ''' ReturnValue names the column the box displays. Other methods later read columns from these
    ''' lookups by name (Fin_Entity_Main_Code, ParameterID, Fin_Year_Code), so each query must keep
    ''' selecting those columns.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
                                     ByRef cboJournalType As FMerge_LookUp, ByRef cboYear As FMerge_LookUp, _
                                     ByRef cboSortBy As FMerge_LookUp) As Boolean
        Try
            ' The period lookup method branches on the literal values "Year" and "Quarter" of this
            ' setting, and any other value is handled as plain periods.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Entities come from the history table joined to the entity master, and the GROUP
                ' BY carried in the where clause collapses repeated history rows so each entity
                ' appears once; a NULL SubGroup_Code comes back as an empty string.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                                    "M_Entity_Main.Description, " & _
                                    "       IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' " & _
                                "Group BY Trx_Entity_History.FIn_Entity_Main_Code, " & _
                                    "      M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"

                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Investing companies are entities of the current group flagged IsGroup='True',
                ' listed by their details description.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =" & _
                             "M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"

            End With

            With cboJournalType
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Journal types are system parameters of type 'UpdateJrNo'; their ParameterID is
                ' the code that retrieval, validation and save compare against values such as
                ' "1000" or "4460".
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType='UpdateJrNo'"
                .OrderBy = "ORDER BY ParameterID"

                .ReturnValue = "Description"
            End With

            With cboYear
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Years of the current group in StartDate order, displaying FiscalYear;
                ' Fin_Year_Code is the column the period lookup and retrieval read from this box.
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY StartDate "
                .ReturnValue = "FiscalYear"
            End With

            With cboSortBy
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Sort options are the 'UpdateJrNoSort' system parameters; the chosen ParameterID
                ' is passed unchanged to the retrieval procedure as @JrSortBy.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType='UpdateJrNoSort'"
                .OrderBy = "ORDER BY ParameterID"

                .ReturnValue = "Description"
            End With

            Dim dtsSearch As New DataSet
            ' The subquery finds the group's earliest StartDate and the outer query returns the
            ' year starting on that date; if more than one year shares it, the first row returned
            ' is the one cached below.
            Dim sSQLstring As String = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                              "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
                              "                   WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "')"

            dtsSearch = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLstring)

            With dtsSearch
                ' Both checks guard against an empty result; in that case sFirstYearCode keeps its
                ' previous value, initially "0".
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Stored in the field so the caller can hand it to
                            ' gf_InitializePeriodLookUp, which locks the period box for this year.
                            sFirstYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Errors are reported through the shared handler and not rethrown, so the caller
            ' continues with whatever lookups were already configured.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds one period lookup (the from or the to box) for the year chosen in cboYearLookUp,
    ''' selects a default entry and sets the caption label. The sFirstYearCode parameter, not the
    ''' field of the same name, is compared with the chosen year. When no year is chosen, the box is
    ''' only re-enabled and cleared.
    ''' </summary>
    Public Function gf_InitializePeriodLookUp(ByRef cboYearLookUp As FMerge_LookUp, ByRef cboPeriodLookUp As FMerge_LookUp, _
                                         ByRef bIsFrom As Boolean, ByRef sTransactionYearType As String, _
                                         ByRef sFirstYearCode As String, ByRef lblPeriod As Label) As Boolean
        Try
            ' Enabled and cleared first because the end of this method may disable the box for the
            ' first year or for year mode, and a later call for another year must start from a
            ' usable, empty box.
            cboPeriodLookUp.Enabled = True 'make sure the period is back enable

            'clear the textbox
            cboPeriodLookUp.Text = ""

            ' Set only when the chosen year equals the first-year code; it switches the default to
            ' the last period of that year and locks the box.
            Dim bEnableFirstYear As Boolean
            bEnableFirstYear = False

            Dim dtsSearch As New DataSet

            If cboYearLookUp.Text.Trim <> "" Then
                ' Year code taken from the selected year row; it is compared as a string with the
                ' first-year code and embedded in every period query below.
                Dim strYear As String = cboYearLookUp.Text("Fin_Year_Code")

                If strYear = sFirstYearCode Then
                    bEnableFirstYear = True
                End If

                With cboPeriodLookUp
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection

                    ' Year mode: the CTE keeps one row per year holding its highest
                    ' Fin_Period_Code, so the box offers only the selected year, displays
                    ' FiscalYear and still exposes Fin_Period_Code. Retrieval sends that code, the
                    ' year's last period, as the period bound.
                    If sTransactionYearType = "Year" Then
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Period_Code) " & _
                                      "  AS  " & _
                                      "    (" & _
                                      "        SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
                                      "        FROM M_Year A WITH (NOLOCK) " & _
                                      "            LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON " & _
                                      "             A.Fin_Year_Code = B.Fin_Year_Code " & _
                                      "        WHERE B.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'" & _
                                      "        GROUP BY A.Fin_Year_Code" & _
                                      "    ) " & _
                                      "SELECT B.Fin_Period_Code, A.Fin_Year_Code, FiscalYear " & _
                                      "FROM M_Year A WITH (NOLOCK) " & _
                                      "    INNER JOIN tblTemp B ON " & _
                                      "    A.Fin_Year_Code = B.Fin_Year_Code " & _
                                      "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Year_Code = '" & strYear & "'"
                        .WhereClause = ""
                        .ReturnValue = "FiscalYear"
                        .OrderBy = ""
                    ElseIf sTransactionYearType = "Quarter" Then
                        ' Quarter mode: one row per quarter of the chosen year, each carrying the
                        ' highest period code inside that quarter. For example, if quarter 2 spans
                        ' period codes 4 to 6, picking quarter 2 yields Fin_Period_Code 6, and
                        ' that is the value retrieval sends and the from/to check compares.
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) " & _
                                      "  AS  " & _
                                      "    (" & _
                                      "        SELECT A.Fin_Year_Code, B.Fin_Quater_Code,  " & _
                                      "                 MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
                                      "        FROM M_Year A WITH (NOLOCK) " & _
                                      "            INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                                      "             A.Fin_Year_Code = B.Fin_Year_Code " & _
                                      "        WHERE B.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'" & _
                                      "        GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code" & _
                                      "    ) " & _
                                      "SELECT B.Fin_Period_Code, B.Fin_Quater_Code " & _
                                      "FROM M_Year A WITH (NOLOCK) " & _
                                      "    INNER JOIN tblTemp B ON " & _
                                      "    A.Fin_Year_Code = B.Fin_Year_Code " & _
                                      "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND A.Fin_Year_Code = '" & strYear & "'"
                        .WhereClause = ""
                        .ReturnValue = "Fin_Quater_Code"
                        .OrderBy = ""
                    Else
                        ' Period mode lists every period of the year; the CAST orders FiscalPeriod
                        ' numerically, so period 10 follows 9 instead of 1.
                        .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code "
                        .WhereClause = "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND B.Fin_Year_Code = '" & strYear & "' "
                        .OrderBy = "ORDER BY CAST(FiscalPeriod AS INT)"

                        .ReturnValue = "FiscalPeriod"
                    End If

                End With

                Dim strDefaultSql As String
                If bEnableFirstYear Then
                    ' First-year default: the year's periods are read in StartDate order so the
                    ' last row is the latest period.
                    strDefaultSql = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_Year_Code = '" & strYear & "' ORDER BY StartDate"
                    dtsSearch = FMergeBusiness.clsConnection.gf_ExecuteDataset(strDefaultSql)

                    With dtsSearch
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then

                                    If sTransactionYearType = "Year" Then
                                        ' Year mode selects the lookup row whose Fin_Period_Code
                                        ' equals the code of the last period by StartDate.
                                        cboPeriodLookUp.ReturnID(.Rows(.Rows.Count - 1).Item("Fin_Period_Code"), "Fin_Period_Code")

                                    ElseIf sTransactionYearType = "Quarter" Then
                                        ' Quarter mode selects the highest quarter code found
                                        ' among the year's periods; DataTable.Compute returns an
                                        ' object that is converted to Integer on assignment.
                                        Dim iIndex As Integer = .Compute("MAX(Fin_Quater_Code)", String.Empty)
                                        cboPeriodLookUp.ReturnID(iIndex, "Fin_Quater_Code")

                                    Else
                                        ' Period mode, like year mode, defaults to the latest
                                        ' period of the first year.
                                        cboPeriodLookUp.ReturnID(.Rows(.Rows.Count - 1).Item("Fin_Period_Code"), "Fin_Period_Code")
                                    End If
                                End If
                            End With
                        End If
                    End With
                Else
                    ' For any other year the default is the group's current year, quarter or
                    ' period from clsData, each matched against the column that mode displays.
                    If sTransactionYearType = "Year" Then
                        cboPeriodLookUp.ReturnID(clsData.CurrentYear, "FiscalYear")
                    ElseIf sTransactionYearType = "Quarter" Then
                        cboPeriodLookUp.ReturnID(clsData.CurrentQuarter, "Fin_Quater_Code")
                    Else
                        cboPeriodLookUp.ReturnID(clsData.CurrentPeriod, "FiscalPeriod")
                    End If
                End If

                ' The caption combines direction and mode, for example "From Quarter" or "To
                ' Period".
                If bIsFrom Then
                    lblPeriod.Text = "From " & sTransactionYearType
                Else
                    lblPeriod.Text = "To " & sTransactionYearType
                End If


                ' Locked when the choice is fixed: the first year defaults to its last period, and
                ' year mode offers a single row anyway.
                If bEnableFirstYear Then cboPeriodLookUp.Enabled = False
                If sTransactionYearType = "Year" Then cboPeriodLookUp.Enabled = False

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Defines the thirteen grid columns by position and name. Every other method addresses cells
    ''' by these names, so renaming one here breaks retrieval, number generation, validation and
    ''' save. For the three description columns the column Tag names the code that retrieval stores
    ''' in each cell's Tag.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            'Clear dgvDetails
            dgvDetails.Columns.Clear()
            With dgvDetails
                .Columns.Clear()
                .Refresh()
                ' Inserted at explicit indexes in ascending order into an emptied collection, so
                ' each Insert appends and the index equals the final display position.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).Name = "FinCode"
                ' FinCode is hidden but carries the transaction key that the save uses to find and
                ' update the record.
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).Name = "SubGroupDesc"
                ' The description is what the user sees; the code travels in the cell Tag beside
                ' it.
                .Columns(1).Tag = "SubGroupCode"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).Name = "EntityDesc"
                .Columns(2).Tag = "EntityCode"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).Name = "InvestingCoDesc"
                .Columns(3).Tag = "InvestingCoCode"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                ' JournalNo is the number as retrieved; the save compares it with the stored
                ' number to detect changes made since retrieval.
                .Columns(4).Name = "JournalNo"
                .Columns(4).HeaderText = "Journal No"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).Name = "AggregateCode"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).Name = "JournalDateFiscalPeriod"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                ' StartDate and GrpEntSort are hidden values copied from the retrieval result.
                .Columns(7).Name = "StartDate"
                .Columns(7).Visible = False

                .Columns.Insert(8, New DataGridViewTextBoxColumn)
                .Columns(8).Name = "GrpEntSort"
                .Columns(8).Visible = False

                .Columns.Insert(9, New DataGridViewTextBoxColumn)
                ' NewJournalNo is left editable so users may type numbers directly, while the
                ' generation overload can fill it from a prefix and running number.
                .Columns(9).Name = "NewJournalNo"
                .Columns(9).HeaderText = "New Journal No"

                ' Progress and Status are written by the save methods: 40 once a row passes its
                ' checks, 0 with a highlighted status on failure.
                .Columns.Insert(10, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(10).HeaderText = "Progress"
                .Columns(10).Name = "Progress"
                .Columns(10).ReadOnly = True

                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(11).HeaderText = "Status"
                .Columns(11).Name = "Status"
                .Columns(11).ReadOnly = True

                ' Select decides which rows generation numbers and batch validation checks; an
                ' unset cell evaluates as unchecked.
                .Columns.Insert(12, New DataGridViewCheckBoxColumn)
                .Columns(12).HeaderText = "Select"
                .Columns(12).Name = "Select"

                ' InvestingCoDesc starts hidden; retrieval shows it only for journal type "2000".
                .Columns("InvestingCoDesc").Visible = False

                .Columns("SubGroupDesc").HeaderText = "Group"
                .Columns("EntityDesc").HeaderText = "Entity"
                .Columns("InvestingCoDesc").HeaderText = "Investing Company"
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("JournalDateFiscalPeriod").HeaderText = "Journal Date"

                ' Starting widths; retrieval resets them for the listed journal types.
                .Columns("SubGroupDesc").Width = 150
                .Columns("EntityDesc").Width = 150
                .Columns("JournalNo").Width = 90
                .Columns("AggregateCode").Width = 120
                .Columns("JournalDateFiscalPeriod").Width = 90

                .Columns("NewJournalNo").Width = 90
                .Columns("Progress").Width = 80
                .Columns("Status").Width = 190
                .Columns("Select").Width = 60
            End With

            dgvDetails.RowHeadersVisible = False

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Retrieval overload: turns the filter controls into ten typed parameters for the
    ''' Finproc_Trx_UpdateJrNo_Batch_IniDGV procedure, copies each returned row into the grid built
    ''' by the column-setup overload, then adapts column visibility, headers and widths to the
    ''' journal type. The result table must supply every column copied below.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                     ByRef chkAllGroup As CheckBox, ByRef chkAllEntity As CheckBox, _
                                     ByRef cboJournalType As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp, _
                                     ByRef cboYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, _
                                     ByRef cboToPeriod As FMerge_LookUp, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dtsDisplay As New DataSet
            Dim sslGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sslSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim sslEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sslAllGroup As New SqlParameter("@bAllGroup", SqlDbType.Bit)
            Dim sslAllEntity As New SqlParameter("@bAllEntity", SqlDbType.Bit)
            Dim sslJrType As New SqlParameter("@JrType", SqlDbType.Int)
            Dim sslFinYearCode As New SqlParameter("@FinYearCode", SqlDbType.Int)
            Dim sslFromPeriod As New SqlParameter("@FinFromPeriodCode", SqlDbType.Int)
            Dim sslToPeriod As New SqlParameter("@FinToPeriodCode", SqlDbType.Int)
            Dim sslSortBy As New SqlParameter("@JrSortBy", SqlDbType.Int)
            Dim sProcedure As String = "Finproc_Trx_UpdateJrNo_Batch_IniDGV"

            ' GroupCode comes from the logged-in group in clsData, not from the form.
            sslGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' An empty group or entity box is sent as 0; the group box's Fin_Entity_Main_Code is
            ' sent as @SubGroupCode.
            If cboGroup.Text.Trim <> "" Then
                sslSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                sslSubGroupCode.Value = 0
            End If

            If cboEntity.Text.Trim <> "" Then
                sslEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                sslEntityCode.Value = 0
            End If

            ' The two check boxes go through as bit flags alongside the group and entity codes.
            sslAllGroup.Value = chkAllGroup.Checked
            sslAllEntity.Value = chkAllEntity.Checked
            ' These reads assume the filter overload of gf_Validate has already passed, since that
            ' overload requires the journal type, year, both periods and sort order.
            sslJrType.Value = cboJournalType.Text("ParameterID")
            sslFinYearCode.Value = cboYear.Text("Fin_Year_Code")
            ' Period bounds are Fin_Period_Code values from the period lookups, so in year or
            ' quarter mode they are the last period code of the chosen year or quarter.
            sslFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sslToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            sslSortBy.Value = cboSortBy.Text("ParameterID")

            dtsDisplay = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedure, New SqlParameter() {sslGroupCode, _
                    sslSubGroupCode, sslEntityCode, sslAllGroup, sslAllEntity, sslJrType, _
                                         sslFinYearCode, sslFromPeriod, sslToPeriod, sslSortBy})

            ' Old rows are removed before loading, so a retrieval with no results leaves an empty
            ' grid together with the NoJrFound message.
            dgvDetails.Rows.Clear()

            With dtsDisplay
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        With .Tables(0)
                            ' Adds all rows at once and then fills them by index, so grid row i
                            ' mirrors result row i.
                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim dgvRow As DataGridViewRow
                            Dim drRow As DataRow

                            For intRow = 0 To .Rows.Count - 1
                                dgvRow = dgvDetails.Rows(intRow)
                                drRow = .Rows(intRow)

                                dgvRow.Cells("FinCode").Value = drRow.Item("FinCode")
                                dgvRow.Cells("SubGroupDesc").Value = drRow.Item("SubGroupDesc")
                                ' Description cells show text while their Tag keeps the matching
                                ' code.
                                dgvRow.Cells("SubGroupDesc").Tag = drRow.Item("SubGroupCode")
                                dgvRow.Cells("EntityDesc").Value = drRow.Item("EntityDesc")
                                dgvRow.Cells("EntityDesc").Tag = drRow.Item("EntityCode")
                                dgvRow.Cells("InvestingCoDesc").Value = drRow.Item("InvestingCoDesc")
                                dgvRow.Cells("InvestingCoDesc").Tag = drRow.Item("InvestingCoCode")
                                dgvRow.Cells("JournalNo").Value = drRow.Item("JournalNo")
                                dgvRow.Cells("AggregateCode").Value = drRow.Item("AggregateCode")
                                dgvRow.Cells("JournalDateFiscalPeriod").Value = drRow.Item("JournalDateFiscalPeriod")
                                dgvRow.Cells("StartDate").Value = drRow.Item("StartDate")
                                dgvRow.Cells("GrpEntSort").Value = drRow.Item("GrpEntSort")

                                ' NewJournalNo starts blank, and validation with bIsUpdate set
                                ' rejects a selected row that is still blank, so numbers must be
                                ' typed or generated first.
                                dgvRow.Cells("NewJournalNo").Value = ""

                            Next
                        End With
                    Else
                        ' Both the no-table and the no-row cases show the same NoJrFound message.
                        gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoJrFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    End If
                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoJrFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End With

            With dgvDetails
                ' Layout by journal type, compared as strings with the ParameterID sent to the
                ' procedure. Example: type "2000" shows Group, Entity, Investing Company and
                ' Aggregate Code 2, heads the date column Financial Period and takes the narrower
                ' widths below; type "4460" hides Entity and Aggregate Code and also uses
                ' Financial Period.
                If sslJrType.Value = "3500" Or sslJrType.Value = "4250" Then
                    .Columns("SubGroupDesc").Visible = False
                Else
                    .Columns("SubGroupDesc").Visible = True
                End If

                If sslJrType.Value = "1600" Or sslJrType.Value = "4460" Then
                    .Columns("EntityDesc").Visible = False
                Else
                    .Columns("EntityDesc").Visible = True
                End If
                If sslJrType.Value = "2000" Then
                    .Columns("InvestingCoDesc").Visible = True
                Else
                    .Columns("InvestingCoDesc").Visible = False
                End If
                If sslJrType.Value = "4000" Or sslJrType.Value = "4460" Then
                    .Columns("AggregateCode").Visible = False
                Else
                    .Columns("AggregateCode").Visible = True
                End If
                ' Only types "3000" and "3200" rename the group column; every other type resets it
                ' to "Group".
                If sslJrType.Value = "3000" Or sslJrType.Value = "3200" Then
                    .Columns("SubGroupDesc").HeaderText = "Reporting Group"
                Else
                    .Columns("SubGroupDesc").HeaderText = "Group"
                End If
                .Columns("EntityDesc").HeaderText = "Entity"
                .Columns("InvestingCoDesc").HeaderText = "Investing Company"
                If sslJrType.Value = "2400" Then
                    .Columns("AggregateCode").HeaderText = "Aggregate Code"
                Else
                    .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                End If
                If sslJrType.Value = "2000" Or sslJrType.Value = "4000" Or sslJrType.Value = "4250" Or sslJrType.Value = "4460" Then
                    .Columns("JournalDateFiscalPeriod").HeaderText = "Financial Period"
                Else
                    .Columns("JournalDateFiscalPeriod").HeaderText = "Journal Date"
                End If
                ' Types not listed here or in the next block keep whatever widths were last
                ' applied.
                If sslJrType.Value = "1000" Or sslJrType.Value = "1200" Or sslJrType.Value = "1600" Or _
                sslJrType.Value = "2400" Or sslJrType.Value = "3000" Or sslJrType.Value = "3200" Or _
                sslJrType.Value = "3500" Or sslJrType.Value = "4000" Or sslJrType.Value = "4250" _
                Or sslJrType.Value = "4460" Then
                    .Columns("SubGroupDesc").Width = 150
                    .Columns("EntityDesc").Width = 150
                    .Columns("JournalNo").Width = 90
                    .Columns("AggregateCode").Width = 120
                    .Columns("JournalDateFiscalPeriod").Width = 90
                    .Columns("NewJournalNo").Width = 90
                    .Columns("Progress").Width = 80
                    .Columns("Status").Width = 190
                    .Columns("Select").Width = 60
                End If

                ' Type "2000" shows one more column, so the descriptions, Aggregate Code and
                ' Progress are narrowed to fit.
                If sslJrType.Value = "2000" Then
                    .Columns("SubGroupDesc").Width = 120
                    .Columns("EntityDesc").Width = 120
                    .Columns("InvestingCoDesc").Width = 120
                    .Columns("JournalNo").Width = 90
                    .Columns("AggregateCode").Width = 110
                    .Columns("JournalDateFiscalPeriod").Width = 90
                    .Columns("NewJournalNo").Width = 90
                    .Columns("Progress").Width = 70
                    .Columns("Status").Width = 190
                    .Columns("Select").Width = 60
                End If


            End With

            dtsDisplay = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Generation overload: gives each selected row, top to bottom, a new number made of the prefix
    ''' plus the running number padded to five digits, counting up only for selected rows. Example:
    ''' prefix "JV", running number 98, rows 0 and 2 selected gives "JV00098" and "JV00099";
    ''' unselected rows keep their NewJournalNo.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef txtPrefix As FMerge_TextBox, ByRef txtRunningNo As FMerge_NumberBox, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intCount As Integer = 0
            ' Running number converted by IsDBNumberNull; the batch validation with bIsUpdate
            ' False rejects a value that converts to 0.
            Dim iRun_No As Integer = FMergeBusiness.clsExtended.IsDBNumberNull(txtRunningNo.Text)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To .Rows.Count - 1
                        If .Rows(intRow).Cells("Select").Value Then
                            ' Scrolls the grid to the row being numbered and lets the UI repaint,
                            ' so the user sees progress in long batches.
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRow)
                            System.Windows.Forms.Application.DoEvents()

                            Dim intCodeGenerated As Integer = 0
                            Dim strNewJrNo As String = ""
                            Dim strNewRunNo As String = ""

                            ' Offset by the count of rows already numbered rather than the row
                            ' index, so skipped rows leave no gaps in the sequence.
                            intCodeGenerated = iRun_No + intCount
                            strNewRunNo = CStr(intCodeGenerated)


                            ' Left-pads to five digits: 7 becomes "00007", 1234 becomes "01234".
                            ' The checks run one after another, but once a value reaches five
                            ' characters none of the later lengths match; six or more digits, such
                            ' as 123456, are kept as they are.
                            If strNewRunNo.Length = 1 Then strNewRunNo = "0" & "0" & "0" & "0" & strNewRunNo
                            If strNewRunNo.Length = 2 Then strNewRunNo = "0" & "0" & "0" & strNewRunNo
                            If strNewRunNo.Length = 3 Then strNewRunNo = "0" & "0" & strNewRunNo
                            If strNewRunNo.Length = 4 Then strNewRunNo = "0" & strNewRunNo

                            ' The prefix is converted by IsDBStrNull and placed before the padded
                            ' number.
                            strNewJrNo = FMergeBusiness.clsExtended.IsDBStrNull(txtPrefix.Text) & strNewRunNo

                            .Rows(intRow).Cells("NewJournalNo").Value = strNewJrNo

                            ' Incremented only after a selected row is numbered.
                            intCount += 1
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Filter validation run before retrieval. Checks run in a fixed order and stop at the first
    ''' failure, so the ErrorProvider shows one icon at a time. Returns True only if every check
    ''' passes; an exception is reported and counts as failure.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboInvestingCo As FMerge_LookUp, _
                                ByRef chkAllGroup As CheckBox, ByRef chkAllEntity As CheckBox, _
                                ByRef cboJournalType As FMerge_LookUp, ByRef cboYear As FMerge_LookUp, _
                                ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, _
                                ByRef cboSortBy As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes icons left by a previous attempt.
            ErrorProvider.Clear()

            'validate group
            'mandatory
            If chkAllGroup.Checked = False And chkAllEntity.Checked = False Then
                If cboInvestingCo.Text.Trim = "" Then
                    If cboEntity.Text.Trim = "" Then
                        ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidGroup"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            'validate JournalType
            'mandatory
            If gf_Validate(ErrorProvider, cboJournalType) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' ParameterID of the chosen type drives the type-specific rules below.
            Dim strJournalGroup As String = cboJournalType.Text("ParameterID")

            'Journal Group
            'Validate group and entity
            'if currently belongs to Group type but user check all Group
            Select Case strJournalGroup
                ' Types "3500" and "4250" refuse All Group and a chosen investing company; an
                ' entity may still be chosen.
                Case "3500", "4250"
                    If chkAllGroup.Checked = True Then
                        ErrorProvider.SetError(chkAllGroup, clsError.resourcesError.GetString("ErrGrpJrType"))
                        gf_Validate = False
                        Exit Function
                    ElseIf cboInvestingCo.Text.Trim <> "" Then
                        ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("ErrGrpJrType"))
                        gf_Validate = False
                        Exit Function
                    End If
                ' Types "1600" and "4460" refuse All Entity and a chosen entity; combined with the
                ' first check, these types need either All Group or an investing company.
                Case "1600", "4460"
                    If chkAllEntity.Checked = True Then
                        ErrorProvider.SetError(chkAllEntity, clsError.resourcesError.GetString("ErrAllEntityJrType"))
                        gf_Validate = False
                        Exit Function
                    ElseIf cboEntity.Text.Trim <> "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("ErrEntityJrType"))
                        gf_Validate = False
                        Exit Function
                    End If
            End Select


            'Year
            'mandatory
            If cboYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboYear, clsError.resourcesError.GetString("InvalidYear"))
                gf_Validate = False
                Exit Function
            End If

            'From Period
            'mandatory 
            If cboFromPeriod.Text = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'To Period
            'mandatory 
            If cboToPeriod.Text = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'from period must be <= to
            If FMergeBusiness.clsExtended.IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > _
                FMergeBusiness.clsExtended.IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then

                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvFromPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'SortBy
            'mandotory
            If cboSortBy.Text.Trim = "" Then
                ErrorProvider.SetError(cboSortBy, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Single journal-type check shared by the other validators: clears the ErrorProvider, then
    ''' requires a journal type.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboJournalType As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            'mandatory
            If cboJournalType.Text.Trim = "" Then
                ErrorProvider.SetError(cboJournalType, clsError.resourcesError.GetString("InvJrType"))
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Batch validation before generating or saving. With bIsUpdate False the prefix and a non-zero
    ''' running number are required; with bIsUpdate True each selected row's NewJournalNo is
    ''' checked. In both modes the grid must hold rows and at least one must be selected.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                     ByRef btnRetrieveJr As Button, _
                     ByRef cboJournalType As FMerge_LookUp, ByRef bIsUpdate As Boolean, ByRef txtPrefix As FMerge_TextBox, _
                     ByRef txtRunningNo As FMerge_NumberBox) As Boolean
        Try
            gf_Validate = True

            ' The journal-type check also clears earlier ErrorProvider icons before this method
            ' sets new ones.
            If gf_Validate(ErrorProvider, cboJournalType) = False Then
                gf_Validate = False
                Exit Function
            End If

            If bIsUpdate = False Then
                If txtPrefix.Text.Trim = "" Then
                    ErrorProvider.SetError(txtPrefix, clsError.resourcesError.GetString("InvalidPrefix"))
                    gf_Validate = False
                    Exit Function
                End If

                If FMergeBusiness.clsExtended.IsDBNumberNull(txtRunningNo.Text) = 0 Then
                    ErrorProvider.SetError(txtRunningNo, clsError.resourcesError.GetString("InvalidRunningNo"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If dgvDetails.Rows.Count = 0 Then
                ' The message names the currently chosen journal type so the user knows which
                ' records to retrieve.
                ErrorProvider.SetError(btnRetrieveJr, "Kindly click the ""Retrieve"" button to retrieve " & _
                            cboJournalType.Text & " records.")
                gf_Validate = False
                Exit Function
            End If

            Dim iCountError As Integer = 0
            Dim iSelectCount As Integer = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' Each pass clears the row's previous error text before checking again, so
                        ' corrected rows lose their icon.
                        .Rows(iRow).Cells("NewJournalNo").ErrorText = ""
                        If .Rows(iRow).Cells("Select").Value Then
                            iSelectCount += 1

                            If bIsUpdate Then
                                ' Selected rows need a NewJournalNo that is non-blank, has no
                                ' space and is at most 20 characters. A value failing both the
                                ' space and the length test counts twice but shows only the length
                                ' message, since the later ErrorText replaces the earlier one.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRow).Cells("NewJournalNo").Value) = "" Then
                                    .Rows(iRow).Cells("NewJournalNo").ErrorText = clsError.resourcesError.GetString("InvJrNo")
                                    iCountError = iCountError + 1

                                Else
                                    If .Rows(iRow).Cells("NewJournalNo").Value.ToString.Contains(" ") Then
                                        .Rows(iRow).Cells("NewJournalNo").ErrorText = clsError.resourcesError.GetString("JournalNoBlankSpace")
                                        iCountError = iCountError + 1
                                    End If
                                    If Len(.Rows(iRow).Cells("NewJournalNo").Value) > 20 Then
                                        .Rows(iRow).Cells("NewJournalNo").ErrorText = clsError.resourcesError.GetString("MaxLength20")
                                        iCountError = iCountError + 1
                                    End If
                                End If
                            End If

                        End If
                    Next
                End If
            End With

            ' Row errors are only summarised on the grid; each failing cell keeps its own
            ' ErrorText for the user to find.
            If iSelectCount = 0 Then
                ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            If iCountError <> 0 Then
                ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("ErrFixErrToCont"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception fails validation without any message.
            gf_Validate = False

        End Try
    End Function

    ''' <summary>
    ''' Saves one grid row: rechecks the journal against the database, marks the row as in progress,
    ''' applies the rename through the private overload, then records a Process entry in the audit
    ''' trail. Returns False at the first failing step; the Status cell may already describe the
    ''' failure, and sErrorMsg carries text set by the private methods or an exception message.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sJournalType As String, ByRef sJrTypeDesc As String, _
                              ByRef dgvDetail As FMerge_DataGridViewEntry, _
                              ByRef intRow As Integer, ByRef sErrorMsg As String, ByRef sFormName As String) As Boolean

        Try
            gf_SaveRecord = True

            ' Values come through IsDBStrNull from the row's hidden key, the original number and
            ' the proposed number.
            Dim strFinCode As String = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FinCode").Value)
            Dim strJournalNo As String = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("JournalNo").Value)
            Dim strNewJournalNo As String = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("NewJournalNo").Value)

            ' The check reads current database data, so a journal edited or renumbered elsewhere
            ' since retrieval is refused before anything is written.
            If gf_Validate(sJournalType, sJrTypeDesc, strFinCode, strJournalNo, strNewJournalNo, dgvDetail, intRow, sErrorMsg) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Progress 40 marks a row that passed its checks; DoEvents repaints the grid before
            ' the database work starts.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Update journal no"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 40
            Application.DoEvents()

            If gf_SaveRecord(sJournalType, sJrTypeDesc, strFinCode, strJournalNo, strNewJournalNo, dgvDetail, intRow, sErrorMsg) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            'Audit trail
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sJrTypeDesc, "", "", "", "", "", "", _
                                                              "", "", "", CurrentYear, CurrentPeriod, "", _
                                                              "Process", False, "") = False Then
                ' A failed Process audit insert returns False even though the private save has
                ' already written the new number.
                gf_SaveRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' Exceptions surface through sErrorMsg rather than a dialog, leaving the caller to
            ' show them per row.
            sErrorMsg = ex.Message
            gf_SaveRecord = False
        End Try
    End Function


#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Confirms one row can still be renamed: loads every record of the journal type's table for
    ''' the current group, then checks in memory that the row's key exists, that its stored number
    ''' still equals the number shown in the grid, and that no other record already uses the new
    ''' number. On failure it writes the status text, highlights the cell and resets Progress to 0.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sJournalType As String, ByRef sJrTypeDesc As String, ByRef sFinCode As String, _
                                 ByRef sJournalNo As String, _
                                 ByRef sNewJournalNo As String, _
                                 ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, _
                                 ByRef sErrorMsg As String) As Boolean
        Try
            gf_Validate = True

            Dim sJrSQL As String = ""
            Dim sCodeField As String = ""
            Dim sJrNoField As String = ""

            Dim sNewJrNo As String = ""

            Dim dtsSearch As New DataSet

            sNewJrNo = sNewJournalNo
            ' Quotes are doubled because the new number is placed inside a quoted string in the
            ' DataTable.Select filter below, where '' stands for one quote.
            sNewJrNo = sNewJrNo.Replace("'", "''")

            ' Preset so each stale-record path below reports the same text; only an exception
            ' replaces it, so it is meaningful to callers after a False result.
            sErrorMsg = "The new journal number could not be applied because the journal was changed or deleted. " & _
                        "Click Retrieve to refresh the journal list."
            ' Each journal type maps to its main table, key column and number column; types
            ' sharing a table share a query. Types "1000", "1200" and "1600" look only at rows
            ' with JournalType 'J' or 'JAS'.
            Select Case sJournalType
                Case "1000", "1200", "1600" 'Journal
                    sJrSQL = "SELECT Fin_JournalCode, JournalNo FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND JournalType IN ('J', 'JAS')"
                    sCodeField = "Fin_JournalCode"
                    sJrNoField = "JournalNo"
                Case "2000" ' Other Comp. Income
                    sJrSQL = "SELECT Fin_OtherIncomeCode, OtherIncomeNo FROM Trx_OtherIncome_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_OtherIncomeCode"
                    sJrNoField = "OtherIncomeNo"
                Case "2400" ' Inventory Adjustment
                    sJrSQL = "SELECT Fin_SOPLInvtAdj_Code, JournalNo FROM Trx_SOPLInvtAdj_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_SOPLInvtAdj_Code"
                    sJrNoField = "JournalNo"
                Case "3000", "3200" ' Budgeting Journal
                    sJrSQL = "SELECT Fin_BudgetJournalCode, JournalNo FROM Trx_Budget_Journal_Main " & _
                             "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_BudgetJournalCode"
                    sJrNoField = "JournalNo"
                Case "3500" ' Audit Adjustment
                    sJrSQL = "SELECT Fin_AuditAdjustmentCode, JournalNo FROM Trx_AuditAdjustment_Main " & _
                             "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_AuditAdjustmentCode"
                    sJrNoField = "JournalNo"
                Case "4000" ' Notes Journal Entry
                    sJrSQL = "SELECT Fin_NotesV2_JournalCode, JournalNo FROM Trx_NotesV2_JournalMain " & _
                             "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_NotesV2_JournalCode"
                    sJrNoField = "JournalNo"
                Case "4250" ' Variance Adjust/Post Adjust
                    sJrSQL = "SELECT Fin_Note_VarPost_Entry_Code, JournalNo FROM Trx_NotesV2_VariancePost_Main " & _
                             "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_Note_VarPost_Entry_Code"
                    sJrNoField = "JournalNo"
                Case "4460"
                    sJrSQL = "SELECT Fin_NotesV2_GrpJrCode, JournalNo FROM Trx_NotesV2_GrpJrMain " & _
                             "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                    sCodeField = "Fin_NotesV2_GrpJrCode"
                    sJrNoField = "JournalNo"
            End Select

            dtsSearch = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sJrSQL)
            With dtsSearch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Finds the grid row's record by key; no match means it is no longer
                            ' among this type's records for the group.
                            Dim drTrx() As DataRow = .Select(sCodeField & " = '" & sFinCode & "'")

                            If drTrx.Length = 0 Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                                gf_Validate = False
                                Exit Function
                            End If

                            ' A different stored number means the journal changed after retrieval,
                            ' so the rename is refused instead of overwriting that change.
                            If drTrx(0).Item(sJrNoField) <> sJournalNo Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                                gf_Validate = False
                                Exit Function
                            End If

                            ' The duplicate check excludes the record itself, so re-entering its
                            ' current number passes while a number held by another record of the
                            ' same table and group fails. Because each row is checked when it is
                            ' saved, two grid rows given the same new number let the first through
                            ' and stop the second.
                            Dim drExists() As DataRow = .Select(sCodeField & " <> '" & sFinCode & "' AND " & _
                                                                sJrNoField & " = '" & sNewJrNo & "'")

                            If drExists.Length > 0 Then
                                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TrxJournalNoExist")
                                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                                gf_Validate = False
                                Exit Function
                            End If

                        Else
                            dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Applies one rename. For each type it first inserts an Update audit-trail entry naming the
    ''' old and new numbers, returning False without touching data if that insert fails, then
    ''' updates the number on the record found by key. Types "1000" and "1200" also rewrite journal
    ''' and budget-journal remarks that quote the old number, types "3000" and "3200" rewrite
    ''' budget-journal Remarks and MainJEJournalNo, and type "3500" rewrites audit-adjustment
    ''' remarks.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sJournalType As String, ByRef sJrTypeDesc As String, _
                                   ByRef sFinCode As String, _
                                   ByRef sJournalNo As String, ByRef sNewJournalNo As String, _
                                   ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, _
                                   ByRef sErrorMsg As String) As Boolean
        Try
            gf_SaveRecord = True

            Dim sTrxSql As String = ""
            Dim sMainSql As String = ""

            Dim sRemarksJournalCode As String = ""
            Dim sRemarksRemarks As String = ""
            Dim sMainJEJournalNo As String = ""

            Dim dtsSearch As New DataSet
            Dim sNewJrNo As String
            Dim sOldJrNo As String

            ' Escaped copies go only into SQL literals; the raw numbers are kept for
            ' String.Replace on text read back from the database.
            sNewJrNo = sNewJournalNo
            sNewJrNo = sNewJrNo.Replace("'", "''")
            sOldJrNo = sJournalNo
            sOldJrNo = sOldJrNo.Replace("'", "''")

            Select Case sJournalType
                Case "1000", "1200", "1600" 'Journal
                    ' Type "1600" logs under its own audit-trail name but updates the same
                    ' Trx_Journal_Main table.
                    If sJournalType = "1600" Then
                        sMainSql = "Trx_JournalEntry_AddSgmt"
                    Else
                        sMainSql = "Trx_JournalEntry"
                    End If
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sMainSql, "", "", "", "", "", sNewJournalNo, "", _
                                                                      "", "", "", "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                                                      "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    ' Keyed by Fin_JournalCode alone; the preceding check already confirmed this
                    ' key belongs to the group and still carries the old number.
                    sTrxSql = "UPDATE Trx_Journal_Main SET JournalNo = '" & sNewJrNo & "' WHERE Fin_JournalCode = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)

                    ' Only "1000" and "1200" go on to rewrite remarks; "1600" stops after the
                    ' number update.
                    If sJournalType = "1000" Or sJournalType = "1200" Then
                        'Journal Main - Remarks contain journal no
                        sTrxSql = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                  "      (Remarks LIKE '%" & sOldJrNo & "%' OR Remarks LIKE '% " & sOldJrNo & " %' OR Remarks LIKE '% " & sOldJrNo & "')"
                        dtsSearch = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sTrxSql)
                        With dtsSearch
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        For j As Integer = 0 To .Rows.Count - 1
                                            sRemarksJournalCode = .Rows(j).Item("Fin_JournalCode")
                                            sRemarksRemarks = .Rows(j).Item("Remarks")
                                            ' Replace swaps every occurrence of the old number in
                                            ' the remark, case-sensitively, before quotes are
                                            ' doubled for the UPDATE. Example: old "JV001", new
                                            ' "JV100", remark "Reverse JV001" becomes "Reverse
                                            ' JV100".
                                            sRemarksRemarks = sRemarksRemarks.Replace(sJournalNo, sNewJournalNo)
                                            sRemarksRemarks = sRemarksRemarks.Replace("'", "''")

                                            sTrxSql = "UPDATE Trx_Journal_Main SET Remarks = '" & sRemarksRemarks & _
                                                      "' WHERE Fin_JournalCode = '" & sRemarksJournalCode & "'"
                                            FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                                        Next
                                    End If
                                End With
                            End If
                        End With

                        ' Budget journals are searched on both Remarks and MainJEJournalNo, and
                        ' both fields are rewritten for each matching row.
                        sTrxSql = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                  "      (Remarks LIKE '%" & sOldJrNo & "%' OR Remarks LIKE '% " & sOldJrNo & " %' OR " & _
                                  "       Remarks LIKE '% " & sOldJrNo & "' OR MainJEJournalNo LIKE '%" & sOldJrNo & "%' OR " & _
                                  "       MainJEJournalNo LIKE '% " & sOldJrNo & " %' OR MainJEJournalNo LIKE '% " & sOldJrNo & "%')"

                        dtsSearch.Dispose()
                        dtsSearch = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sTrxSql)
                        With dtsSearch
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        For j As Integer = 0 To .Rows.Count - 1
                                            sRemarksJournalCode = .Rows(j).Item("Fin_BudgetJournalCode")
                                            sRemarksRemarks = .Rows(j).Item("Remarks")
                                            sRemarksRemarks = sRemarksRemarks.Replace(sJournalNo, sNewJournalNo)
                                            sMainJEJournalNo = .Rows(j).Item("MainJEJournalNo")
                                            ' MainJEJournalNo goes through the same replacement,
                                            ' so a value equal to the old number becomes exactly
                                            ' the new one.
                                            sMainJEJournalNo = sMainJEJournalNo.Replace(sJournalNo, sNewJournalNo)
                                            sRemarksRemarks = sRemarksRemarks.Replace("'", "''")
                                            sMainJEJournalNo = sMainJEJournalNo.Replace("'", "''")
                                            sTrxSql = "UPDATE Trx_Budget_Journal_Main SET " & _
                                                      "    Remarks = '" & sRemarksRemarks & "', " & _
                                                      "    MainJEJournalNo = '" & sMainJEJournalNo & "'" & _
                                                      " WHERE Fin_BudgetJournalCode = '" & sRemarksJournalCode & "'"
                                            FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                                        Next
                                    End If
                                End With
                            End If
                        End With
                    End If
                ' Other-income records keep their number in OtherIncomeNo; no remark pass follows.
                Case "2000" ' Other Comp. Income
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_OthersComprehensiveIcome", "", "", "", _
                                            "", "", sNewJournalNo, "", "", "", "", _
                                            "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                            "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_OtherIncome_Main SET OtherIncomeNo = '" & sNewJrNo & _
                              "' WHERE Fin_OtherIncomeCode = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                ' Only the journal number column changes for this type.
                Case "2400" ' Inventory Adjustment
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_SOPLInvtAdj", "", "", "", _
                                            "", "", sNewJournalNo, "", "", "", "", _
                                            "", "", "Inventory Adj no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                            "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_SOPLInvtAdj_Main SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_SOPLInvtAdj_Code = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                Case "3000", "3200" ' Budgeting Journal
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_Budget_JEntry", "", "", "", _
                                            "", "", sNewJournalNo, "", "", "", "", _
                                            "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                            "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    ' The budget journal's own number is updated first, then references to the old
                    ' number in other budget journals are rewritten.
                    sTrxSql = "UPDATE Trx_Budget_Journal_Main SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_BudgetJournalCode = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)

                    'Budgeting Entry - Remarks & MainJEJournal
                    sTrxSql = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                              "      (Remarks LIKE '%" & sOldJrNo & "%' OR Remarks LIKE '% " & sOldJrNo & " %' OR " & _
                              "       Remarks LIKE '% " & sOldJrNo & "' OR MainJEJournalNo LIKE '%" & sOldJrNo & "%' OR " & _
                              "       MainJEJournalNo LIKE '% " & sOldJrNo & " %' OR MainJEJournalNo LIKE '% " & sOldJrNo & "%')"

                    ' Same Remarks and MainJEJournalNo pass as for types "1000" and "1200", run
                    ' against budget journals of the group.
                    dtsSearch = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sTrxSql)
                    With dtsSearch
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    For j As Integer = 0 To .Rows.Count - 1
                                        sRemarksJournalCode = .Rows(j).Item("Fin_BudgetJournalCode")
                                        sRemarksRemarks = .Rows(j).Item("Remarks")
                                        sRemarksRemarks = sRemarksRemarks.Replace(sJournalNo, sNewJournalNo)
                                        sMainJEJournalNo = .Rows(j).Item("MainJEJournalNo")
                                        sMainJEJournalNo = sMainJEJournalNo.Replace(sJournalNo, sNewJournalNo)
                                        sRemarksRemarks = sRemarksRemarks.Replace("'", "''")
                                        sMainJEJournalNo = sMainJEJournalNo.Replace("'", "''")
                                        sTrxSql = "UPDATE Trx_Budget_Journal_Main SET " & _
                                                  "    Remarks = '" & sRemarksRemarks & "', " & _
                                                  "    MainJEJournalNo = '" & sMainJEJournalNo & "'" & _
                                                  " WHERE Fin_BudgetJournalCode = '" & sRemarksJournalCode & "'"
                                        FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                                    Next
                                End If
                            End With
                        End If
                    End With
                Case "3500" ' Audit Adjustment
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_AuditAdjustment", "", "", "", _
                                           "", "", sNewJournalNo, "", "", "", "", _
                                           "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                           "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_AuditAdjustment_Main SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_AuditAdjustmentCode = '" & sFinCode & "'"
                    ' After the number update, audit adjustments of the group that quote the old
                    ' number in Remarks are rewritten.
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)

                    Dim sAuditRemarks As String
                    Dim sAuditFinAuditAdjCode As String

                    sTrxSql = "SELECT * FROM Trx_AuditAdjustment_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                              "      (Remarks LIKE '%" & sOldJrNo & "%' OR Remarks LIKE '% " & sOldJrNo & " %' OR " & _
                              "Remarks LIKE '% " & sOldJrNo & "')"

                    dtsSearch = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sTrxSql)
                    With dtsSearch
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    For j As Integer = 0 To .Rows.Count - 1
                                        sAuditFinAuditAdjCode = .Rows(j).Item("Fin_AuditAdjustmentCode")
                                        sAuditRemarks = .Rows(j).Item("Remarks")
                                        ' The raw old number is replaced before doubling quotes,
                                        ' matching the order used for journal remarks.
                                        sAuditRemarks = sAuditRemarks.Replace(sJournalNo, sNewJournalNo)

                                        sAuditRemarks = sAuditRemarks.Replace("'", "''")

                                        sTrxSql = "UPDATE Trx_AuditAdjustment_Main SET Remarks = '" & sAuditRemarks & _
                                                  "' WHERE Fin_AuditAdjustmentCode = '" & sAuditFinAuditAdjCode & "'"
                                        FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                                    Next
                                End If
                            End With
                        End If
                    End With
                ' Only the JournalNo column of the record changes for this type, and likewise for
                ' the two types that follow.
                Case "4000" ' Notes Journal Entry
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_NTFSV2_Journal_Entry", "", "", "", _
                                           "", "", sNewJournalNo, "", "", "", "", _
                                           "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                           "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_NotesV2_JournalMain SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_NotesV2_JournalCode = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                Case "4250" ' Variance Adjust/Post Adjust
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_NTFSV2_VarPost_Entry", "", "", "", _
                                           "", "", sNewJournalNo, "", "", "", "", _
                                           "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                           "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_NotesV2_VariancePost_Main SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_Note_VarPost_Entry_Code = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
                Case "4460"
                    'Audit trail
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert("Trx_NTFSV2_GrpJr_Entry", "", "", "", _
                                           "", "", sNewJournalNo, "", "", "", "", _
                                           "", "", "Journal no has been change from """ & sJournalNo & """ to """ & sNewJournalNo & """", _
                                           "Update", False, "") = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                    sTrxSql = "UPDATE Trx_NotesV2_GrpJrMain SET JournalNo = '" & sNewJrNo & _
                              "' WHERE Fin_NotesV2_GrpJrCode = '" & sFinCode & "'"
                    FMergeBusiness.clsConnection.gf_ExecuteDataset(sTrxSql)
            End Select

        Catch ex As Exception
            ' The exception text goes back through sErrorMsg; this method issues no rollback of
            ' statements that already ran.
            sErrorMsg = ex.Message
            gf_SaveRecord = False
        End Try
    End Function
#End Region

#Region "Validate User Security"
    ''' <summary>
    ''' Asks clsData whether the current user group may run the named process form; an exception is
    ''' reported and treated as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sFunction As String) As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm(sFunction, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
