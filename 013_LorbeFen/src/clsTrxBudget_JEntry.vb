' Drives a budget journal entry screen. It fills the summary grid, the detail grid and the
' lookups, loads one journal with its reminder and reversal state, validates input, and writes
' journals through stored procedures. Saving opens one transaction and marks the journal with a
' row in Trx_Budget_Journal_Check. It then removes the old detail lines (and those of any linked
' reversal journal) and saves the header and lines again. When auto reversal or reclass is ticked,
' it also builds a mirror journal dated at the end of the next period and links the two in
' Trx_Budget_Journal_AutoReversal. Journal codes are turned into integer text by pf_CodeLiteral or
' an Integer conversion before they are put into SQL text.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsError

Public Class clsTrxBudget_JEntry
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Shared helper used on several paths. It narrows the entity lookup once a reporting group is
    ''' set, and it answers the per-account unclassified and unallocated segment questions used by
    ''' validation, grid lookups and defaults. It also computes the next period end date that dates
    ''' reversal journals.
    ''' </summary>
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Used to reset a detail grid through gf_ReversalInitialize before reversal lines are loaded
    ''' or generated into it, both in the save path and in the public delete.
    ''' </summary>
    Private pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    ''' <summary>
    ''' Fills the generated reversal grid with lines and segment codes during save, using the period
    ''' found for the next period end date.
    ''' </summary>
    Private pclsTrxBudget_JEReminder As New clsTrxBudget_JEReminder

