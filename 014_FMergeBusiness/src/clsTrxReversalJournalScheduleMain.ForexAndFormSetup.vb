' Builds and recalculates the grids and lookups for the reversal-journal screen. gf_IntializeForm
' fills the summary grid with saved reversal journals for the current group and year, shows only
' the current period by default, and sets the queries for the entity, type and account lookups.
' gf_IntializeResult1_Result2 creates the trial-balance and journal-result grid columns. Their
' column names are the ones that ForexComputationTB and ForexComputationResult read and write, so
' the grids must be built before either computation runs. ForexComputationTB formats one edited
' row and then recomputes the debit, credit and variance totals over the whole grid.
Imports System.Data.OleDb
Imports ProgressBarExample
Imports System.Data.SqlClient
Partial Public Class clsTrxReversalJournalScheduleMain

    Inherits clsData

#Region "Variables and Properties"

#End Region

#Region "Method"

#Region "Procedure"


    'Change in Group % - Forex - TB(Part A) - A
    Public Sub ForexComputationTB(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry,
                                  ByVal iRows As Integer,
                                  ByVal sWizard As String,
                                  ByRef numTotalDebit As DrateTix.FMerge_NumberBox,
                                  ByRef numTotalCredit As DrateTix.FMerge_NumberBox,
                                  ByRef numVariance As DrateTix.FMerge_NumberBox)

        Dim i As Integer
        Dim dCredit As Double, dDebit As Double
        Dim sCode As String, sType As String, sCOALevelOne As String, sCOALevelOneDesc As String

        ' Only the six reversal wizard codes format the edited row. For any other code, the row is
        ' left as it is, but the totals below are still recalculated.
        Select Case sWizard

            'Change in Group % - Forex - TB(Part A) - A C
            Case "W_ReversalNCI", "W_ReversalGoodwillAmortised", "W_PiecemealAssociatedDisposalDeamed", "W_ReMeasurementGainLossPreSubsi", "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"

                ' A string compared with > "" is true for any non-empty text. So a row with a
                ' description keeps its amount and gets its account classification, and a row
                ' without one has its amount forced to zero.
                If clsExtended.IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" Then

                    ' Null or blank debit becomes a number first, and the cell then holds the
                    ' formatted text rather than a raw number.
                    dgTB.Rows(iRows).Cells("Debit").Value = Format(clsExtended.IsDBNumberNull(dgTB.Rows(iRows).Cells("Debit").Value), FinmergeIntegerFormat)

                    ' The level-one code and account type both come from the account key kept in
                    ' the Fin_COA_Code cell's Tag, not from its displayed value. They are written
                    ' to both Value and Tag of the hidden columns.
                    sCode = pclsTrxGoodwillScheduleMain.gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = sCode
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = sCode

                    sType = pclsTrxGoodwillScheduleMain.gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = sType
                    dgTB.Rows(iRows).Cells("Type").Tag = sType

                Else
                    dgTB.Rows(iRows).Cells("Debit").Value = 0

                End If

                ' Credit gets the same treatment under the same description test. The level-one
                ' code and type are looked up again from the same Tag and written once more to the
                ' same cells.
                If clsExtended.IsDBStrNull(dgTB.Rows(iRows).Cells("Description").Value) > "" Then
                    dgTB.Rows(iRows).Cells("Credit").Value = Format(clsExtended.IsDBNumberNull(dgTB.Rows(iRows).Cells("Credit").Value), FinmergeIntegerFormat)

                    sCOALevelOneDesc = pclsTrxGoodwillScheduleMain.gf_COALevelOneCode(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Value = sCOALevelOneDesc
                    dgTB.Rows(iRows).Cells("COA_LevelOne_Code").Tag = sCOALevelOneDesc

                    sCOALevelOne = pclsTrxGoodwillScheduleMain.gf_COALevelOneType(dgTB.Rows(iRows).Cells("Fin_COA_Code").Tag)
                    dgTB.Rows(iRows).Cells("Type").Value = sCOALevelOne
                    dgTB.Rows(iRows).Cells("Type").Tag = sCOALevelOne

                Else
                    ' A row with no description contributes zero to both totals.
                    dgTB.Rows(iRows).Cells("Credit").Value = 0

                End If

        End Select

        ' The totals cover every row in the grid, not just iRows. For example, debits of 100 and 0
        ' and credits of 0 and 40 give totals of 100 and 40 and a variance of 60.
        If dgTB.Rows.Count > 0 Then

            For i = 0 To dgTB.Rows.Count - 1
                dDebit = dDebit + clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Debit").Value)
                dCredit = dCredit + clsExtended.IsDBNumberNull(dgTB.Rows(i).Cells("Credit").Value)
            Next
        End If

        numTotalDebit.Text = clsExtended.FormatNumber(dDebit)
        numTotalCredit.Text = clsExtended.FormatNumber(dCredit)
        ' A variance of zero means the journal balances. A positive variance means debits exceed
        ' credits.
        numVariance.Text = clsExtended.FormatNumber(dDebit - dCredit)

    End Sub

    'Change in Group % - Forex - JE Result(Part B) - B
    Public Sub ForexComputationResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry,
                                   ByVal iRows As Integer,
                                   ByRef cboType As DrateTix.FMerge_LookUp,
                                   Optional ByVal MIExchange As Boolean = True)

        Dim sType As String

        ' The lookup's Text indexed by CodeDescription.Code yields the wizard code part of the
        ' selection, not its visible description.
        sType = cboType.Text(CodeDescription.Code)

        ' With no type chosen, the lookup is set to the noncontrolling-interest reversal and its
        ' code is used, so the Select below always has a known code.
        If sType = "" Then
            cboType.Text = "Journal Reversal - Noncontrolling Interest"
            sType = "W_ReversalNCI"
        End If

        Select Case sType

            Case "W_ReversalNCI", "W_ReversalGoodwillAmortised", "W_PiecemealAssociatedDisposalDeamed", "W_ReMeasurementGainLossPreSubsi", "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"

                ' The result grid keys on the account cell FinCOACode. A row with an account keeps
                ' both amounts as formatted text, and a row without one has both reset to zero.
                If clsExtended.IsDBStrNull(dgResult.Rows(iRows).Cells("FinCOACode").Value) > "" Then

                    ' CDbl converts the cell value directly, with no null-to-zero helper as in
                    ' ForexComputationTB.
                    dgResult.Rows(iRows).Cells("Debit").Value = Format(CDbl(dgResult.Rows(iRows).Cells("Debit").Value), FinmergeIntegerFormat)
                    dgResult.Rows(iRows).Cells("Credit").Value = Format(CDbl(dgResult.Rows(iRows).Cells("Credit").Value), FinmergeIntegerFormat)

                Else

                    dgResult.Rows(iRows).Cells("Debit").Value = 0
                    dgResult.Rows(iRows).Cells("Credit").Value = 0

                End If


        End Select

    End Sub


    ''' <summary>
    ''' Loads the summary grid and sets up the six lookups. Any exception is passed to the shared
    ''' error handler inside the function instead of being thrown.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext,
                                     ByRef cboEntity As DrateTix.FMerge_LookUp,
                                     ByRef cboType As DrateTix.FMerge_LookUp,
                                     ByRef cboMI As DrateTix.FMerge_LookUp,
                                     ByRef cboGoodwill As DrateTix.FMerge_LookUp,
                                     ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp,
                                     ByRef cboInvestmentAssociatesDeemed As DrateTix.FMerge_LookUp) As Boolean

        Dim dsSummary As DataSet
        Dim dtTrxSummary As DataTable
        Dim sSQL As String

        Try
            ' The first SELECT takes its description from the menu entry of four journal types.
            ' The second SELECT gives the goodwill-amortised type a fixed description, with
            ' CHAR(39) placing the apostrophe without quoting it inside the literal. UNION ALL
            ' keeps both sets in one table, filtered to the current group and fiscal year.
            sSQL = "SELECT DISTINCT Fin_ReversalJournalCode, ExtraDescription AS Description, Fin_ReversalJournalType, " & _
                   "                A.EntityCode, C.Description AS EnDesc, A.Fin_Period_Code, FiscalPeriod, Remarks " & _
                   "FROM Trx_JournalReversal_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code " & _
                   "     INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = B.Fin_Year_Code " & _
                   "     INNER JOIN M_Menu E WITH (NOLOCK) ON E.Code=Fin_ReversalJournalType" & _
                   " WHERE A.GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & gCurrentYear & "' AND " & _
                   "      Fin_ReversalJournalType IN ('W_ReversalNCI', 'W_PiecemealAssociatedDisposalDeamed', 'W_ReversalJournalEntry', " & _
                   "                                  'W_ReversalJournalEntryRatio') UNION ALL " & _
                   "SELECT DISTINCT Fin_ReversalJournalCode, 'Associates' + CHAR(39) + ' Share of Goodwill Impairment' AS Description, " & _
                   "                Fin_ReversalJournalType, A.EntityCode, C.Description AS EnDesc, A.Fin_Period_Code, " & _
                   "FiscalPeriod, Remarks " & _
                   "FROM Trx_JournalReversal_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code " & _
                   "     INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = B.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & gCurrentYear & "' AND " & _
                   "      Fin_ReversalJournalType IN ('W_ReversalGoodwillAmortised')"

            ' The query result is bound directly as the grid's data source, so its column names
            ' must match the ones referenced below.
            dsSummary = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                .DataSource = dsSummary.Tables(0)
                .Refresh()
                ' Code columns stay in the bound table for later lookups but are hidden from the
                ' user.
                .Columns("Fin_ReversalJournalCode").Visible = False
                .Columns("Fin_ReversalJournalType").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Description").HeaderText = "Transaction Type"
                ' Widths scale with header length. For example, "Transaction Type" has 16
                ' characters, so 16 × 18 gives 288, and "Period" gives 6 × 8 = 48.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 18

                .Columns("EnDesc").HeaderText = "Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8

                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 32

            End With

            ' Checking the filter box marks the grid as filtered, matching the period filter
            ' applied next.
            dgvSummary.chkFilterBy.Checked = True

            'Default Period
            dtTrxSummary = dgvSummary.dgvData.DataSource
            ' The filter is set on the bound table's default view, so only rows of the current
            ' period show. The period is compared as a number, without quotes.
            dtTrxSummary.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtTrxSummary

            ' Each lookup gets a connection, base query, where clause and the column it returns.
            ' The query itself is not run here.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                             "M_Entity_Main.Description, " & _
                             "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                             " FROM Trx_Entity_History WITH (NOLOCK)" & _
                             " Inner Join M_Entity_Main WITH (NOLOCK)" & _
                             " ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY follows the filter inside the where text, so an entity that appears
                ' in several history rows is listed once.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "'" & _
                               " Group BY" & _
                               " Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            ' The type list matches the summary query: four menu entries plus a fixed
            ' goodwill-amortised row with the same description. The union row's second column
            ' takes the name ExtraDescription from the first SELECT, which is the column returned.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT M_MENU.Code,M_MENU.ExtraDescription FROM M_MENU WITH (NOLOCK)" & _
                             " WHERE Code IN ('W_ReversalNCI', 'W_PiecemealAssociatedDisposalDeamed', 'W_ReversalJournalEntry', " & _
                             "               'W_ReversalJournalEntryRatio') " & _
                             "UNION ALL SELECT " & _
                             "'W_ReversalGoodwillAmortised', 'Associates' + CHAR(39) + ' Share of Goodwill Impairment'"
                .WhereClause = ""
                .ReturnValue = "ExtraDescription"
            End With

            ' Lists group accounts whose level-one code is 59.
            With cboMI
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 As Description" & _
                                 " FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'" & _
                                   " AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"

            End With

            ' Goodwill accounts come from the four-level chart-of-accounts join, filtered to
            ' level-one codes 10 and 90 or level code 52.
            With cboGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" & _
                             " FROM M_COA_LevelFour" & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                ' The level-one codes in this clause are written without quotes, unlike the other
                ' lookups.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "'" & _
                                       " AND       ((COA_LevelOne_Code IN (10, 90)) OR (COA_Level_Code = '52'))"
                .ReturnValue = "Description"

            End With

            ' Both investment lookups read the same account list. The first allows level-one code
            ' 10 only, and the deemed variant also allows 20 and 25.
            With cboInvestmentAssociates
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 As Description" & _
                             " FROM ListCOA WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'" & _
                               " AND COA_LevelOne_Code IN ('10')"

                .ReturnValue = "Description"
            End With

            With cboInvestmentAssociatesDeemed
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 As Description" & _
                             " FROM ListCOA WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'" & _
                               " AND COA_LevelOne_Code IN ('10', '20', '25')"

                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' No value is assigned to the function name on any path, so callers receive the
            ' default False whether or not setup succeeded.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the column layouts from scratch. Rows are cleared before columns, and each column
    ''' is inserted at a fixed index so later code can address it by index or name.
    ''' </summary>
    Public Function gf_IntializeResult1_Result2(ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByVal sWizard As String) As Boolean

        Select Case sWizard

            ' Only the "JournalResult" value builds the result grid. Any other value, or a Nothing
            ' grid, leaves it untouched.
            Case "JournalResult"

                If Not dgResult Is Nothing Then

                    With dgResult
                        .Rows.Clear()
                        .Columns.Clear()

                        .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                        .Columns(0).HeaderText = "Account Code"
                        ' The names AccCode, FinCOACode, Debit and Credit are the cell names
                        ' ForexComputationResult relies on.
                        .Columns(0).Name = "AccCode"
                        .Columns(0).Tag = "Fin_COA_Code"
                        .Columns(0).Width = Len(.Columns(0).HeaderText) * 20

                        .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                        .Columns(1).HeaderText = "Description"
                        .Columns(1).Name = "FinCOACode"
                        ' Both lookup columns carry the Tag Fin_COA_Code, so code and description
                        ' refer to the same account key.
                        .Columns(1).Tag = "Fin_COA_Code"
                        .Columns(1).Width = Len(.Columns(1).HeaderText) * 48

                        .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                        .Columns(2).HeaderText = "Debit"
                        .Columns(2).Name = "Debit"
                        .Columns(2).Width = Len(.Columns(2).HeaderText) * 30

                        .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                        .Columns(3).HeaderText = "Credit"
                        .Columns(3).Name = "Credit"
                        .Columns(3).Width = Len(.Columns(3).HeaderText) * 30
                    End With
                End If

        End Select

        ' The trial-balance grid is rebuilt whenever it is supplied, whatever sWizard holds.
        If Not dgTB1 Is Nothing Then

            With dgTB1
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Journal No"
                .Columns(0).Tag = "JournalCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                .Columns(0).Name = "JournalNo"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.CalendarColumn())
                .Columns(1).HeaderText = "Journal Date"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
                .Columns(1).Name = "JournalDate"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                ' The names Fin_COA_Code, Description, Debit, Credit, Type and COA_LevelOne_Code
                ' must stay as they are, because ForexComputationTB reads and writes those cells
                ' by name.
                .Columns(2).Name = "Fin_COA_Code"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 35
                .Columns(3).Name = "Description"

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Debit "
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 18
                .Columns(4).Name = "Debit"
                ' Amount columns are right-aligned so formatted numbers line up.
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Credit"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 16
                .Columns(5).Name = "Credit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Account Type"
                .Columns(6).Tag = "Type"
                ' Width is derived from column 0's header, "Journal No" with 10 characters, giving
                ' 100. The column is hidden anyway.
                .Columns(6).Width = Len(.Columns(0).HeaderText) * 10
                ' The hidden Type and level-one columns hold the values ForexComputationTB derives
                ' from each row's account.
                .Columns(6).Visible = False
                .Columns(6).Name = "Type"

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Level One"
                .Columns(7).Tag = "COA_LevelOne_Code"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(7).Visible = False
                .Columns(7).Name = "COA_LevelOne_Code"

            End With

        End If

    End Function

#End Region

#End Region

End Class
