' Loads, shows and reloads manual journal entries for the current company and fiscal year, using
' the grid, lookup and check-box controls of a journal screen. The first gf_IntializeForm overload
' fills the summary grid and then calls the other two overloads to build the detail grid's columns
' and set up the entity, investing-company, period and aggregate lookups. gf_RetrieveRecord first
' sets the include-segment box from the saved header so that re-initialising builds matching
' detail columns. It then fills the header controls and detail lines and sets the segment,
' reminder and auto-reversal check boxes from three more tables. The overloads read gCompanyCode,
' gCurrentYear and gCurrentPeriod and report exceptions through gclsError.
Imports DrateTix
Imports FMergeControl.clsExtended
Imports FMergeControl.clsConnection
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic
Partial Public Class clsJournalEntry
    Inherits FMergeBusiness.clsData
    Dim clsCOA_LevelFour As New clsCOA_LevelFour
    Dim pclsTrxReversalJournalReminder As New clsTrxReversalJournalReminder
    ''' <summary>
    ''' Public backing field of AllowTextValidating, starting as True; both the field and the
    ''' property are public, so callers can change the flag through either.
    ''' </summary>
    Public btextValidating As Boolean = True
    Property AllowTextValidating() As Boolean
        Get
            Return btextValidating
        End Get
        Set(ByVal Value As Boolean)
            btextValidating = Value
        End Set
    End Property

    ''' <summary>
    ''' The body is empty, so the function returns False, the default for Boolean, as do the other
    ''' empty overrides below.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function
    Private gclsReport As New MelbeTor.clsReportView
#Region "Working Capital Charge clear from this trx"
    Dim pclsWProcessOBTB As New clsWProcessOBTB
#End Region

    ''' <summary>
    ''' Holds a single empty table, also named JournalEntry, which is added at construction.
    ''' </summary>
    Private DSJournalEntry As New DataSet("JournalEntry")
    Private dtJournalEntry As DataTable = DSJournalEntry.Tables.Add("JournalEntry")

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    ''' <summary>Intialize Main DataGridView Summary </summary>
    Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef chkIncludeSegment As CheckBox, ByRef cboPeriod As FMerge_LookUp, ByRef cboAggregate As FMerge_LookUp) As Boolean
        Try
            Dim dsData As DataSet
            Dim sSQL As String
            Dim dt As DataTable
            gf_IntializeForm(dgDetailEntry, chkIncludeSegment)
            ' The nested join pairs each journal with a period whose start is on or before its
            ' date and whose year shares its group. The WHERE clause then keeps only the period
            ' that brackets the date inside the current fiscal year. Because WHERE tests C and D,
            ' journals with no such period drop out. Doubling single quotes in the company code
            ' and year keeps each value inside its string literal. JournalDate comes back as text
            ' in style 106 (dd mon yyyy).
            sSQL = "SELECT Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(E.Description, '-') AS Description," _
                & "        ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate," _
                & "        JournalType, Remarks, AggregateCode, FiscalPeriod FROM M_Entity_Main A WITH (NOLOCK) " _
                    & "RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN" _
                & "      M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON" _
                & "      B.JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode" _
                & "      LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON" _
                & "      B.SubGroupCode = E.Fin_Entity_Main_Code ON" _
                & "  A.Fin_Entity_Main_Code = B.EntityCode " _
                & "WHERE B.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND D.FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "' AND " _
                & "      CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND " _
                & "      CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND " _
                & "      C.EndDate >= JournalDate AND C.StartDate <= JournalDate AND JournalType NOT IN ('DS','EX','D','DIV', 'JAS','EX2') ORDER BY JournalNo, FiscalPeriod "
            ' The first table of the result becomes the summary grid's source, and the column
            ' names below must match the SELECT aliases.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()
                ' Hidden columns stay in the bound table, so the row filter and any code that
                ' reads a selected row can still use them.
                .Columns("Fin_JournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False
                .Columns("Description").HeaderText = "Group"
                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("FiscalPeriod").HeaderText = "Period"
                ' The header is still the column name, so the width is 7 × 27 = 189.
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27
                ' The width on the next line reads this new header: "Aggregate Code 2" is 16
                ' characters, giving 16 × 12 = 192, so these two lines must keep their order.
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 12
                .Columns("Description").Width = 140
                .Columns("Entity").Width = 180
                .Columns("JournalNo").Width = 150
                .Columns("FiscalPeriod").Width = 50
            End With
            dgvSummary.chkFilterBy.Checked = True
            ' The source is the DataTable bound above, so the filter is applied to its default
            ' view.
            dt = dgvSummary.dgvData.DataSource
            ' The period is joined in without quotes, so it is compared as a number; for example,
            ' period 3 gives "FiscalPeriod = 3" and hides every other period.
            dt.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dt

            ' Runs after the summary grid is loaded, so a failure in the lookup setup still leaves
            ' the grid filled.
            gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod, cboAggregate)
            txtJournalNo.Text = ""
            ' Called right after the journal number box is cleared, with the key string
            ' "JounalAdj".
            gf_AutoNumber("JounalAdj", txtJournalNo, "", "", False)


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    'for clsJournalEntry.vb
    Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef chkIncludeSegment As CheckBox) As Boolean
        ' Rebuilds the detail grid from scratch each time, so the columns always follow the
        ' current state of chkIncludeSegment.
        Try
            With dgDetailEntry
                ' Rows are cleared before columns, so no row is left bound to a column that is
                ' being removed.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                ' Columns 0 and 1 share the tag Fin_COA_Code, and gf_RetrieveRecord stores that
                ' code in the Tag of both cells of each row.
                .Columns(0).Tag = "Fin_COA_Code"
                ' For example, "Account Code" has 12 characters, so the width is 12 × 10 = 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' The width is measured from column 2's header "Debit " (6 characters, including
                ' the trailing space), so both amount columns come out 6 × 26 = 156 wide.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 26
                ' Columns 4 to 6 exist only when segments are included, and the detail loader
                ' writes to those cells only under the same check.
                If chkIncludeSegment.Checked = True Then
                    .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(4).HeaderText = "Business Segment"
                    .Columns(4).Tag = "Fin_IndustriesCode"
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                    .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(5).HeaderText = "Customer Location"
                    .Columns(5).Tag = "Fin_CountryCode"
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 7
                    .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(6).HeaderText = "Assets Location"
                    .Columns(6).Tag = "Fin_CountryCode"
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 7
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboAggregate As FMerge_LookUp) As Boolean
        Try
            gf_IntializeGrpEntity(cboEntity, cboInvestingCo)
            With cboPeriod
                ' Each lookup gets its connection, base query, WHERE clause and return column
                ' here; the query text is split between SetQuerry and WhereClause.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK)" _
                    & " INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
                ' The company code is matched on both the period and the year, so only the current
                ' company's periods for gCurrentYear are listed.
                .WhereClause = "WHERE M_Period.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND M_Year.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND M_Year.FiscalYear='" & Replace(gCurrentYear, "'", "''") & "'"
                .ReturnValue = "FiscalPeriod"
            End With
            ' Set after the query properties, so the period lookup starts on gCurrentPeriod.
            cboPeriod.Text = gCurrentPeriod
            'Populate Aggregate Group
            With cboAggregate
                .ConnectionString = strConnection
                ' The query is the same as the one gf_IntializeGrpEntity gives the entity lookup:
                ' entities from the entity history joined to their main record.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," _
                    & " M_Entity_Main.Description," _
                    & "        ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code" _
                    & " FROM Trx_Entity_History WITH (NOLOCK)" _
                    & " INNER JOIN M_Entity_Main WITH (NOLOCK) ON" _
                    & "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' GROUP BY collapses repeated history rows, so each entity appears once.
                .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary> Intialize Group Enity and Investing Company  </summary>
    Function gf_IntializeGrpEntity(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," _
                    & "M_Entity_Main.Description, " _
                    & "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" _
                    & " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON" _
                    & "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' " _
                & "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            With cboInvestingCo
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" _
                & " FROM M_Entity_Main WITH (NOLOCK) " _
                & " INNER JOIN M_Entity_Details WITH (NOLOCK) ON " _
                & "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only rows flagged IsGroup='True' are offered as investing companies.
                .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Load Record Detail Entry
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef chkIncludeSegment As CheckBox, ByRef txtJournalNo As FMerge_TextBox, ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef chkSegment As CheckBox, ByRef cboAggregate As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef blnEnableControl As Boolean, Optional ByRef chkReclassType As CheckBox = Nothing) As Boolean

        ' Reads the header, detail lines and three side tables in turn. It returns True even when
        ' no header row exists, and False only when an exception is caught.
        Try
            Dim sSQL As String
            Dim dsData As DataSet
            sSQL = "SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode= '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData.Tables(0)
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        ' Set before re-initialising, because the detail grid builds its segment
                        ' columns from this check box.
                        chkIncludeSegment.Checked = .Item("IncludeSegment")
                        gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, cboPeriod, cboAggregate)
                        ' The investing company is selected first and gf_FilterEntity runs next,
                        ' so the entity selection on the following line comes after both.
                        cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                        gf_FilterEntity(cboEntity, cboInvestingCo)
                        cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                        dtDate.Text = IsDBStrNull(.Item("JournalDate"))
                        txtJournalNo.Text = IsDBStrNull(.Item("JournalNo"))
                        txtRemarks.Text = IsDBStrNull(.Item("Remarks"))
                        ' A positive AggregateEntityCode means the aggregate is a single entity,
                        ' so chkIsGroup is cleared. Otherwise the group code is used. The box is
                        ' set before the call because that call takes it as input.
                        If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                            chkIsGroup.Checked = False
                            gf_IntializeForm(chkIsGroup, cboAggregate)
                            ' Both branches look up their saved code against Fin_Entity_Main_Code
                            ' and put the result of ReturnID in the lookup text.
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")


                        Else
                            chkIsGroup.Checked = True
                            gf_IntializeForm(chkIsGroup, cboAggregate)
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If
                        txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))
                    End With
                End If
            End With
            ' Runs whether or not a header row was found. When the header is missing, the detail
            ' grid keeps the columns it already had.
            gf_RetrieveRecord(sFinCode, dgDetailEntry, chkIncludeSegment)
            sSQL = "SELECT * FROM Trx_Journal_Extra WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            ' Each dataset is disposed before the variable is pointed at the next query's result.
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any Trx_Journal_Extra row for the journal checks chkSegment; with none
                        ' it is cleared.
                        If .Rows.Count > 0 Then
                            chkSegment.Checked = True
                        Else
                            chkSegment.Checked = False
                        End If
                    End With
                End If
            End With
            'Check record is already available in Reminder
            sSQL = "SELECT * FROM Trx_Journal_Reminder WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any reminder row for the journal checks chkReminder.
                        If .Rows.Count > 0 Then
                            chkReminder.Checked = True
                        Else
                            chkReminder.Checked = False
                        End If
                    End With
                End If
            End With

            'Check record is availabe in Auto Reversal Table 

            sSQL = "SELECT * FROM Trx_Journal_AutoReversal WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'" _
                    & " OR Fin_OriJournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is examined. If its Fin_JournalCode is
                            ' this journal, the journal is stored as an entry in this table, so
                            ' both boxes are cleared and disabled and blnEnableControl is returned
                            ' as False. Otherwise the row matched through Fin_OriJournalCode.
                            If .Rows(0)("Fin_JournalCode") = sFinCode Then
                                blnEnableControl = False
                                chkAutoReversal.Checked = False
                                If chkReclassType IsNot Nothing Then chkReclassType.Checked = False
                                chkAutoReversal.Enabled = False
                                If chkReclassType IsNot Nothing Then chkReclassType.Enabled = False
                            Else
                                blnEnableControl = True
                                ' A reclassType of 1 checks the reclass box; any other value
                                ' checks auto-reversal. The two boxes are never both checked.
                                If IsDBNumberNothing(.Rows(0)("reclassType")) = 1 Then
                                    If chkReclassType IsNot Nothing Then chkReclassType.Checked = True
                                    chkAutoReversal.Checked = False
                                Else
                                    chkAutoReversal.Checked = True
                                    If chkReclassType IsNot Nothing Then chkReclassType.Checked = False
                                End If
                            End If

                        Else
                            ' With no auto-reversal row both boxes are cleared.
                            blnEnableControl = True
                            chkAutoReversal.Checked = False
                            If chkReclassType IsNot Nothing Then chkReclassType.Checked = False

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
    ''' <summary>
    ''' Loads only the detail lines into a grid that already has its columns. The result is set to
    ''' True first and turned False in the handler.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef chkIncludeSegment As CheckBox) As Boolean

        Try
            Dim i As Integer
            Dim dgRow As DataGridViewRow
            ' Set to True up front. A failure turns it False, and the error handler reports it to
            ' the user.
            gf_RetrieveRecord = True

            Dim dsData As New DataSet
            Dim sSQL As String
            ' Inner-joins the chart of accounts, so a line whose account code has no match there
            ' is not returned. Industry and the two location joins are outer joins, so their
            ' descriptions can be null.
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode," _
                & "        B.Description AS Chart, COA_Code, C.Description AS Ind, A.Fin_Customer_Location AS Loc," _
                & "        D.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, E.Description AS DescAsset" _
                & " FROM Trx_Journal_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON" _
                & "      A.Fin_COA_Code = B.Fin_COA_Code" _
                & "      LEFT OUTER JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode" _
                & "      LEFT OUTER JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = A.Fin_Customer_Location" _
                & "      LEFT OUTER JOIN M_Country E WITH (NOLOCK) ON E.Fin_CountryCode = A.Fin_Customer_Assets" _
                & " WHERE Fin_JournalCode= '" & Replace(sFinCode, "'", "''") & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            ' The grid is emptied even when the journal has no lines, so lines from the previous
            ' journal never remain.
            dgDetailEntry.Rows.Clear()
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all the rows at once and then fills them by index, so grid row
                            ' i matches table row i.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                dgRow = dgDetailEntry.Rows(i)
                                With .Rows(i)
                                    ' The cell shows the account code and its Tag keeps
                                    ' Fin_COA_Code, matching the tag given to columns 0 and 1 at
                                    ' initialisation.
                                    dgRow.Cells(0).Value = .Item("COA_Code")
                                    dgRow.Cells(1).Value = .Item("Chart")
                                    dgRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' FormatNumber is used with its default digits and grouping,
                                    ' so the amounts are stored in the cells as formatted text.
                                    dgRow.Cells(2).Value = FormatNumber(.Item("Debit"))
                                    dgRow.Cells(3).Value = FormatNumber(.Item("Credit"))
                                    If chkIncludeSegment.Checked = True Then
                                        ' The description is shown and the code is kept in the
                                        ' Tag; IsDBStrNull is applied to both, since the outer
                                        ' joins can return nulls.
                                        dgRow.Cells(4).Value = IsDBStrNull(.Item("Ind"))
                                        dgRow.Cells(4).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                        dgRow.Cells(5).Value = IsDBStrNull(.Item("DescLoc"))
                                        dgRow.Cells(5).Tag = IsDBStrNull(.Item("Loc"))
                                        dgRow.Cells(6).Value = IsDBStrNull(.Item("DescAsset"))
                                        dgRow.Cells(6).Tag = IsDBStrNull(.Item("Asset"))
                                    End If
                                End With
                            Next
                            ' Clears the selection the grid makes after rows are added.
                            dgDetailEntry.ClearSelection()
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function

End Class