#Region " Common Function "
    ''' <summary>
    ''' These base overrides have empty bodies, so each returns the type default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord. The screen works through the overloads with
    ''' control parameters below.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
#End Region

#Region " Journal Entry"
    ''' <summary>
    ''' Intialize form
    ''' </summary>
    ''' <param name="dgvSummary">summary datagridview</param>
    ''' <param name="dgDetailEntry">Entry datagridview</param>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="txtJournalNo">Journal no textbox</param>
    ''' <param name="cboPeriod">Period lookup</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp) As Boolean
        ' Sets up the detail grid first, then loads the summary list, then binds the lookups and
        ' finally draws a fresh journal number. The full-record retrieve calls this same method
        ' and then overwrites the journal number with the stored one.
        Try
            Dim pdsDataList As DataSet
            Dim ptblDataList As DataTable
            Dim strQuerry As String
            Dim dgvDataGrid As DataGridView

            gf_IntializeForm(dgDetailEntry)

            ' Lists type J journals whose JournalDate lies inside both the current fiscal year's
            ' date range and one of that year's periods. A journal dated outside every period of
            ' the current year is therefore left out. Entity and reporting group are outer joined,
            ' so a missing name shows as '-'. JournalDate is returned as text in style 106, for
            ' example "05 Mar 2015".
            strQuerry = "SELECT Fin_BudgetJournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, " & _
                "       ISNULL(E.Description, '-') AS Description, ISNULL(A.Description, '-') AS Entity, JournalNo, " & _
                "       CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, Remarks, AggregateCode, FiscalPeriod " & _
                "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Budget_Journal_Main B WITH (NOLOCK)  " & _
                "     LEFT OUTER JOIN M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON  " & _
                "     C.Fin_Year_Code = D.Fin_Year_Code ON B.JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode  " & _
                "     LEFT OUTER JOIN M_BudgetReportingGroup_Main E WITH (NOLOCK) ON  " & _
                "     B.SubGroupCode = E.Fin_BudgetReportingCode ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                "WHERE B.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND D.FiscalYear = '" & FMergeBusiness.clsData.CurrentYear & "' AND  " & _
                "     CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND  " & _
                "     CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND  " & _
                "     C.EndDate >= JournalDate AND C.StartDate <= JournalDate AND JournalType = 'J' " & _
                "ORDER BY JournalNo, FiscalPeriod"

            pdsDataList = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            ' The key columns are hidden rather than dropped, so they stay in the bound DataTable
            ' where row selection can still read the codes.
            dgvDataGrid = dgvSummary.dgvData
            With dgvDataGrid
                .DataSource = pdsDataList.Tables(0)
                .Refresh()

                .Columns("Fin_BudgetJournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False


                .Columns("Description").HeaderText = "Reporting Group"

                .Columns("Entity").HeaderText = "Entity"

                .Columns("JournalNo").HeaderText = "Journal No"
                ' Column widths scale with header length. "Journal No" has 10 characters, so 10 ×
                ' 11 gives 110.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 11

                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("JournalDate").HeaderText) * 4

                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27

                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                ' "Aggregate Code 2" has 16 characters, so the width is 16 × 12 = 192.
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 12

            End With

            ' Ticks the grid's filter box and shows only journals of the current period. The
            ' filter text is built without quotes, so CurrentPeriod 5 gives "FiscalPeriod = 5".
            dgvSummary.chkFilterBy.Checked = True
            ptblDataList = CType(dgvSummary.dgvData.DataSource, DataTable)
            ptblDataList.DefaultView.RowFilter = "FiscalPeriod = " & FMergeBusiness.clsData.CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = ptblDataList

            ' Binds the entity, reporting group and period lookups. It must run after the grids
            ' because it also sets the period text to the current period.
            gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod)

            'Auto number for Journal No
            txtJournalNo.Text = ""
            ' Draws the next number from the "BudgetJournalAdj" sequence into the cleared box.
            ' Saving a new ordinary journal calls the same sequence again with its fifth argument
            ' True.
            FMergeBusiness.clsExtended.gf_AutoNumber("BudgetJournalAdj", txtJournalNo)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Intialize data gridview custom DataGridView
    ''' </summary>
    ''' <param name="dgDetailEntry"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean
        'Test Done
        Try

            ' Builds the seven detail columns in a fixed order. Loading, validation, saving and
            ' lookups all reach cells by index 0 to 6, so inserting or reordering a column shifts
            ' every one of them. Each column's Tag names the key field that the grid lookup
            ' resolves to. Columns 0 and 1 both carry Fin_COA_Code, so picking either the code or
            ' the description sets the same account.
            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' "Account Code" has 12 characters, so the width is 12 × 10 = 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" has 11 characters, so the width is 11 × 55 = 605, the widest
                ' column.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                ' The header "Debit " includes a trailing space, which makes 6 characters and a
                ' width of 6 × 26 = 156.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' The width is computed from column 2's header, so the Credit column also gets
                ' 156.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                ' "Business Segment" has 16 characters, so the width is 16 × 10 = 160. Its Tag
                ' names the industry key used by the segment lookup.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                ' The two location columns use Fin_CountryCode as their lookup key. The widths are
                ' 17 × 7 = 119 and 15 × 7 = 105.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 7

                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Intialize Grouping , Entity , Period 
    ''' </summary>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="cboPeriod">Period lookup</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean

        ' Binds entity and reporting group first, then the period lookup. The period list holds
        ' the periods of the current fiscal year of the current group, and the lookup returns
        ' FiscalPeriod.
        Try

            gf_IntializeGrpEntity(cboEntity, cboInvestingCo)

            With cboPeriod
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) " & _
                    "INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "

                ' Both M_Period and M_Year are filtered by the group, so periods that belong to
                ' another group's year rows cannot appear.
                .WhereClause = "WHERE M_Period.GroupCode='" & FMergeBusiness.clsData.GroupId & _
                    "' AND M_Year.GroupCode='" & FMergeBusiness.clsData.GroupId & _
                    "' AND M_Year.FiscalYear='" & FMergeBusiness.clsData.CurrentYear & "'"

                .ReturnValue = "FiscalPeriod"
            End With

            ' Preselects the current period, matching the period filter applied to the summary
            ' grid.
            cboPeriod.Text = FMergeBusiness.clsData.CurrentPeriod

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Intialize Grouping and Entity
    ''' </summary>
    ''' <param name="cboEntity">Entity LookUper</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeGrpEntity(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean

        ' Configures both lookups without loading data into them. Each gets the shared connection
        ' string plus query, where clause, ordering and the column that is shown as the selected
        ' text.
        Try

            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Entities are taken from Trx_Entity_History, so only entities that have a history
                ' row for the group are offered. SubGroup_Code comes back as '' when it is null.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY rides inside the where clause text, so history rows that repeat the
                ' same entity collapse into one lookup entry.
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            ' The reporting group lookup lists M_BudgetReportingGroup_Main rows of the group
            ' ordered by ReportingGroupCode. Its selected row's Fin_BudgetReportingCode is what
            ' gets saved as SubGroupCode.
            With cboInvestingCo
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' "
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve record
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="dgDetailEntry">Entry detail datagridview</param>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="dtDate">Journal date</param>
    ''' <param name="txtRemarks">Remark textbox</param>
    ''' <param name="txtAggregate3">Aggregate 3 textbox</param>
    ''' <param name="txtJournalNo">Journal no textbox</param>
    ''' <param name="dgvSummary">summary datagridview</param>
    ''' <param name="cboPeriod">Period lookup</param>
    ''' <param name="txtAggregate">Aggregate 1 Code Textbox</param>
    ''' <param name="chkReminder">Reminder checkbox</param>
    ''' <param name="chkAutoReversal">Auto reversal checkbox</param>
    ''' <param name="blnEnableControl">Able to see the control</param>
    ''' <param name="chkReclassType">Reclass type checkbox</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox, ByRef txtJournalNo As FMerge_TextBox, _
        ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, _
        ByRef chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef blnEnableControl As Boolean, ByRef chkReclassType As CheckBox) As Boolean

        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim ptblDataList As DataTable
        ' Loads the header, then the detail lines, then the reminder state, then the auto reversal
        ' state. The header step reinitialises the whole form, so it must run before any control
        ' is filled.
        Try
            strQuerry = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE Fin_BudgetJournalCode= '" & pf_CodeLiteral(sFinCode) & "'"
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDataList1 As DataTable
                    Dim pdrDataRow1 As DataRow

                    ptblDataList1 = .Tables(0)
                    If ptblDataList1.Rows.Count > 0 Then
                        pdrDataRow1 = ptblDataList1.Rows(0)

                        'Intialize form
                        gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod)
                        ' The reporting group must be selected before gf_FilterEntity runs,
                        ' because that call narrows the entity lookup by the chosen group. The
                        ' entity is selected only after the filter for the same reason.
                        cboInvestingCo.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("SubGroupCode")), "Fin_BudgetReportingCode")

                        'Filter entity based in entity trx
                        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)

                        cboEntity.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("EntityCode")), "Fin_Entity_Main_Code")
                        dtDate.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("JournalDate"))
                        ' Replaces the number drawn by the form initialisation with the stored
                        ' journal number.
                        txtJournalNo.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("JournalNo"))

                        ' The stored MainJEJournalNo is shown in the Aggregate 3 box. The save
                        ' path passes it back as sMainJEJournalNo, and validation checks it for
                        ' duplicates.
                        txtAggregate3.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("MainJEJournalNo"))
                        txtRemarks.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("Remarks"))
                        txtAggregate.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow1.Item("AggregateCode"))

                        pdrDataRow1 = Nothing

                    End If

                    ptblDataList1 = Nothing

                End If

            End With

            ' The detail lines are loaded whether or not the header row was found.
            gf_RetrieveRecord(sFinCode, dgDetailEntry)

            ' The reminder box is ticked when any reminder row exists for this journal and cleared
            ' otherwise.
            strQuerry = "SELECT * FROM Trx_Budget_Journal_Reminder WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            dsGeneral.Dispose()
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    'Header detail
                    ptblDataList = .Tables(0)

                    If ptblDataList.Rows.Count > 0 Then
                        chkReminder.Checked = True
                    Else
                        chkReminder.Checked = False
                    End If

                    ptblDataList = Nothing
                End If

            End With

            ' Matches rows where this journal is either the generated reversal
            ' (Fin_BudgetJournalCode) or the original (Fin_Ori_BudgetJournalCode). Only the first
            ' row is inspected below.
            strQuerry = "SELECT * FROM Trx_Budget_Journal_AutoReversal WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "' OR Fin_Ori_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            dsGeneral.Dispose()
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    'Header detail
                    ptblDataList = .Tables(0)

                    If ptblDataList.Rows.Count > 0 Then
                        ' If this journal is itself the generated reversal, both boxes are cleared
                        ' and disabled, and blnEnableControl comes back False so the caller can
                        ' lock editing. For example, opening reversal 88 of original 71 finds a
                        ' row whose Fin_BudgetJournalCode is 88.
                        If ptblDataList.Rows(0).Item("Fin_BudgetJournalCode") = sFinCode Then
                            blnEnableControl = False
                            chkAutoReversal.Checked = False
                            chkReclassType.Checked = False

                            chkAutoReversal.Enabled = False
                            chkReclassType.Enabled = False
                        Else
                            blnEnableControl = True

                            ' This journal is the original. A reclassType of 1 ticks Reclass; any
                            ' other value ticks Auto Reversal. Exactly one of the two ends up
                            ' checked.
                            If FMergeBusiness.clsExtended.IsDBNumberNothing(ptblDataList.Rows(0).Item("reclassType")) = 1 Then
                                chkReclassType.Checked = True
                                chkAutoReversal.Checked = False
                            Else
                                chkAutoReversal.Checked = True
                                chkReclassType.Checked = False
                            End If
                        End If
                    Else
                        ' No link row means the journal is a plain one, so both boxes are cleared
                        ' and editing stays enabled.
                        blnEnableControl = True
                        chkAutoReversal.Checked = False
                        chkReclassType.Checked = False
                    End If

                    ptblDataList = Nothing
                End If

            End With


            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Retrieve detail record
    ''' </summary>
    ''' <param name="sFinCode">Journal Entry Code</param>
    ''' <param name="dgDetailEntry">Detail datagridviewer</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim pdrRows As DataGridViewRow

        ' Rebuilds the detail grid from Trx_Budget_Journal_Details. Each cell's Value holds the
        ' displayed text and its Tag holds the code, which pf_SaveDetail and validation read back.
        ' Any exception makes the method return False without a message.
        Try
            gf_RetrieveRecord = True

            dsGeneral = New DataSet
            ' The inner join to M_COA_LevelFour means a detail line whose account is not in the
            ' chart is not loaded. Industry and both countries are outer joined, so their
            ' descriptions may come back null.
            strQuerry = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode, " & _
                "       B.Description AS Chart, COA_Code, C.Description AS Ind, A.Fin_Customer_Location AS Loc, " & _
                "       D.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, E.Description AS DescAsset " & _
                "FROM Trx_Budget_Journal_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                "     LEFT OUTER JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
                "     LEFT OUTER JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = A.Fin_Customer_Location " & _
                "     LEFT OUTER JOIN M_Country E WITH (NOLOCK) ON E.Fin_CountryCode = A.Fin_Customer_Assets " & _
                "WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"

            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            ' Clears the rows first so that reloading replaces the lines instead of appending to
            ' them.
            dgDetailEntry.Rows.Clear()

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable
                    Dim pdrDetails As DataRow
                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        ' Adds all blank rows in one call, then fills row i from data row i by
                        ' index.
                        dgDetailEntry.Rows.Add(ptblDetails.Rows.Count)

                        For iCnt As Integer = 0 To ptblDetails.Rows.Count - 1
                            pdrRows = dgDetailEntry.Rows(iCnt)
                            pdrDetails = ptblDetails.Rows(iCnt)

                            pdrRows.Cells(0).Value = pdrDetails.Item("COA_Code")
                            pdrRows.Cells(1).Value = pdrDetails.Item("Chart")

                            ' Both account cells carry Fin_COA_Code as Tag. Validation and
                            ' pf_SaveDetail read Cells(0).Tag as the account key.
                            pdrRows.Cells(0).Tag = pdrDetails.Item("Fin_COA_Code")
                            pdrRows.Cells(1).Tag = pdrDetails.Item("Fin_COA_Code")

                            ' Amounts are stored in the cells as formatted values. pf_SaveDetail
                            ' passes them back through the same FormatNumber call.
                            pdrRows.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(pdrDetails.Item("Debit"), True)
                            pdrRows.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(pdrDetails.Item("Credit"), True)

                            pdrRows.Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Ind"))
                            pdrRows.Cells(4).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Fin_IndustriesCode"))

                            pdrRows.Cells(5).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("DescLoc"))
                            pdrRows.Cells(5).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Loc"))

                            pdrRows.Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("DescAsset"))
                            pdrRows.Cells(6).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Asset"))

                            pdrDetails = Nothing
                        Next

                        dgDetailEntry.ClearSelection()
                    End If

                    ptblDetails = Nothing
                Else

                End If
            End With
            dsGeneral = Nothing
            pdrRows = Nothing

        Catch ex As Exception
            ' The flag is set to False, but nothing is reported to the user, so callers see only
            ' the return value.
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Validation when user click save
    ''' </summary>

    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef iFinCode As Integer, Optional ByRef BatchErrorStatus As String = "", Optional ByRef blnAutoReversal As Boolean = False, Optional ByRef blnReclassType As Boolean = False) As Boolean
        Dim iErrCOA As Integer
        Dim blnIsNextYear As Boolean

        ' Runs the checks in a fixed order. Header checks stop at the first failure and mark one
        ' control. Grid checks mark every faulty cell and then stop if any were found. Then come
        ' segment rules, reversal period rules and year locks. A True result means every stage
        ' passed.
        Try

            ' Clears marks from an earlier attempt, so only the errors of this run are shown.
            ErrorProvider.Clear()

            'Journal No cannot be blank
            If txtJournalNo.Text = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            If txtJournalNo.Text.Contains(" ") Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            'Journal no cannot duplicate
            If gf_Validate(iFinCode, txtJournalNo) = False Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                BatchErrorStatus = resourcesError.GetString("TrxJournalNoExist")
                Return False
            End If

            'Profit and Loss Account must be set
            If FMergeBusiness.clsExtended.gf_DetermineIsProfitAndLossExists() = False Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            End If

            'One of the segment needed to over come the Transaction INC1
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' Aggregate 3 is required. The duplicate check below only runs once it holds text.
            If txtAggregate3.Text.Trim = "" Then
                ErrorProvider.SetError(txtAggregate3, resourcesError.GetString("InvalidAggregateCode3"))
                Return False
            End If

            ' Rejects an Aggregate 3 value already used by another non-reversal journal with the
            ' same reporting group and entity. The private overload sets its own error message.
            If Not FMergeBusiness.clsExtended.IsDBStrNull(txtAggregate3.Text) = "" Then
                If Not gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, iFinCode, txtAggregate3) = True Then
                    Return False
                End If
            End If

            ' Total Debit must be balance with Total Credit
            If Not (txtTotalDebit.Text = txtTotalCredit.Text) Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' The totals are already equal here, so a zero on either side means both are zero, for
            ' example an entry made only of blank lines.
            If FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalDebit.Text) = 0 Or FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            With dgvDetails
                ' Each row is checked on its own. An amount in Debit or Credit needs an account
                ' code, two amount cells that both read as blank are flagged, and negative amounts
                ' are flagged. A single row can add several errors to iErrCOA, and all are shown
                ' before returning.
                For i As Integer = 0 To .Rows.Count - 1
                    If Not .Rows(i).Cells(2).Value Is Nothing Then
                        If .Rows(i).Cells(0).Value Is Nothing Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iErrCOA = iErrCOA + 1
                        End If
                    End If

                    If Not .Rows(i).Cells(3).Value Is Nothing Then
                        If .Rows(i).Cells(0).Value Is Nothing Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iErrCOA = iErrCOA + 1
                        End If
                    End If

                    ' Amount cannot be blank
                    If Not .Rows(i).Cells(2).Value Is Nothing And Not .Rows(i).Cells(3).Value Is Nothing Then
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells(2).Value) = "" And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells(3).Value) = "" Then
                            .Rows(i).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            iErrCOA = iErrCOA + 1
                        End If
                    End If

                    ' Amounts must not be negative, since the side of the entry is given by the
                    ' column and not by the sign.
                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells(2).Value) < 0 Then
                        .Rows(i).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iErrCOA = iErrCOA + 1
                    End If

                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells(3).Value) < 0 Then
                        .Rows(i).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iErrCOA = iErrCOA + 1
                    End If

                Next

                If iErrCOA > 0 Then
                    Return False
                End If

            End With

            ' These "0" defaults stay in force when the group has no M_GroupProfile_Extra row. The
            ' special-code comparisons below then test the cell Tags against "0".
            Dim strNonIndustries As String = "0"
            Dim strUnallocatedIndustries As String = "0"
            Dim strNonCountry As String = "0"
            Dim strUnallocatedCountry As String = "0"

            Dim strQuerry As String
            Dim dsGeneral As DataSet
            Dim dsUnallocated As DataSet
            Dim blnValidate As Boolean

            dsGeneral = New DataSet
            dsUnallocated = New DataSet

            ' Loads, once for the whole grid, each account of the group that has an account type,
            ' together with its segmentation settings. gf_CheckDSUncUna reads this set row by row.
            strQuerry = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode" & _
                " FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON" & _
                "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                " WHERE M_COA_LevelFour.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            ' Reads the group's special codes: the unallocated and unclassified industry and the
            ' unallocated and unclassified country.
            strQuerry = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                            " WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
            dsUnallocated = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsUnallocated
                If .Tables.Count > 0 Then
                    Dim pTbl As DataTable
                    pTbl = .Tables(0)
                    If pTbl.Rows.Count > 0 Then
                        strUnallocatedIndustries = pTbl.Rows(0).Item("UnallocatedIndustry")
                        strNonIndustries = pTbl.Rows(0).Item("UnclassifiedIndustry")

                        strUnallocatedCountry = pTbl.Rows(0).Item("UnallocatedCountry")
                        strNonCountry = pTbl.Rows(0).Item("UnclassifiedCountry")
                    End If

                    pTbl = Nothing
                End If
            End With

            dsUnallocated = Nothing

            ' Resets the count so that only segment errors decide the next return.
            iErrCOA = 0
            With dgvDetails

                For i As Integer = 0 To .Rows.Count - 1
                    With .Rows(i)
                        ' Rows without an account key are skipped, so blank placeholder rows never
                        ' reach the segment rules.
                        If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(0).Tag) = 0 Then
                            'Validate Industries 
                            blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 4, True)
                            If blnValidate = True Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                ElseIf Not .Cells(4).Tag = strNonIndustries Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                End If
                            Else
                                blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 4, False)
                                If blnValidate = True Then
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    ElseIf Not .Cells(4).Tag = strUnallocatedIndustries Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    End If
                                Else
                                    ' For an ordinary account, an empty segment is accepted. Only
                                    ' the group's two special codes are refused here.
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) = 0 Then
                                        If .Cells(4).Tag = strNonIndustries Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrCOA = iErrCOA + 1
                                        ElseIf .Cells(4).Tag = strUnallocatedIndustries Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrCOA = iErrCOA + 1
                                        End If
                                    End If
                                End If
                            End If

                            'Validate Customer Location
                            blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 5, True)
                            If blnValidate = True Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                ElseIf Not .Cells(5).Tag = strNonCountry Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                End If
                            Else
                                blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 5, False)
                                If blnValidate = True Then
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    ElseIf Not .Cells(5).Tag = strUnallocatedCountry Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    End If
                                Else
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) = 0 Then
                                        If .Cells(5).Tag = strNonCountry Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrCOA = iErrCOA + 1
                                        ElseIf .Cells(5).Tag = strUnallocatedCountry Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrCOA = iErrCOA + 1
                                        End If

                                    End If
                                End If
                            End If

                            'Validate Assets Location 
                            blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 6, True)
                            If blnValidate = True Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                ElseIf Not .Cells(6).Tag = strNonCountry Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCOA = iErrCOA + 1
                                End If
                            Else
                                blnValidate = pclsJournal.gf_CheckDSUncUna(dsGeneral, .Cells(0).Tag, 6, False)
                                If blnValidate = True Then
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    ElseIf Not .Cells(6).Tag = strUnallocatedCountry Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrCOA = iErrCOA + 1
                                    End If
                                Else
                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) = 0 Then
                                        If .Cells(6).Tag = strNonCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrCOA = iErrCOA + 1
                                        ElseIf .Cells(6).Tag = strUnallocatedCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrCOA = iErrCOA + 1
                                        End If

                                    End If
                                End If
                            End If
                        End If

                    End With
                Next
            End With

            If iErrCOA > 0 Then
                Return False
            End If

            'is that year is year lock , if yes dont allow to save.
            Dim itmp As New DateTimePicker
            Dim strErrorMsg As String = ""

            If blnAutoReversal Or blnReclassType Then
                Dim PclsTemp As New FMerge_LookUp
                ' The helper fills itmp and sets blnIsNextYear. If the flag comes back False, a
                ' reversal cannot be dated and the save is refused with VerifyNextYear.
                pclsJournal.gf_retrieveNextPeriodEndDateAndCode(dtpDate, itmp, Nothing, blnIsNextYear)

                If blnIsNextYear = False Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("VerifyNextYear"))
                    Return False
                End If

                ' The reversal date must fall in the same fiscal year as the journal date. For
                ' example, a journal in the last period of a year gives a next period end in the
                ' following year, and the save is refused.
                If Not gf_Validate(dtpDate, itmp) Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("InvalidLastPeriodAutoReversal"))
                    Return False
                End If
            End If

            ' Checks the year lock for the new journal date held in the picker.
            If Not clsData.gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                Return False
            End If

            ' Also checks the period of the date already stored for this journal, so a journal
            ' cannot be moved out of a locked period. For a new journal the code is 0 as text and
            ' the stored record is not found.
            If Not gf_ValidateYLRecord(ErrorProvider, iFinCode, False, dtpDate, False) Then
                Return False
            End If

            If blnAutoReversal Or blnReclassType Then
                ' Refuses the save when the period of the reversal date is year locked.
                If FMergeBusiness.clsExtended.gf_IsYearLock(FMergeBusiness.clsExtended.gf_Period(itmp.Value)) Then
                    gclsError.gf_ErrorHandler("YearLockAutoReversal")
                    Return False
                End If
            End If

            Dim strReverseJournalCode As String = ""
            Dim strReverseJournalNo As String = ""

            ' Finds a reversal journal already linked to this one. If there is one, its stored
            ' period must not be locked either, because the save rewrites it. That message comes
            ' back through strErrorMsg rather than the ErrorProvider.
            gf_CheckAutoReversal(iFinCode, strReverseJournalCode, strReverseJournalNo)

            If Not strReverseJournalCode = "" Then
                If gf_ValidateYLRecord(ErrorProvider, strReverseJournalCode, False, itmp, True, strErrorMsg) = False Then
                    gclsError.gf_ErrorHandler(strErrorMsg, , , True)
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Used to check next data range
    ''' </summary>
    ''' <param name="dtDate">Original journal date</param>
    ''' <param name="dtNextDate">Expected auto reversal date</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_Validate(ByRef dtDate As DateTimePicker, ByRef dtNextDate As DateTimePicker) As Boolean
        Dim strQuerry As String
        Dim dsGeneral As DataSet

        ' Returns False only when both dates fall in a period and the two periods belong to
        ' different fiscal year codes. If either date has no matching period, its code stays "0"
        ' and the check passes.
        Try
            gf_Validate = True

            Dim strNXTYearCode As String = ""
            Dim strYearCode As Object = ""
            dsGeneral = New DataSet
            Dim strYearCode1 As String = "0"
            Dim strYearCode2 As String = "0"

            ' Dates are written as "dd MMM yyyy" in the invariant culture, so SQL Server parses
            ' the English month name whatever the local culture. Converting StartDate and EndDate
            ' through style 106 drops their time part, so the last day of a period still matches.
            strQuerry = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                "' AND " & _
                "      CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                "      CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                "      CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106)) "

            strNXTYearCode = strQuerry

            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strNXTYearCode)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable
                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        strYearCode1 = ptblDetails.Rows(0).Item("Fin_Year_Code")
                    End If
                    ptblDetails = Nothing
                End If
            End With

            strQuerry = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                "' AND " & _
                "      CONVERT(DATETIME, '" & dtNextDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                "      CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                "      CONVERT(DATETIME, '" & dtNextDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106)) "


            strNXTYearCode = strQuerry
            dsGeneral.Dispose()
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strNXTYearCode)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable
                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        strYearCode2 = ptblDetails.Rows(0).Item("Fin_Year_Code")
                    End If
                    ptblDetails = Nothing
                End If
            End With

            ' Example: a journal dated in a period of year code 8 and a reversal date in year code
            ' 9 give False. If both are in year code 8, the result stays True.
            If Not strYearCode1 = "0" Then
                If Not strYearCode2 = "0" Then
                    If Not strYearCode1 = strYearCode2 Then
                        gf_Validate = False
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any error also returns False, and the caller reports it as
            ' InvalidLastPeriodAutoReversal.
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Used for validate if journal no duplicate
    ''' </summary>
    ''' <param name="sFinCode">Current Journal Code</param>
    ''' <param name="txtJournalNo">Journal No </param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As FMerge_TextBox) As Boolean

        ' Returns False when another journal in the group has the same number, and True otherwise.
        ' A code above zero leaves the journal's own row out of the search. A code that cannot be
        ' converted raises an error here, which is passed on to the caller.
        Dim lngFinCode As Integer
        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim ptblDataList As DataTable

            gf_Validate = True

            If sFinCode = "" Then
                lngFinCode = 0
            Else
                lngFinCode = sFinCode
            End If

            ' Single quotes in the journal number are doubled, so "A'1" is searched as 'A''1'.
            strQuerry = "SELECT JournalNo FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND JournalNo = '" & txtJournalNo.Text.Replace("'", "''") & "'"


            ' For an existing journal, its own row is left out, so saving it again without
            ' changing the number still passes.
            If lngFinCode > 0 Then
                strQuerry = strQuerry & " AND Fin_BudgetJournalCode <> " & lngFinCode & ""
            End If

            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then

                    ptblDataList = .Tables(0)

                    ' Any matching row is enough to reject the number.
                    If ptblDataList.Rows.Count > 0 Then
                        gf_Validate = False
                        Exit Function
                    End If

                    ptblDataList = Nothing
                End If

            End With


    End Function

    ''' <summary>
    ''' Used for validate the aggregate 1 code
    ''' </summary>
    ''' <param name="ErrorProvider">Error Provider</param>
    ''' <param name="cboEntity">Entity Lookup</param>
    ''' <param name="cboInvestingCo">Reporting Group Lookup</param>
    ''' <param name="sFinCode">Reporting group Code</param>
    ''' <param name="txtAggregate3">Aggregate Code textbox</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef sFinCode As String, ByRef txtAggregate3 As FMerge_TextBox) As Boolean

        Dim lngFinCode As Integer
        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim ptblDataList As DataTable
        Dim sGroupCode As String = "0"
        Dim sEntityCode As String = "0"
        Dim sAgg3 As String

        ' Looks for another journal of the group with the same MainJEJournalNo, the same reporting
        ' group and the same entity. Generated reversal journals are skipped, because they repeat
        ' their original's data. On a match the Aggregate 3 box is marked and False is returned.
        Try
            gf_Validate = True

            ' An unconvertible code raises an error that is caught below, so the check returns
            ' False without a duplicate message.
            If sFinCode = "" Then
                lngFinCode = 0
            Else
                lngFinCode = sFinCode
            End If

            sAgg3 = txtAggregate3.Text
            sAgg3 = sAgg3.Replace("'", "''")

            ' Blank lookups keep "0", which matches the query's ISNULL(...,0) for a journal saved
            ' without that group or entity.
            If Not cboInvestingCo.Text.Trim() = "" Then
                sGroupCode = pf_CodeLiteral(cboInvestingCo.Text("Fin_BudgetReportingCode"))
            End If

            If Not cboEntity.Text.Trim() = "" Then
                sEntityCode = pf_CodeLiteral(cboEntity.Text("Fin_Entity_Main_Code"))
            End If

            ' The subquery lists B.Fin_BudgetJournalCode, which is the reversal side of each link,
            ' so only reversal journals are excluded.
            strQuerry = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND MainJEJournalNo = '" & sAgg3 & "' AND " & _
                        "      Fin_BudgetJournalCode NOT IN (SELECT B.Fin_BudgetJournalCode " & _
                        "                                    FROM Trx_Budget_Journal_Main A WITH (NOLOCK) INNER JOIN  " & _
                        "                                         Trx_Budget_Journal_AutoReversal B WITH (NOLOCK) ON  " & _
                        "                                         A.Fin_BudgetJournalCode = B.Fin_Ori_BudgetJournalCode " & _
                        "                                    WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "') AND " & _
                        "      ISNULL(SubGroupCode,0) = '" & sGroupCode & "' AND ISNULL(EntityCode,0) = '" & sEntityCode & "' "

            ' An existing journal is left out of its own duplicate search.
            If lngFinCode > 0 Then
                strQuerry = strQuerry & " AND Fin_BudgetJournalCode <> " & lngFinCode & ""
            End If


            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then

                    ptblDataList = .Tables(0)

                    If ptblDataList.Rows.Count > 0 Then
                        ErrorProvider.SetError(txtAggregate3, resourcesError.GetString("DupAggregate3"))
                        gf_Validate = False
                        Exit Function
                    End If

                    ptblDataList = Nothing
                End If

            End With

        Catch ex As Exception
            ' Errors return False without marking a control.
            gf_Validate = False
        End Try


    End Function

    ''' <summary>
    '''     Validate year lock record
    ''' </summary>
    ''' <param name="sFinCode">Journal Entry Code</param>
    ''' <param name="bIsDelete">Indicate record is deleted or edit </param>
    ''' <param name="dtpDate">Journal date</param>
    ''' <param name="sErrorMsg">Optional ByRef parameter for error message</param>
    ''' <returns>True False</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpDate As DateTimePicker, ByRef bIsAutoReversal As Boolean, Optional ByRef sErrorMsg As String = Nothing) As Boolean

        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim PiFinPeriodCode As String
        Dim strErrMsg As String

        ' Decides whether a journal already stored may be changed or deleted, based on the period
        ' of its stored JournalDate. A blank code means an unsaved journal and returns True at
        ' once.
        Try
            gf_ValidateYLRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            PiFinPeriodCode = "0"
            dsGeneral = New DataSet
            'Get the del month and year
            strQuerry = "SELECT Fin_Period_Code FROM Trx_Budget_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                      "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode " & _
                      "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            ' Finds the period of the group whose date range contains the stored JournalDate. If
            ' no period matches, the code stays "0" and the lock checks run against "0".
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDataList As DataTable
                    ptblDataList = .Tables(0)

                    If ptblDataList.Rows.Count > 0 Then
                        PiFinPeriodCode = ptblDataList.Rows(0).Item("Fin_Period_Code")
                    End If

                    ptblDataList = Nothing
                End If
            End With


            strErrMsg = ""

            ' Ordinary journals use the shared year-lock rule with the delete flag and report
            ' through the ErrorProvider. Reversal journals only check gf_IsYearLock and report
            ' through sErrorMsg. Because that branch never touches the ErrorProvider, the public
            ' delete can pass Nothing for it.
            If Not bIsAutoReversal Then
                'Check YL with bDelete indicator
                If Not FMergeBusiness.clsData.gf_ValidateYearLockRecord(PiFinPeriodCode, bIsDelete, True, strErrMsg) Then
                    ErrorProvider.SetError(dtpDate, strErrMsg)
                    gf_ValidateYLRecord = False
                    Exit Function
                End If
            Else
                ' The message depends on bIsDelete: YearLockAutoReversalDelete for a delete and
                ' YearLockAutoReversalEdit for an edit.
                If FMergeBusiness.clsExtended.gf_IsYearLock(PiFinPeriodCode) Then
                    If bIsDelete Then
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalDelete")
                    Else
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalEdit")
                    End If

                    gf_ValidateYLRecord = False
                    Exit Function
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateYLRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fucntion to save the record
    ''' </summary>
    ''' <param name="sFinCode">Journal Entry Code</param>
    ''' <param name="dgDetailEntry">Entry detail datagridview</param>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="dtDate">Journal date</param>
    ''' <param name="txtRemarks">Remark textbox</param>
    ''' <param name="sMainJEJournalNo">Main JE Journal No</param>
    ''' <param name="txtJournalNo">Journal No textbox</param>
    ''' <param name="txtAggregate">Aggregate 1 Code</param>
    ''' <param name="chkReminder">Reminder checkbox</param>
    ''' <param name="chkAutoReversal">Auto reversal checkbox</param>
    ''' <returns>True of False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef sMainJEJournalNo As String, ByRef txtJournalNo As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef ErrorProvider As ErrorProvider, ByRef chkReclassType As CheckBox, ByRef sFormName As String) As Boolean

        Dim blnExisted As Boolean
        Dim paramFinCode As SqlClient.SqlParameter
        Dim strQuerry, strReturn, sDelCode, sReturn1, sReturn2, sErrorMessage, strOriCode As String
        Dim iReclassType As Integer

        ' Saves the whole entry in one transaction. The steps are: check-row guard, next period
        ' date, removal of the old lines, header, lines, optional reversal journal and link,
        ' check-row removal, commit. Several failure paths return without rolling back here; they
        ' rely on the called detail save or delete, which roll back on their own failure paths.
        Try
            ' The transaction opened here also covers the nested calls, which run in save mode and
            ' do not commit.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            strQuerry = ""
            sDelCode = ""
            strReturn = ""
            sErrorMessage = ""
            strOriCode = ""

            blnExisted = False


            'Check record is existing, if yes undo, if no give error message
            Dim dsGeneral As New DataSet
            Dim tmpPrcl As New FMerge_LookUp
            Dim itmp As New DateTimePicker
            Dim dtmpAggre3 As New FMerge_TextBox
            Dim dtmpAggre4 As New FMerge_TextBox

            Dim dgTempDel As New FMerge_DataGridViewEntry
            dgTempDel.AllowUserToAddRows = False

            ' A single parameter object is reused for the check-row insert, the reversal link and
            ' the check-row delete. Its value is reset before each call.
            paramFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)

            ' A row in Trx_Budget_Journal_Check marks the journal as being worked on. If one is
            ' already there, the save stops with UpDelNoRecord. Otherwise one is inserted inside
            ' this transaction and removed again just before the commit.
            If Not sFinCode = "" Then
                ' sErrorMessage is reused here as the SQL text of the check-row query.
                sErrorMessage = "SELECT * FROM Trx_Budget_Journal_Check WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
                dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(sErrorMessage)

                With dsGeneral
                    If .Tables.Count > 0 Then
                        Dim ptblErrCheck As DataTable
                        ptblErrCheck = .Tables(0)

                        If ptblErrCheck.Rows.Count > 0 Then
                            blnExisted = True
                        End If
                        ptblErrCheck = Nothing
                    End If
                End With

                If blnExisted = False Then
                    strQuerry = "Finproc_Trx_Budget_Journal_CheckInsert"
                    paramFinCode.Value = sFinCode

                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    FMergeBusiness.clsConnection.gf_RollbackTrans()

                    Return False
                End If
            End If

            'Retrieve Fin_Year_Code
            pclsJournal.gf_retrieveNextPeriodEndDateAndCode(dtDate, itmp, tmpPrcl, True)

            'Delete first
            If Not sFinCode = "" Then
                ' strOriCode receives the code of any existing reversal journal and sDelCode its
                ' journal number. The number is reused so that editing keeps the reversal's
                ' number.
                gf_CheckAutoReversal(sFinCode, strOriCode, sDelCode)

                ' In save mode this removes the journal's detail lines but keeps its header. The
                ' linked reversal is either stripped to its header or removed completely,
                ' depending on whether a reversal box is still ticked.
                If gf_DeleteRecord(sFinCode, strOriCode, False, itmp, dgTempDel, chkAutoReversal, chkReclassType, cboEntity, cboInvestingCo, dgDetailEntry, sFormName) = False Then
                    Return False
                End If
            End If

            'Save Main Record
            If Not gf_SaveRecord(sFinCode, cboEntity, cboInvestingCo, dtDate, txtRemarks, sMainJEJournalNo, txtJournalNo, txtAggregate, strReturn, sFormName) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Save Detail Entry
            If gf_SaveRecord(sFinCode, strReturn, dgDetailEntry, cboEntity, cboInvestingCo, dtDate, False, txtJournalNo, chkReminder) = False Then
                Return False
            End If

            'Save Auto Reversal
            If chkAutoReversal.Checked Or chkReclassType.Checked Then
                If chkReclassType.Checked = True Then
                    iReclassType = 1
                Else
                    iReclassType = 0
                End If

                'Retrieve Detail Replace Entity Code to Industries Code
                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgTempDel, 0)

                'Retrieve Default Customer Location , Asset Location and Business Segment 
                pclsTrxBudget_JEReminder.gf_Generate_JournalSegment(dgTempDel, tmpPrcl, strReturn, iReclassType, True)

                ' sReturn2 is reused here to hold the retained-earnings account code.
                sReturn2 = clsData.gRetainedEarning

                ' Rows whose account is retained earnings get their description refreshed and
                ' default segments filled. Row i is selected first, because the default-segment
                ' helpers write to the row of SelectedCells(0).
                For i As Integer = 0 To dgTempDel.RowCount - 1
                    dgTempDel.Columns(0).Selected = True
                    dgTempDel.Rows(i).Selected = True

                    If dgTempDel.Rows(i).Cells(0).Tag = sReturn2 Then
                        pclsJournal.gf_GetChartOfAccDesc(dgTempDel, dgTempDel.SelectedCells(0).ColumnIndex, False)
                        RetrieveDefaultCustLocAssetBusiness(cboEntity, cboInvestingCo, dgTempDel, dgTempDel.Rows(i).Cells(0).Tag)
                    End If
                Next

                ' sReturn1 keeps the original journal's code for the link. strReturn is cleared so
                ' the next header save can return the reversal's code.
                sReturn1 = ""
                sReturn1 = strReturn
                strReturn = ""

                'Journal no for auto reversal only
                If sDelCode = "" Then
                    FMergeBusiness.clsExtended.gf_AutoNumber("BudgetJournalAuto", dtmpAggre3)
                Else
                    dtmpAggre3.Text = sDelCode
                End If

                'Validate to check that auto reversal journal code is duplicated
                strQuerry = ""

                ' Checks that the reversal number is unique, leaving out the old reversal record
                ' itself. A blank strOriCode becomes 0 and leaves nothing out.
                If gf_Validate(strOriCode, dtmpAggre3) = False Then
                    ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                    ErrorProvider.SetError(chkAutoReversal, resourcesError.GetString("TrxJournalNoExist"))
                    strQuerry = resourcesError.GetString("TrxJournalNoExist")
                    FMergeBusiness.clsConnection.gf_RollbackTrans()

                    Return False
                End If

                ' Builds the reversal remarks. Journal "JV001" with remarks "Accrual" gives "Auto
                ' Reversal of Journal : JV001 {Accrual}".
                dtmpAggre4.Text = "Auto Reversal of Journal : " & txtJournalNo.Text

                If Not txtRemarks.Text = "" Then
                    dtmpAggre4.Text = dtmpAggre4.Text & " {" & txtRemarks.Text & "}"
                End If

                'Main JE Journal No for auto reversal
                If Not sMainJEJournalNo = "" Then
                    sReturn2 = txtJournalNo.Text & " {" & sMainJEJournalNo & "}"
                Else
                    sReturn2 = txtJournalNo.Text
                End If

                ' With strOriCode blank the reversal header is inserted. Otherwise the old
                ' reversal header is updated. Either way it is dated at itmp and strReturn
                ' receives its code.
                If gf_SaveRecord(strOriCode, cboEntity, cboInvestingCo, itmp, dtmpAggre4, sReturn2, dtmpAggre3, txtAggregate, strReturn, sFormName) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' The flag True makes a new reversal draw its final number from the
                ' "BudgetJournalAuto" sequence.
                If gf_SaveRecord(strOriCode, strReturn, dgTempDel, cboEntity, cboInvestingCo, itmp, True, dtmpAggre3, chkReminder) = False Then
                    Return False
                End If

                Dim paramReverseFinCode As SqlClient.SqlParameter
                Dim prmReclassType As SqlClient.SqlParameter

                paramReverseFinCode = New SqlClient.SqlParameter("@Fin_Ori_BudgetJournalCode", SqlDbType.Int)
                prmReclassType = New SqlClient.SqlParameter("@reclassType", SqlDbType.Int)

                ' The link row stores the reversal's code as Fin_BudgetJournalCode and the
                ' original's as Fin_Ori_BudgetJournalCode. The record retrieve and
                ' gf_CheckAutoReversal read that direction.
                paramFinCode.Value = strReturn
                paramReverseFinCode.Value = sReturn1
                prmReclassType.Value = iReclassType

                strQuerry = "Finproc_Trx_Budget_Journal_AutoReversalInsert"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode, paramReverseFinCode, prmReclassType)

            End If

            'Delete checks
            If Not sFinCode = "" Then
                ' Only an existing journal had a check row inserted above, so only then is it
                ' removed.
                strQuerry = "Finproc_Trx_Budget_Journal_ChecksDelete"
                paramFinCode.Value = sFinCode

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Any error undoes the whole transaction, including the deletions already made.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Save Journal Main Record 
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="cboEntity">Entity Lookup</param>
    ''' <param name="dtDate">Journal Date</param>
    ''' <param name="txtRemarks">Remark textbox</param>
    ''' <param name="sMainJEJournalNo">Main JE Journal No</param>
    ''' <param name="txtJournalNo">Journal No</param>
    ''' <param name="txtAggregate">Aggregate 1 Code</param>
    ''' <param name="sReturnJournalCode">Return Journal Code</param>
    ''' <param name="sFormName">Form Name</param>
    ''' <returns>True of False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef sMainJEJournalNo As String, ByRef txtJournalNo As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef sReturnJournalCode As String, ByRef sFormName As String) As Boolean
        Dim strQuerry As String
        Dim pparamGrpCode As SqlClient.SqlParameter
        Dim pparamEntCode As SqlClient.SqlParameter
        Dim pparamJournalType As SqlClient.SqlParameter
        Dim pparamJournalDate As SqlClient.SqlParameter
        Dim pparamJournal As SqlClient.SqlParameter
        Dim pparamRem As SqlClient.SqlParameter
        Dim pparamAggCode As SqlClient.SqlParameter
        Dim pparamAggGrpCode As SqlClient.SqlParameter
        Dim pparamEntityCode As SqlClient.SqlParameter
        Dim pparamAggNO As SqlClient.SqlParameter
        Dim pparamUID As SqlClient.SqlParameter
        Dim pparamMainJENo As SqlClient.SqlParameter
        Dim pParaRetFinCode As SqlClient.SqlParameter
        Dim prmSubGrpCode As SqlClient.SqlParameter

        'Audit Trial
        Dim strNewJournalNo, strOriJournalNo, sActionType, stroriYear, stroriPeriod As String
        Dim strNewFiscalPeriod, strNewFiscalYear As String

        ' Writes one journal header through the insert or update procedure, after recording an
        ' audit entry. The parameter set is the same for both procedures; only the code parameter
        ' differs. If the audit entry fails, it returns False before anything is written.
        Try
            gf_SaveRecord = True
            sActionType = ""
            strOriJournalNo = ""
            strNewJournalNo = ""
            stroriYear = ""
            stroriPeriod = ""
            strNewFiscalPeriod = ""
            strNewFiscalYear = ""

            pparamGrpCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGrpCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            pparamEntCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            pparamJournalType = New SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
            pparamJournal = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
            pparamRem = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)
            pparamAggCode = New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            pparamJournalDate = New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            pparamAggGrpCode = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            pparamAggNO = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            pparamEntityCode = New SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            pparamUID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            pparamMainJENo = New SqlClient.SqlParameter("@MainJEJournalNo", SqlDbType.NVarChar)
            pParaRetFinCode = New SqlClient.SqlParameter("@Fin_Budget_JournalCodeReturn", SqlDbType.Int)

            'If Code is blank, then is insert
            If sFinCode = "" Then
                ' For an insert, the code parameter is an output. The procedure fills it with the
                ' new journal code, which is read back after execution.
                strQuerry = "Finproc_Trx_Budget_Journal_MainInsert"
                pParaRetFinCode.Direction = ParameterDirection.Output
                pParaRetFinCode.Value = ""
                pParaRetFinCode.Value = 0

                sActionType = "Insert"

            Else
                ' Loads the stored number so the audit text can record a change. For example,
                ' "JV001" changed to "JV002" gives: Journal no has been change from "JV001" to
                ' "JV002". The text stays empty when the number is unchanged.
                Call gf_RetrieveExistingRecord(sFinCode, strOriJournalNo, stroriYear, stroriPeriod)

                'Compare if Journal No been changing

                If Not strOriJournalNo = txtJournalNo.Text Then
                    strNewJournalNo = "Journal no has been change from """ & strOriJournalNo & """ to """ & txtJournalNo.Text & """"
                End If
                strQuerry = "Finproc_Trx_Budget_Journal_MainUpdate"

                ' For an update, the output parameter is replaced by an input
                ' @Fin_BudgetJournalCode that carries the existing code.
                pParaRetFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)
                pParaRetFinCode.Value = sFinCode

                sActionType = "Update"
                sReturnJournalCode = sFinCode
            End If

            pparamGrpCode.Value = clsData.GroupId
            prmSubGrpCode.Value = cboInvestingCo.Text("Fin_BudgetReportingCode")
            pparamEntCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Journal type is always J, which is the type the summary list selects.
            pparamJournalType.Value = "J"
            pparamJournal.Value = txtJournalNo.Text
            pparamRem.Value = txtRemarks.Text
            pparamAggCode.Value = 0
            pparamJournalDate.Value = dtDate.Value
            pparamAggGrpCode.Value = 0
            pparamAggNO.Value = txtAggregate.Text
            pparamEntityCode.Value = 0
            pparamUID.Value = clsData.LoginId

            pparamMainJENo.Value = sMainJEJournalNo

            Dim sChangeFiscalYear As String
            ' The audit entry takes its fiscal year and period from the new journal date, not from
            ' the stored one.
            sChangeFiscalYear = Format(dtDate.Value, "dd MMM yyyy")
            FMergeBusiness.clsExtended.gf_RetrieveFiscalYearPeriod(sChangeFiscalYear, strNewFiscalYear, strNewFiscalPeriod)
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", strNewFiscalYear, strNewFiscalPeriod, strNewJournalNo, sActionType, True, "") = False Then
                Return False
            End If

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, pparamGrpCode, prmSubGrpCode, pparamEntCode, pparamJournalType, pparamJournal, pparamRem, pparamAggCode, pparamJournalDate, pparamAggGrpCode, pparamAggNO, pparamEntityCode, pparamUID, pparamMainJENo, pParaRetFinCode)

            ' Only an insert reads the output value. An update already set sReturnJournalCode to
            ' sFinCode.
            If sFinCode = "" Then
                sReturnJournalCode = pParaRetFinCode.Value
            End If

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Save Journal Detail Entry
    ''' </summary>
    ''' <param name="sFinCode">Journal code</param>
    ''' <param name="sReturnJournalCode">Journal return code</param>
    ''' <param name="dgDetailEntry">Detail Entry datagridviewer</param>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="dtDate">Journal date</param>
    ''' <param name="blnAutoReversal">Checkbox for autoreversal</param>
    ''' <param name="txtJournalNo">Journal no textbox</param>
    ''' <param name="chkReminder">Reminder Checkbox</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sReturnJournalCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef blnAutoReversal As Boolean, ByRef txtJournalNo As FMerge_TextBox, ByRef chkReminder As CheckBox) As Boolean
        Dim blnExisted As Boolean
        Dim dsGeneral As DataSet
        Dim paramFinCode As SqlClient.SqlParameter
        Dim strQuerry As String
        Dim strProc As String
        Dim strReturn As Object
        Dim strResult As String

        ' Writes the lines of one saved header and brings its summaries up to date. Every failure
        ' rolls back the caller's transaction before returning False. The header row is checked
        ' before and after the line and summary writes, so a journal removed in the meantime stops
        ' the save.
        Try
            dsGeneral = New DataSet
            blnExisted = False

            paramFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)

            ' The existence check uses the returned code, so it works for both a new and an
            ' updated header.
            strQuerry = "SELECT * FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                "' AND Fin_BudgetJournalCode = '" & pf_CodeLiteral(sReturnJournalCode) & "'"
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable

                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        blnExisted = True
                    End If

                    ptblDetails = Nothing
                End If
            End With

            ' A message appears only when updating an existing journal. For a new journal the
            ' failure is silent here, but both cases roll back.
            If blnExisted = False Then
                If Not sFinCode = "" Then
                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Save Detail Entry
            If Not pf_SaveDetail(sReturnJournalCode, dgDetailEntry) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()

                Return False
            End If

            'Save Summary Entry
            strProc = "Finproc_Trx_Budget_Journal_COASummaryInsert"

            paramFinCode.Value = sReturnJournalCode

            ' The same COASummaryInsert, COASummaryL4Insert and later recompute and
            ' COASummaryDetailsDelete sequence surrounds the detail delete in the private
            ' gf_DeleteRecord. The two places must be kept in step.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, paramFinCode)

            'To compute L4 Account entry
            strProc = "Finproc_Trx_Budget_Journal_COASummaryL4Insert"

            paramFinCode.Value = sReturnJournalCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, paramFinCode)

            'Main record must still be existing
            blnExisted = False
            ' Reruns the same header query, because the summary procedures run between the two
            ' checks.
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable

                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        blnExisted = True
                    End If

                    ptblDetails = Nothing
                End If
            End With

            'When main record not existed
            If blnExisted = False Then
                If Not sFinCode = "" Then
                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Save Summary Entry

            If Not pf_SaveSummaryRecompute(sReturnJournalCode) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Delete Summary COA L4
            strProc = "Finproc_Trx_Budget_Journal_COASummaryDetailsDelete"
            ' Runs after the recompute, the same order as in the private delete.
            paramFinCode.Value = sReturnJournalCode
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, paramFinCode)

            ' For a new journal, the number sequence is called again with its fifth argument True.
            ' The key is "BudgetJournalAuto" for a reversal and "BudgetJournalAdj" otherwise. A
            ' False result rolls back.
            If sFinCode = "" Then
                strReturn = ""
                If blnAutoReversal = True Then
                    strReturn = "BudgetJournalAuto"
                Else
                    strReturn = "BudgetJournalAdj"
                End If
                strResult = strReturn
                If Not FMergeBusiness.clsExtended.gf_AutoNumber(strResult, txtJournalNo, , , True) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strReturn = strResult
            End If

            'To check my reminder , need insert into trx_budgtet_Journal_Reminder
            If chkReminder.Checked Then
                ' A ticked reminder inserts a reminder row for the returned code.
                paramFinCode.Value = sReturnJournalCode
                strProc = "Finproc_Trx_Budget_Journal_ReminderInsert"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, paramFinCode)
            End If

            gf_SaveRecord = True

        Catch ex As Exception
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Function to save record just according to the journal
    ''' </summary>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef txtJournalNo As FMerge_TextBox, ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Dim strQuerry As String
        Dim sOriJournalNo, sNewJournalNo, stroriYear, stroriPeriod As String
        Dim strAuditNewCode As String

        ' Changes only the journal number of an existing journal with a direct UPDATE, after an
        ' audit entry. It runs on its own and does not open a transaction. Errors return False
        ' without a message.
        Try
            gf_SaveRecord = True
            strQuerry = ""
            strAuditNewCode = ""
            sNewJournalNo = ""
            sOriJournalNo = ""
            stroriPeriod = ""
            stroriYear = ""

            ' Single quotes are doubled for the UPDATE text, while the audit text keeps the number
            ' as typed.
            sNewJournalNo = txtJournalNo.Text.Replace("'", "''")

            ' The stored number, fiscal year and period feed the audit entry. The year and period
            ' come from the stored journal date.
            Call gf_RetrieveExistingRecord(sFinCode, sOriJournalNo, stroriYear, stroriPeriod)

            'Compare JournalNo 
            If Not sOriJournalNo = (txtJournalNo.Text) Then
                strAuditNewCode = "Journal No has been change from """ & sOriJournalNo & """ to """ & txtJournalNo.Text & """"
            End If

            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", stroriYear, stroriPeriod, strAuditNewCode, "Update", False, "") = False Then
                Return False
            End If

            strQuerry = "UPDATE Trx_Budget_Journal_Main SET JournalNo = '" & sNewJournalNo & "' WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "' "


            ' The UPDATE statement is sent through the dataset call, which returns no rows for it.
            FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

        Catch ex As Exception
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Save the detail record
    ''' </summary>
    ''' <param name="FinCode">Journal Entry Code</param>
    ''' <param name="dgDetailEntry">Entry detail datagridview</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function pf_SaveDetail(ByRef FinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean
        Dim strQuerry As String

        Dim prmJournalCode As SqlClient.SqlParameter
        Dim prmAcctCode As SqlClient.SqlParameter
        Dim prmDebit As SqlClient.SqlParameter
        Dim prmCredit As SqlClient.SqlParameter
        Dim prmForexRate As SqlClient.SqlParameter
        Dim prmForexDebit As SqlClient.SqlParameter
        Dim prmForexCredit As SqlClient.SqlParameter
        Dim prmIndustries As SqlClient.SqlParameter
        Dim prmLocation As SqlClient.SqlParameter
        Dim prmAsset As SqlClient.SqlParameter

        ' Inserts one detail row per grid row that has account text. The journal code, forex rate
        ' and segment fallbacks are applied the same way to each row. Errors return False, and the
        ' caller rolls back.
        Try
            pf_SaveDetail = True
            strQuerry = "Finproc_Trx_Budget_Journal_DetailsInsert"

            prmJournalCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)
            prmAcctCode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            prmForexRate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexDebit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForexCredit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            prmIndustries = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            prmLocation = New SqlClient.SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            prmAsset = New SqlClient.SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry
                'Insert Detail Entry
                If .Rows.Count > 0 Then

                    For iRowCnt As Integer = 0 To .Rows.Count - 1
                        ' CStr of Nothing is "", so the grid's empty new-entry row and cleared
                        ' rows are skipped.
                        If Not CStr(.Rows(iRowCnt).Cells(0).Value) = "" Then
                            prmJournalCode.Value = FinCode
                            prmAcctCode.Value = .Rows(iRowCnt).Cells(0).Tag
                            prmDebit.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(iRowCnt).Cells(2).Value, True)
                            prmCredit.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(iRowCnt).Cells(3).Value, True)
                            ' The forex rate is fixed at 1, so forex amounts equal the base
                            ' amounts. A debit of 1250 gives a Forex_Debit of 1250 × 1 = 1250.
                            prmForexRate.Value = 1
                            prmForexDebit.Value = prmDebit.Value * prmForexRate.Value
                            prmForexCredit.Value = prmCredit.Value * prmForexRate.Value

                            ' Empty segment Tags go through IsDBNumberNothing before being sent as
                            ' integers.
                            prmIndustries.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(iRowCnt).Cells(4).Tag)
                            prmLocation.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(iRowCnt).Cells(5).Tag)
                            prmAsset.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(iRowCnt).Cells(6).Tag)

                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, prmJournalCode, prmAcctCode, prmDebit, prmCredit, prmIndustries, prmLocation, prmForexRate, prmForexDebit, prmForexCredit, prmAsset)
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Save Summary record
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function pf_SaveSummaryRecompute(ByRef sFinCode As String) As Boolean

        Dim strQuerry As String
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmJournalCode As SqlClient.SqlParameter
        Try

            pf_SaveSummaryRecompute = True
            ' Recomputes the COA summary for one journal of the current group. It returns False
            ' only when the procedure call raises an error.
            strQuerry = "Movement_Budget_Journal_RecomputeCOASummary"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmJournalCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)
            prmGroupCode.Value = clsData.GroupId
            prmJournalCode.Value = sFinCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, prmGroupCode, prmJournalCode)

            pf_SaveSummaryRecompute = True

        Catch ex As Exception
            pf_SaveSummaryRecompute = False
        End Try
    End Function

    ''' <summary>
    ''' function to delete record
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="sFinReverseCode">Reverse Journal Code for auto reversal or reclass</param>
    ''' <param name="bIsDelete">Whether is delete</param>
    ''' <param name="dtNextDate">Next Journal Entry date </param>
    ''' <param name="dgNextDetails">Next Journal Entry detail datagridview</param>
    ''' <param name="chkAutoReversal">Auto reversal checkbox</param>
    ''' <param name="chkReclassType">Reclass checkbox</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinReverseCode As String, ByRef bIsDelete As Boolean, ByRef dtNextDate As DateTimePicker, ByRef dgNextDetails As FMerge_DataGridViewEntry, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        'Test Done
        Dim strQuerry, INCURReturn As String
        Dim dsGeneral As DataSet
        Dim blnExisted As Boolean
        Dim paramFinCode As SqlClient.SqlParameter

        Dim dgNewDetail As FMerge_DataGridViewEntry
        Dim dtNewDate As DateTimePicker
        Dim strErrMsg As String

        ' Works in two modes. With bIsDelete True (a user delete) it opens its own transaction,
        ' applies the check-row guard and year-lock check, removes the linked reversal and the
        ' journal completely, removes the check row and commits. With bIsDelete False (called
        ' during a save) it runs inside the caller's transaction, removes only the journal's
        ' detail lines and decides what happens to the reversal.
        Try
            gf_DeleteRecord = True
            strErrMsg = ""
            INCURReturn = ""
            blnExisted = False
            dsGeneral = New DataSet

            If Not sFinCode = "" Then
                ' A code of "0" returns True without doing anything. A blank code falls through to
                ' the same result.
                If sFinCode = "0" Then
                    Exit Function
                End If

                If bIsDelete = True Then
                    FMergeBusiness.clsConnection.gf_BeginTrans()

                End If

                paramFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)

                'Check record is existing, if yes undo, if no give error message
                If bIsDelete = True Then
                    ' This is the same check-row guard as in save. A journal already marked is
                    ' refused, and otherwise it is marked inside this transaction.
                    strQuerry = "SELECT * FROM Trx_Budget_Journal_Check WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
                    dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

                    With dsGeneral
                        If .Tables.Count > 0 Then
                            Dim ptblErrCheck As DataTable

                            ptblErrCheck = .Tables(0)
                            If ptblErrCheck.Rows.Count > 0 Then
                                blnExisted = True
                            End If
                            ptblErrCheck = Nothing
                        End If

                    End With

                    If blnExisted = False Then
                        strErrMsg = "Finproc_Trx_Budget_Journal_CheckInsert"
                        paramFinCode.Value = sFinCode

                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strErrMsg, paramFinCode)
                    Else
                        gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        FMergeBusiness.clsConnection.gf_RollbackTrans()

                        Return False
                    End If
                End If

                If bIsDelete = True Then
                    ' In delete mode the reversal code is looked up here. In save mode the caller
                    ' has already looked it up. The literal "" receives the journal number, which
                    ' is discarded.
                    gf_CheckAutoReversal(sFinCode, sFinReverseCode, "")
                End If

                Dim strErr As String = ""

                ' The reversal is handled before the original. It is recognised by its link row
                ' through the original's code.
                If Not sFinReverseCode = "" Then
                    'Validate And Delete For Auto Reversal Entry
                    If bIsDelete = True Then
                        ' A locked reversal period blocks the delete of both journals. Nothing is
                        ' passed as the ErrorProvider because the reversal branch reports only
                        ' through strErr.
                        If gf_ValidateYLRecord(Nothing, sFinReverseCode, True, dtNextDate, True, strErr) = False Then
                            gclsError.gf_ErrorHandler(strErr, , , True)
                            FMergeBusiness.clsConnection.gf_RollbackTrans()
                            Return False
                        End If
                    End If


                    'Delete Entry
                    pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgNextDetails, 0)
                    ' The reversal's lines are loaded into dgNextDetails, the grid the save path
                    ' hands in as dgTempDel, and its date into a temporary picker.
                    gf_RetrieveRecord(sFinReverseCode, dgNextDetails)

                    dtNewDate = New DateTimePicker
                    gf_RetrieveRecord(sFinReverseCode, dtNewDate)

                    If bIsDelete = False Then
                        ' In save mode the reversal's header is kept. Its summaries are recomputed
                        ' only when both boxes are now unticked, for example when reversal is
                        ' switched off. With either box still ticked, only its lines go and the
                        ' save rewrites them.
                        If gf_DeleteRecord(sFinReverseCode, False, IIf(chkAutoReversal.Checked = False And chkReclassType.Checked = False, True, False), sFormName) = False Then
                            FMergeBusiness.clsConnection.gf_RollbackTrans()
                            Return False
                        End If

                        ' With both boxes unticked the reversal is no longer wanted, so its header
                        ' is removed as well.
                        If chkAutoReversal.Checked = False And chkReclassType.Checked = False Then
                            If gf_DeleteJustMainRecord(sFinReverseCode, sFormName) = False Then
                                FMergeBusiness.clsConnection.gf_RollbackTrans()
                                Return False
                            End If
                        End If
                    Else
                        ' In delete mode the reversal is removed completely: lines, recomputed
                        ' summaries and header with an audit entry.
                        If gf_DeleteRecord(sFinReverseCode, True, True, sFormName) = False Then
                            FMergeBusiness.clsConnection.gf_RollbackTrans()
                            Return False
                        End If
                    End If

                    dtNewDate.Dispose()

                End If

                dgNewDetail = New FMerge_DataGridViewEntry

                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgNewDetail, 0)
                gf_RetrieveRecord(sFinCode, dgNewDetail)
                dtNewDate = New DateTimePicker
                gf_RetrieveRecord(sFinCode, dtNewDate)
                ' In save mode the journal keeps its header and summaries, and only its lines go.
                ' In delete mode everything is removed.
                If bIsDelete = False Then
                    If gf_DeleteRecord(sFinCode, False, False, sFormName) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        Return False
                    End If
                Else
                    If gf_DeleteRecord(sFinCode, True, True, sFormName) = False Then
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        Return False
                    End If
                End If

                dtNewDate.Dispose()
                dgNewDetail.Dispose()

                'When deleting attachments need to delete checks
                If bIsDelete = True Then
                    ' The check row is removed and the transaction committed only in delete mode.
                    ' In save mode the caller removes the check row and commits.
                    strQuerry = "Finproc_Trx_Budget_Journal_ChecksDelete"
                    paramFinCode.Value = sFinCode

                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)
                    FMergeBusiness.clsConnection.gf_CommitTrans()
                End If

            End If

        Catch ex As Exception
            ' In save mode this rolls back the caller's transaction. No message is shown here.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gf_DeleteRecord = False
        End Try


    End Function

    ''' <summary>
    ''' Retrieve Original Journal Date
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="dtOriJournalDate">Original journal date</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dtOriJournalDate As DateTimePicker) As Boolean
        Dim strQuerry As String
        Dim dsGeneral As DataSet

        ' Sets the picker to the stored JournalDate. If the journal is not found, the picker keeps
        ' its value and the result stays True.
        Try
            gf_RetrieveRecord = True

            dsGeneral = New DataSet
            strQuerry = "SELECT JournalDate FROM Trx_Budget_Journal_Main WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable

                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        dtOriJournalDate.Value = ptblDetails.Rows(0).Item("JournalDate")
                    End If

                    ptblDetails = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Retrieve Original Journal No to compare for Audit Trial
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="sExistingJournalNo">Original Journal No</param>
    ''' <param name="sExistingYear">Fiscal Year</param>
    ''' <param name="sExistingPeriod">Fiscal Period</param>
    ''' <remarks></remarks>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, ByRef sExistingYear As String, ByRef sExistingPeriod As String)
        Dim strQuerry As String
        Dim dsGeneral As DataSet

        ' Fills the stored journal number, fiscal year and period for audit entries, using the
        ' period of the group that contains JournalDate. If nothing matches, the outputs keep the
        ' values the caller set, usually "". Errors are ignored.
        Try

            dsGeneral = New DataSet
            strQuerry = "SELECT JournalNo, FiscalYear, FiscalPeriod " & _
                        "FROM Trx_Budget_Journal_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.GroupCode = B.GroupCode And JournalDate >= B.StartDate And JournalDate <= B.EndDate " & _
                        "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code	" & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable

                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        sExistingJournalNo = ptblDetails.Rows(0).Item("JournalNo")
                        sExistingYear = ptblDetails.Rows(0).Item("FiscalYear")
                        sExistingPeriod = ptblDetails.Rows(0).Item("FiscalPeriod")
                    End If

                    ptblDetails = Nothing
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deleting only summary with computation
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="bAll">Whether is whole delete</param>
    ''' <param name="bDelete">Whether is delete </param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim strQuerry, sErrorMessage, strExisJournalNo, strExisYear, strExisPeriod As String
        Dim dsGeneral As DataSet
        Dim blnExisted As Boolean
        Dim paramFinCode As SqlClient.SqlParameter

        ' Removes one journal's detail lines, with the summary steps around them. bDelete also
        ' recomputes and clears the summary details, and bAll also removes the header after an
        ' audit entry. A journal with no detail lines is reported as UpDelNoRecord and nothing is
        ' removed.
        Try
            sErrorMessage = ""
            strExisJournalNo = ""
            strExisYear = ""
            strExisPeriod = ""
            blnExisted = False
            dsGeneral = New DataSet


            If sFinCode = "" Then
                Exit Function
            End If

            paramFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)

            ''Check that any data in Details table
            sErrorMessage = "SELECT * FROM Trx_Budget_Journal_Details WITH (NOLOCK) WHERE Fin_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"
            ' sErrorMessage holds the detail query so that it can be rerun after the summary
            ' procedures.
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(sErrorMessage)
            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblErrorCheck As DataTable
                    ptblErrorCheck = .Tables(0)
                    If ptblErrorCheck.Rows.Count > 0 Then
                        blnExisted = True
                    End If

                    ptblErrorCheck = Nothing
                End If
            End With

            If blnExisted = False Then
                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            'Retrieval of summary before delete
            strQuerry = "Finproc_Trx_Budget_Journal_COASummaryInsert"
            ' The summary procedures run while the lines still exist, before the detail delete.
            paramFinCode.Value = sFinCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)

            'To compute L4 Account entry
            strQuerry = "Finproc_Trx_Budget_Journal_COASummaryL4Insert"

            paramFinCode.Value = sFinCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)

            'Check again that detail data still existing
            blnExisted = False
            ' The lines must still be present after the summary procedures, otherwise the delete
            ' stops with UpDelNoRecord.
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(sErrorMessage)
            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblErrorCheck As DataTable
                    ptblErrorCheck = .Tables(0)
                    If ptblErrorCheck.Rows.Count > 0 Then
                        blnExisted = True
                    End If

                    ptblErrorCheck = Nothing
                End If
            End With

            If blnExisted = False Then
                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            'Delete Detail
            strQuerry = "Finproc_Trx_Budget_Journal_DetailsDelete"
            paramFinCode.Value = sFinCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)

            'Delete Summary
            If bDelete = True Then

                ' The recompute runs after the lines are gone and before the summary details are
                ' cleared, mirroring the order in the detail save.
                If Not pf_SaveSummaryRecompute(sFinCode) Then
                    Return False
                End If

                strQuerry = "Finproc_Trx_Budget_Journal_COASummaryDetailsDelete"
                paramFinCode.Value = sFinCode

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)
            End If


            ' Retrieval and deleting main record
            If bAll = True Then
                'Retrieve Main Record to Audit Trial Existed record
                Call gf_RetrieveExistingRecord(sFinCode, strExisJournalNo, strExisYear, strExisPeriod)
                ' The audit entry needs the stored number, year and period, so it is written
                ' before the header is deleted.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", strExisJournalNo, "", "", "", "", strExisYear, strExisPeriod, "", "Delete", True, "") = False Then
                    Return False
                End If

                strQuerry = "Finproc_Trx_Budget_Journal_MainDelete"

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, paramFinCode)
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Delete the just the main record for synchronization
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function gf_DeleteJustMainRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Dim strQuerry As String


        Dim prmFinCode As SqlClient.SqlParameter
        Dim strOriJournalNo, stroriYear, stroriPeriod As String

        ' Removes only a journal header, after an audit entry. The public delete uses it once a
        ' reversal's lines are already gone. A blank code exits with the default result False.
        Try

            strQuerry = "Finproc_Trx_Budget_Journal_MainDelete"
            strOriJournalNo = ""
            stroriYear = ""
            stroriPeriod = ""

            If sFinCode = "" Then
                Exit Function
            End If

            gf_RetrieveExistingRecord(sFinCode, strOriJournalNo, stroriYear, stroriPeriod)

            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", strOriJournalNo, "", "", "", "", stroriYear, stroriPeriod, "", "Delete", True, "") = False Then
                Return False
            End If

            prmFinCode = New SqlClient.SqlParameter("@Fin_BudgetJournalCode", SqlDbType.Int)
            prmFinCode.Value = sFinCode

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strQuerry, prmFinCode)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function
#End Region

#Region " Datagrid Function"

    ''' <summary>
    ''' Intialize for Payment detail datagridview Look Up Create
    ''' </summary>
    ''' <param name="dgDetailEntry">Detail Payment Entry</param>
    ''' <param name="iClickColumn">Clicked column</param>
    ''' <remarks></remarks>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp)
        Dim strQuerry, strDefColumn, strWhereClause As String
        ' Points the grid's lookup at the data for the clicked column. Columns 0 and 1 use the
        ' chart of accounts; columns 4 to 6 use segment lists that depend on the current row's
        ' account; any other column, such as the amount columns, gets a number box instead.
        Try
            strWhereClause = ""
            Select Case iClickColumn
                Case 0, 1
                    ' The inner joins up to level one mean only level-four accounts with a
                    ' complete parent chain are offered.
                    strQuerry = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    ' The group's current profit and loss account is excluded from manual
                    ' selection. Codes are sorted by numeric value, so "100" comes after "99".
                    strWhereClause = ("WHERE A.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_COA_Code<> " & FMergeBusiness.clsData.gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) ")

                    'Column text result
                    If iClickColumn = 0 Then
                        ' Column 0 shows the account code and column 1 the description, while both
                        ' resolve to Fin_COA_Code.
                        strDefColumn = "Account"
                    Else
                        strDefColumn = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhereClause, strDefColumn, , "ObreRix", "M_COA_LevelFour")


                Case 4  'Business Segment

                    ' If the row's account demands the unclassified code for this column, only
                    ' that code is offered. If it demands the unallocated code, only that one.
                    ' Otherwise the common segment list for the chosen entity or reporting group
                    ' is used, which is also the case when no account is picked yet.
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then
                            strQuerry = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) Then
                            strQuerry = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        Else

                            If cboInvestingCo.Text > "" Then
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            Else
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            End If

                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        Else
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        End If
                    End If


                    'Column text result
                    strDefColumn = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhereClause, strDefColumn, , "ObreRix", "M_Entity")

                ' Customer Location follows the same choice as Business Segment, using the group's
                ' country codes and M_Country.
                Case 5 'Customer Location

                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then
                            strQuerry = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) Then
                            strQuerry = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        Else

                            If cboInvestingCo.Text > "" Then
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            Else
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            End If

                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        Else
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        End If
                    End If

                    'Column text result
                    strDefColumn = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhereClause, strDefColumn, , "ObreRix", "M_Entity")

                ' Assets Location uses the same country codes and lists as Customer Location.
                Case 6 'Assets Location

                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then
                            strQuerry = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) Then
                            strQuerry = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            strWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                        Else

                            If cboInvestingCo.Text > "" Then
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            Else
                                strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                strWhereClause = ""
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        Else
                            strQuerry = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            strWhereClause = ""
                        End If
                    End If

                    'Column text result
                    strDefColumn = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strQuerry, strWhereClause, strDefColumn, , "ObreRix", "M_Entity")

                ' Columns outside 0, 1 and 4 to 6 leave right after setting a number box. The
                ' lookup columns fall through to AddNumberBox(False, 2) below.
                Case Else
                    dgDetailEntry.AddNumberBox(False)
                    Exit Sub
            End Select

            dgDetailEntry.AddNumberBox(False, 2)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    '''     Routine to update Customer Location , Customer Assets , Business Segment
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef sFinCOACode As String)
        ' Fills default segments for the selected row, one column at a time. Each column is filled
        ' only when the account is neither unclassified nor unallocated for it, so special codes
        ' are never overwritten by defaults. Errors are ignored.
        Try

            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) = False Then
                    ps_RetrieveDefaultBusinessSegment(cboEntity, cboInvestingCo, dgDetailEntry)
                End If
            End If

            'Update the customer location when the COA code is neither unclassified nor unallocated
            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) = False Then
                    pf_RetrieveDefaultCustomerLocation(cboEntity, cboInvestingCo, dgDetailEntry)
                End If
            End If

            If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) = False Then
                If pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) = False Then
                    pf_RetrieveDefaultCustomerAssets(cboEntity, cboInvestingCo, dgDetailEntry)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    '''  Retrieve Business Segment according to the group,entity and partner code tiped by user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ps_RetrieveDefaultBusinessSegment(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim dsGeneral1 As DataSet
        Dim dsGeneral As DataSet
        Dim strQuerry As String

        ' Finds a default business segment. With a reporting group it takes the first distinct
        ' non-zero segment of that group's entities; otherwise it takes the chosen entity's own
        ' segment. The value is written only into an empty cell, so a segment the user already
        ' chose stays.
        Try
            If Not cboInvestingCo.Text.Trim = "" Then
                ' Entities without a segment are excluded, and the results are ordered by
                ' IndustriesCode. For example, if the codes are "A10" and "B20", the segment
                ' behind "A10" becomes the default.
                strQuerry = ";WITH tblTemp(Fin_IndustriesCode, IndustriesCode, Description) AS " & _
                          "  ( " & _
                          "      SELECT DISTINCT A.BusinessSegment, IndustriesCode, D.Description " & _
                          "      FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_BudgetReportingGroup_Details C WITH (NOLOCK) ON " & _
                          "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                          "           INNER JOIN M_Industries D WITH (NOLOCK) ON ISNULL(A.BusinessSegment,0) = D.Fin_IndustriesCode " & _
                          "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                          "      Fin_BudgetReportingCode = '" & pf_CodeLiteral(cboInvestingCo.Text("Fin_BudgetReportingCode")) & "' AND " & _
                          "      ISNULL(A.BusinessSegment,0) <> 0 " & _
                          "  )" & _
                          " SELECT Fin_IndustriesCode AS BusinessSegment FROM tblTemp ORDER BY IndustriesCode"
            Else
                strQuerry = "SELECT BusinessSegment FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_CodeLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "'"
            End If
            dsGeneral1 = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            ' No row means no default, and the cell is left as it is.
            If dsGeneral1.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry
                'Based on the reporting group or entity selected, the system will retrieve
                'the Business Segment that been setup for it. 
                If Not FMergeBusiness.clsExtended.IsDBNumberNull(dsGeneral1.Tables(0).Rows(0).Item("BusinessSegment")) = 0 Then

                    strQuerry = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "'" & _
                            "AND " & _
                            "Fin_IndustriesCode ='" & pf_CodeLiteral(dsGeneral1.Tables(0).Rows(0).Item("BusinessSegment")) & "'"
                    dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

                    If dsGeneral.Tables(0).Rows.Count > 0 Then
                        ' The target row is the one holding the first selected cell. Callers
                        ' select the row before calling this.
                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Item(4, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(4, .SelectedCells(0).RowIndex).Tag = dsGeneral.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                            .Item(4, .SelectedCells(0).RowIndex).Value = dsGeneral.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If
                End If

            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    '''  Retrieve Customer Location according to the group,entity and partner code tiped by user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pf_RetrieveDefaultCustomerLocation(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Dim dsGeneral As DataSet
        Dim dsGeneral1 As DataSet
        Dim strQuerry As String

        ' Same pattern for Customer Location. The reporting-group case is ordered by country
        ' description rather than by code, and the country lookup has no group filter.
        Try
            If Not cboInvestingCo.Text.Trim = "" Then
                strQuerry = ";WITH tblTemp(Fin_CountryCode, CountryCode, Description) AS " & _
                              "  ( " & _
                              "      SELECT DISTINCT A.CustomerLocation, CountryCode, D.Description " & _
                              "      FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_BudgetReportingGroup_Details C WITH (NOLOCK) ON " & _
                              "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                              "           INNER JOIN M_Country D WITH (NOLOCK) ON ISNULL(A.CustomerLocation,0) = D.Fin_CountryCode " & _
                              "       WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                              "             Fin_BudgetReportingCode = '" & pf_CodeLiteral(cboInvestingCo.Text("Fin_BudgetReportingCode")) & "' AND " & _
                              "             ISNULL(A.CustomerLocation,0) <> 0 " & _
                              "  )" & _
                              " SELECT Fin_CountryCode AS CustomerLocation FROM tblTemp ORDER BY Description"
            Else
                strQuerry = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_CodeLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "'"
            End If

            dsGeneral1 = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            If dsGeneral1.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry
                'Based on the reporting group or entity selected, the system will retrieve
                'the Customer Location that been setup for it. 
                If Not FMergeBusiness.clsExtended.IsDBNumberNull(dsGeneral1.Tables(0).Rows(0).Item("CustomerLocation")) = 0 Then
                    ' Only a non-zero location is looked up. Zero or null leaves the cell
                    ' unchanged.
                    strQuerry = "SELECT Fin_CountryCode, Description FROM  M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & pf_CodeLiteral(dsGeneral1.Tables(0).Rows(0).Item("CustomerLocation")) & "'"
                    dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)
                    If dsGeneral.Tables(0).Rows.Count > 0 Then
                        ' An existing location in the selected row is kept, and only an empty or
                        ' zero Tag is filled.
                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Item(5, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(5, .SelectedCells(0).RowIndex).Tag = dsGeneral.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                            .Item(5, .SelectedCells(0).RowIndex).Value = dsGeneral.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    '''  Retrieve Customer Assets according to the group,entity and partner code tiped by user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pf_RetrieveDefaultCustomerAssets(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Dim dsGeneral As DataSet
        Dim dsGeneral1 As DataSet
        Dim strQuerry As String

        ' Same pattern for Assets Location, reading CustomerAssets and writing column 6.
        Try
            If Not cboInvestingCo.Text.Trim = "" Then
                strQuerry = ";WITH tblTemp(Fin_CountryCode, CountryCode, Description) AS " & _
                          "  ( " & _
                          "      SELECT DISTINCT A.CustomerAssets, CountryCode, D.Description " & _
                          "      FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_BudgetReportingGroup_Details C WITH (NOLOCK) ON " & _
                          "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                          "           INNER JOIN M_Country D WITH (NOLOCK) ON ISNULL(A.CustomerAssets,0) = D.Fin_CountryCode " & _
                          "       WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                          "             Fin_BudgetReportingCode = '" & pf_CodeLiteral(cboInvestingCo.Text("Fin_BudgetReportingCode")) & "' AND " & _
                          "             ISNULL(A.CustomerAssets,0)  <> 0 " & _
                          "  )" & _
                          " SELECT Fin_CountryCode AS CustomerAssets FROM tblTemp ORDER BY Description"
            Else
                strQuerry = "SELECT CustomerAssets FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_CodeLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "'"
            End If

            dsGeneral1 = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            If dsGeneral1.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry
                'Based on the reporting group or entity selected, the system will retrieve
                'the Assets Location that been setup for it. 
                If Not FMergeBusiness.clsExtended.IsDBNumberNull(dsGeneral1.Tables(0).Rows(0).Item("CustomerAssets")) = 0 Then
                    strQuerry = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & pf_CodeLiteral(dsGeneral1.Tables(0).Rows(0).Item("CustomerAssets")) & "'"
                    dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)
                    If dsGeneral.Tables(0).Rows.Count > 0 Then
                        ' The cell is filled only when its Tag reads as zero.
                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Item(6, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(6, .SelectedCells(0).RowIndex).Tag = dsGeneral.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                            .Item(6, .SelectedCells(0).RowIndex).Value = dsGeneral.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " Journal Entry Template"
    ''' <summary>
    ''' Retrieve record
    ''' </summary>
    ''' <param name="sFinTemplateCode">Journal Code</param>
    ''' <param name="cboEntity">Entity lookup</param>
    ''' <param name="txtRemarks">Remark textbox</param>
    ''' <param name="txtAggregate">Aggregate 1 Code Textbox</param>
    ''' <param name="dgDetailEntry">Entry detail datagridview</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox) As Boolean
        Dim strQuerry As String
        Dim dsGeneral As DataSet
        Dim pdrRows As DataGridViewRow

        ' Copies a template's header fields and lines into the screen. A missing template returns
        ' False, leaving the controls untouched. Journal number and date are not set here, so a
        ' template fills an entry without replacing them.
        Try
            strQuerry = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE Fin_Budget_Journal_Template_Code = '" & pf_CodeLiteral(sFinTemplateCode) & "'"
            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDataList As DataTable
                    Dim pdrDataRow As DataRow

                    ptblDataList = .Tables(0)
                    If ptblDataList.Rows.Count > 0 Then
                        pdrDataRow = ptblDataList.Rows(0)
                        ' Same order as in the record retrieve: reporting group, then entity
                        ' filter, then entity.
                        cboInvestingCo.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow.Item("SubGroupCode")), "Fin_BudgetReportingCode")

                        'Filter entity based in entity trx
                        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)


                        cboEntity.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow.Item("EntityCode")), "Fin_Entity_Main_Code")

                        txtAggregate.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow.Item("AggregateCode"))
                        txtRemarks.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow.Item("Remarks"))
                        txtAggregate3.Text = FMergeBusiness.clsExtended.IsDBStrNull(pdrDataRow.Item("AggregateCode3"))
                        pdrDataRow = Nothing

                    Else

                        ' Returns False when the template is not found, so the caller can report
                        ' it.
                        gf_RetrieveRecord = False
                        Exit Function

                    End If

                    ptblDataList = Nothing
                Else
                    gf_RetrieveRecord = False
                    Exit Function

                End If
            End With

            ' The template lines come back with the same column names as the journal detail query,
            ' so the grid is filled the same way.
            strQuerry = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode, " & _
                "       B.Description AS Chart, COA_Code, C.Description AS Ind, Fin_Customer_Location AS Loc, " & _
                "       D.Description AS DescLoc, Fin_Customer_Assets AS Asset, E.Description AS DescAsset " & _
                "FROM Trx_Budget_JournalTemplate_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                "     LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
                "     LEFT JOIN M_Country D WITH (NOLOCK) ON Fin_Customer_Location = D.Fin_CountryCode " & _
                "     LEFT JOIN M_Country E WITH (NOLOCK) ON Fin_Customer_Assets = E.Fin_CountryCode " & _
                "WHERE Fin_Budget_Journal_Template_Code = '" & pf_CodeLiteral(sFinTemplateCode) & "'"

            dsGeneral.Dispose()
            ' The details are read through gf_NewExecuteDataset, unlike the other reads in this
            ' class.
            dsGeneral = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strQuerry)

            dgDetailEntry.Rows.Clear()

            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDetails As DataTable
                    Dim pdrDetails As DataRow
                    ptblDetails = .Tables(0)
                    If ptblDetails.Rows.Count > 0 Then
                        dgDetailEntry.Rows.Add(ptblDetails.Rows.Count)

                        For iCnt As Integer = 0 To ptblDetails.Rows.Count - 1
                            pdrRows = dgDetailEntry.Rows(iCnt)
                            pdrDetails = ptblDetails.Rows(iCnt)

                            pdrRows.Cells(0).Value = pdrDetails.Item("COA_Code")
                            pdrRows.Cells(1).Value = pdrDetails.Item("Chart")

                            pdrRows.Cells(0).Tag = pdrDetails.Item("Fin_COA_Code")
                            pdrRows.Cells(1).Tag = pdrDetails.Item("Fin_COA_Code")

                            pdrRows.Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(pdrDetails.Item("Debit"), True)
                            pdrRows.Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(pdrDetails.Item("Credit"), True)

                            pdrRows.Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Ind"))
                            pdrRows.Cells(4).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Fin_IndustriesCode"))

                            pdrRows.Cells(5).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("DescLoc"))
                            pdrRows.Cells(5).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Loc"))

                            pdrRows.Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("DescAsset"))
                            pdrRows.Cells(6).Tag = FMergeBusiness.clsExtended.IsDBStrNull(pdrDetails.Item("Asset"))

                            pdrDetails = Nothing
                        Next

                        dgDetailEntry.ClearSelection()
                    End If

                    ptblDetails = Nothing
                Else

                End If
            End With
            dsGeneral = Nothing
            pdrRows = Nothing
            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Check record auto reversal when open existing record
    ''' </summary>
    ''' <param name="sFinCode">Journal Code</param>
    ''' <param name="sFinReverseJournalCode">Reverse Journal Code</param>
    ''' <param name="sJournalNo">Journal no</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function gf_CheckAutoReversal(ByRef sFinCode As String, ByRef sFinReverseJournalCode As String, ByRef sJournalNo As String) As Boolean

        Dim dsGeneral As DataSet
        Dim strQuerry As String

        ' Looks up the reversal journal whose original is sFinCode and writes its code and number
        ' into the ByRef outputs. When none exists the outputs keep their values, so callers start
        ' them as "". The return value is never assigned, and callers use only the outputs.
        Try
            dsGeneral = New DataSet
            strQuerry = ""

            ' The join to Trx_Budget_Journal_Main is needed for the reversal's JournalNo. A link
            ' whose reversal header is gone returns nothing.
            strQuerry = "SELECT A.Fin_BudgetJournalCode, JournalNo FROM Trx_Budget_Journal_AutoReversal A WITH (NOLOCK) INNER JOIN Trx_Budget_Journal_Main B WITH (NOLOCK) ON " & _
                        "     A.Fin_BudgetJournalCode = B.Fin_BudgetJournalCode " & _
                        "WHERE Fin_Ori_BudgetJournalCode = '" & pf_CodeLiteral(sFinCode) & "'"

            dsGeneral = FMergeBusiness.clsConnection.gf_ExecuteDataset(strQuerry)
            With dsGeneral
                If .Tables.Count > 0 Then
                    Dim ptblDataList As DataTable
                    ptblDataList = .Tables(0)
                    If ptblDataList.Rows.Count > 0 Then
                        ' Only the first link is used.
                        sFinReverseJournalCode = ptblDataList.Rows(0).Item("Fin_BudgetJournalCode")
                        sJournalNo = ptblDataList.Rows(0).Item("JournalNo")
                    End If

                    ptblDataList = Nothing
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Render a numeric record code as an integer literal for a query
    ''' </summary>
    ''' <param name="oValue">Record code</param>
    ''' <returns>Integer text, or blank when the code is blank</returns>
    ''' <remarks></remarks>
    Private Shared Function pf_CodeLiteral(ByVal oValue As Object) As String
        ' Nothing or DBNull gives "", which callers then place between quotes.
        If oValue Is Nothing OrElse IsDBNull(oValue) Then
            Return ""
        End If

        ' Surrounding spaces are trimmed, and an all-space value also gives "".
        Dim strValue As String = CStr(oValue).Trim()
        If strValue = "" Then
            Return ""
        End If

        ' The text is parsed as a Long with NumberStyles.Integer, which allows an optional sign
        ' and surrounding white space, and written back in invariant form. " 0042 " becomes "42"
        ' and "-7" stays "-7". "12a" raises FormatException and a value beyond Long raises
        ' OverflowException, both of which reach the caller's handler.
        Return Long.Parse(strValue, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "User Securities Validation"
    ''' <summary>
    ''' Used to validate user securites
    ''' </summary>
    ''' <param name="blnIsSave">Whether is save or delete form</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        ' Checks the user group's save or delete right on the "BudgetTrans" form key, depending on
        ' blnIsSave. An error is reported and denies the right.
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
        End Try
    End Function

    ''' <summary>
    ''' Function used to validate whether the user is allowed to batch process or not
    ''' </summary>
    ''' <returns>True or False </returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        ' Checks the user group's batch process right on the same "BudgetTrans" key. Any error
        ' denies it.
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("BudgetTrans", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region
End Class
