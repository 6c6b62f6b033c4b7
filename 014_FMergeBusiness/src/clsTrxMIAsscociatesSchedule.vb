' Lists, checks, saves and reloads the noncontrolling-interest and associate / JV schedules of the
' current group, using the goodwill tables. The form initializer fills the summary grid with this
' fiscal year's schedules and sets up the entity, investing company, type, period and account
' lookups. The gf_Validate overloads are layered: the four-argument one checks report inputs, the
' eight-argument one adds checks by type, and the save overload adds the year lock, a generated
' and balanced journal, and the schedule check. gf_SaveRecord writes the header, the journal lines
' and, for two associate types, the option row in one transaction, and hands back the new code
' that gf_RetrieveRecord uses to reload the detail tab. Journal lines are recognised throughout by
' the account code kept in the Tag of the Fin_COA_Code cell, not by the code shown in that cell.
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Screen logic for the schedules of noncontrolling interest and associates. A schedule is kept
''' in Trx_Goodwill_Main under its type code (Fin_JournalCode holds the investing company), its
''' journal in Trx_Goodwill_JournalData and the associates / JV choice in Trx_Goodwill_Extra, as
''' the goodwill schedules are; deleting and the lock check go through clsTrxGoodwillScheduleMain.
''' </summary>
Public Class clsTrxMIAsscociatesSchedule
    Inherits clsData

    ''' <summary>
    ''' Copied from gTransactionYearType when the form initializes and written to lblPeriod both
    ''' then and when a stored schedule loads, so a load shows the value captured by the last
    ''' initialization.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to build the columns of the result grid, so every path that rebuilds that grid
    ''' gets the same column set.
    ''' </summary>
    Private pclsWProcessOBTB As New clsWProcessOBTB
    ''' <summary>
    ''' Supplies the investment account of the associates or the JV equity profile when a generated
    ''' associate journal is totalled.
    ''' </summary>
    Private pclsWProcessAssociate As New clsWProcessAssociate
    ''' <summary>
    ''' Provides the schedule check run last before a save and the historical date set when a
    ''' schedule loads.
    ''' </summary>
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain

    ''' <summary>
    ''' The schedule types of this screen. Group mode offers only the two noncontrolling-interest
    ''' types, as the monthly report does.
    ''' </summary>
    Private Const pcMITypes As String = "'W_MIForeignExchangeReserve', 'W_MinorityInterestShareofProfit'"
    ''' <summary>
    ''' Quoted, comma-separated codes ready for a SQL IN list; outside group mode they are joined to
    ''' the noncontrolling-interest codes, giving six selectable types. gf_Validate treats every
    ''' code not in the noncontrolling-interest pair as one of these.
    ''' </summary>
    Private Const pcAssociateTypes As String = "'W_ProcessAssociate', 'W_ProcessAssociate_piecemeal', 'W_ProcessJVEquity', 'W_ProcessAssociateDisposal'"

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
    ''' Lists the group entities of the company when chkIsGroup is ticked, else all its entities.
    ''' </summary>
    Public Function gf_InitializeCboEntity(ByRef chkIsGroup As CheckBox, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            gf_InitializeCboEntity = True
            ' Only the lookup's query parts are set here, so a False result means that setting a
            ' property threw, not that no entity exists.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description, Imediate_Holding_Company_Code FROM M_Entity_Main WITH (NOLOCK)"
                ' Both branches keep the current group; ticking chkIsGroup further keeps only the
                ' rows whose IsGroup is 'True'.
                If chkIsGroup.Checked Then
                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND IsGroup='True'"
                Else
                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "'"
                End If
                .OrderBy = "ORDER BY Description"
                ' Description is the shown text; the other selected columns can still be read by
                ' name, as the save and lookup methods do with
                ' cboEntity.Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gf_InitializeCboEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists the schedule types: in group mode the two noncontrolling-interest types only.
    ''' </summary>
    Public Function gf_InitializeCboType(ByRef chkIsGroup As CheckBox, ByRef cboType As FMerge_LookUp) As Boolean
        Try
            gf_InitializeCboType = True
            With cboType
                .ConnectionString = strConnection
                ' DISTINCT keeps one row for each code and description pair, so a type code listed
                ' under several menu rows appears once.
                .SetQuerry = "SELECT DISTINCT Code, ExtraDescription AS Description FROM M_Menu WITH (NOLOCK)"
                If chkIsGroup.Checked Then
                    ' Group mode offers two codes; unticked, the list joins both constants and
                    ' offers all six codes.
                    .WhereClause = "WHERE Code IN (" & pcMITypes & ")"
                Else
                    .WhereClause = "WHERE Code IN (" & pcMITypes & ", " & pcAssociateTypes & ")"
                End If
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gf_InitializeCboType = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the summary with this year's schedules and sets up the lookups of the detail tab and
    ''' an empty result grid.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboEntity As FMerge_LookUp, _
                                               ByRef cboGroup As FMerge_LookUp, ByRef cboType As FMerge_LookUp, _
                                               ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, _
                                               ByRef dgResult As FMerge_DataGridViewEntry, ByRef chkIsGroup As CheckBox) As Boolean
        Dim dsSummary As DataSet
        Dim dtbSummary As DataTable
        Try
            ' Set first so that only an exception, handled in the Catch, turns the result False.
            gf_IntializeForm = True
            pgTransactionYearType = gTransactionYearType

            ' The inner join to the six type codes keeps only this screen's schedules, and the
            ' period, year and entity joins drop rows whose period or entity is missing. The LEFT
            ' JOIN keeps schedules with no investing company; a null Fin_JournalCode is compared
            ' as 0 and shows an empty name. ShareholdingPercent is stored as a fraction and shown
            ' as a percent, so 0.25 lists as 25.
            dsSummary = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Fin_GoodwillCode, B.ExtraDescription AS Description, A.Fin_GoodwillType, A.Entity_Code, C.Description AS EnDesc, " & _
                "       ISNULL(D.Description,'') AS InvestingCompany, A.ShareholdingPercent * 100 AS ShareholdingPercent, " & _
                "       A.GoodwillForexAmt AS Amount, A.Fin_Period_Code, P.FiscalPeriod, A.Remark, A.AggregateCode" & _
                " FROM Trx_Goodwill_Main A WITH (NOLOCK)" & _
                " INNER JOIN (SELECT DISTINCT Code, ExtraDescription FROM M_Menu WITH (NOLOCK) WHERE Code IN (" & pcMITypes & ", " & pcAssociateTypes & ")) B ON A.Fin_GoodwillType = B.Code" & _
                " INNER JOIN M_Period P WITH (NOLOCK) ON A.Fin_Period_Code = P.Fin_Period_Code" & _
                " INNER JOIN M_Year Y WITH (NOLOCK) ON Y.Fin_Year_Code = P.Fin_Year_Code" & _
                " INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Entity_Code = C.Fin_Entity_Main_Code" & _
                " LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON ISNULL(A.Fin_JournalCode,0) = D.Fin_Entity_Main_Code" & _
                " WHERE A.GroupCode = @GroupCode AND Y.FiscalYear = @FiscalYear" & _
                " ORDER BY P.FiscalPeriod, C.Description", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@FiscalYear", IsDBStrNull(gCurrentYear)))

            With dgvSummary.dgvData
                ' The hidden columns stay in the bound table, so every summary row still carries
                ' its schedule code, type, entity, period and remark.
                .DataSource = dsSummary.Tables(0)
                .Columns("Fin_GoodwillCode").Visible = False
                .Columns("Fin_GoodwillType").Visible = False
                .Columns("Entity_Code").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Remark").Visible = False
                .Columns("Description").HeaderText = "Transaction Type"
                .Columns("EnDesc").HeaderText = "Entity"
                .Columns("InvestingCompany").HeaderText = "Investing Company"
                .Columns("ShareholdingPercent").HeaderText = "% Shareholding"
                ' Amount is GoodwillForexAmt, the figure gf_SaveRecord stores from numMIForexAmt.
                .Columns("Amount").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With
            ' As in the goodwill schedules, only the current period shows until the filter is
            ' cleared.
            dgvSummary.chkFilterBy.Checked = True
            ' The cast holds because the DataSource was set to a DataTable just above.
            dtbSummary = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter is built as text; with gCurrentPeriod 3 it reads "FiscalPeriod = 3",
            ' which hides every other period's rows.
            dtbSummary.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""

            ' Its result is not checked: the helper reports its own error and this initializer
            ' still returns True.
            gf_InitializeCboEntity(chkIsGroup, cboEntity)
            With cboGroup
                .ConnectionString = strConnection
                ' Lists companies that appear as Investing_Company, and only those with entity
                ' history rows. DISTINCT collapses the rows that the history join repeats. The
                ' alias Fin_Entity_Main_Code lets save and reload read and select the investing
                ' company by the same column name as an entity.
                .SetQuerry = "SELECT DISTINCT Trx_Investing_Company.Investing_Company AS Fin_Entity_Main_Code, M_Entity_Main.Description, Imediate_Holding_Company_Code FROM Trx_Investing_Company WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON Trx_Investing_Company.Investing_Company = M_Entity_Main.Fin_Entity_Main_Code " & _
                             "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            ' As with the entity lookup, a failure here is reported by the helper and does not
            ' change this method's result.
            gf_InitializeCboType(chkIsGroup, cboType)
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            ' The grid is rebuilt, then given one blank row to type into; that row has no account
            ' Tag, so it is neither counted as a journal line nor saved.
            pf_InitializeResult(dgResult, cboEntity)
            dgResult.Rows.Add()
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The noncontrolling-interest accounts: the balance sheet account (level one 59) and the
    ''' profit and loss account (level one 97).
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboAccount As FMerge_LookUp, ByRef cboMinorityInterestPL As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm = True
            ' The level one code is passed as text and matched against COA_LevelOne_Code, the same
            ' column that gf_RetrieveRecord compares with "97" to find the profit and loss line of
            ' a stored journal.
            pf_InitializeCOALookUp(cboAccount, "59")
            pf_InitializeCOALookUp(cboMinorityInterestPL, "97")
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Sub pf_InitializeCOALookUp(ByRef cboObj As FMerge_LookUp, ByVal sLevelOneCode As String)
        With cboObj
            ' Blanking the text means a rebuilt lookup starts with no account chosen, which
            ' gf_Validate reports as NoLevelFourCOA for the noncontrolling-interest types.
            .Text = ""
            .ConnectionString = strConnection
            ' The join climbs from level four to level one so that a posting account can be
            ' filtered by its level one code.
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                         "FROM M_COA_LevelFour " & _
                         "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                         "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Keeps the current group's accounts under the one level one code, for example only
            ' accounts under "59" for cboAccount.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '" & sLevelOneCode & "'"
            .ReturnValue = "Description"
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelFour"
        End With
    End Sub

    ''' <summary>
    ''' The result grid with the columns of the journal generators, the forex and rate columns hidden.
    ''' </summary>
    Private Sub pf_InitializeResult(ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp)
        ' The columns come from the OBTB acquisition wizard initializer, with the entity lookup
        ' passed in and empty values for the other arguments.
        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
        ' The forex and rate columns are only hidden, not removed: gf_SaveRecord reads Rate,
        ' Forex_Debit and Forex_Credit from every saved line, and both gf_RetrieveRecord overloads
        ' use them.
        dgResult.Columns("Forex_Debit").Visible = False
        dgResult.Columns("Forex_Credit").Visible = False
        dgResult.Columns("Rate").Visible = False
    End Sub

    ''' <summary>
    ''' Lists the entity's purchases of shares by its investing companies, with the shareholding
    ''' each gave, for the associate and JV types.
    ''' </summary>
    Public Function gf_RetrieveEntityHistoryInfo(ByRef cboEntity As FMerge_LookUp, ByRef cboPercentageShareHolding As FMerge_LookUp, _
                                                 ByRef cboType As FMerge_LookUp) As Boolean
        Try
            gf_RetrieveEntityHistoryInfo = True
            With cboPercentageShareHolding
                .ConnectionString = strConnection
                ' Percentage is the purchased share of the issued total, times 100 and rounded to
                ' two places. The display text keeps only the first five characters of the
                ' unrounded value, so "33.333333" shows as "33.33", followed by "% / " and the
                ' number of shares purchased.
                .SetQuerry = "SELECT InvestingCompanyCode, CONVERT(char(12), TrxDate, 106) AS TrxDate, " & _
                             "ROUND(ISNULL(NoOfSharePurchased,0) / TotalShareIssued * 100, 2) AS Percentage, " & _
                             "SUBSTRING(CAST((ISNULL(NoOfSharePurchased,0) / TotalShareIssued) * 100 AS NVarchar), 1, 5) " & _
                             "+ '% / ' + CAST(NoOfSharePurchased AS Nvarchar) AS 'Percentage / No Share Purchased' " & _
                             "FROM Trx_Investing_Company WITH (NOLOCK) "
                ' TotalShareIssued > 0 keeps a zero total out of the division. Single quotes in
                ' the entity code are doubled before it is placed between quotes.
                .WhereClause = "WHERE TotalShareIssued > 0 AND Fin_Entity_Main_Code = '" & Replace(IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code")), "'", "''") & "'"
                .OrderBy = "ORDER BY TrxDate"
                ' The lookup's text becomes the numeric percentage, which is what gf_Validate
                ' checks and what gf_RetrieveRecord writes back as the stored fraction times 100.
                .ReturnValue = "Percentage"
            End With
        Catch ex As Exception
            gf_RetrieveEntityHistoryInfo = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks save permission for "GoodwillMonthly", False checks delete permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            ' Both checks use the "GoodwillMonthly" form key, so this screen shares the save and
            ' delete rights of that form.
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("GoodwillMonthly", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("GoodwillMonthly", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception during the check counts as not permitted.
            gf_ValidateUserSecurities = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' Batch processing uses the same form key and needs the process right.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("GoodwillMonthly", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' The choices a journal is generated from. Checks stop at the first failure, so only one error
    ''' shows at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                          ByRef cboType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboPercentageShareHolding As FMerge_LookUp, _
                                          ByRef cboAccount As FMerge_LookUp, ByRef cboMinorityInterestPL As FMerge_LookUp) As Boolean
        Dim sType As String
        Try
            ' The report checks run first and clear the ErrorProvider, so any earlier message
            ' disappears before the new checks.
            If Not gf_Validate(ErrorProvider, cboEntity, cboType, cboPeriod) Then Return False

            ' The type is read from the lookup's Code column, not its shown description.
            sType = IsDBStrNull(cboType.Text("Code"))
            Select Case sType
                ' Noncontrolling-interest types need the balance sheet account and a non-blank
                ' percentage; the share of profit type also needs the profit and loss account.
                Case "W_MIForeignExchangeReserve", "W_MinorityInterestShareofProfit"
                    If cboAccount.Text.Trim = "" Then
                        ErrorProvider.SetError(cboAccount, clsError.resourcesError.GetString("NoLevelFourCOA"))
                        Return False
                    End If
                    If sType = "W_MinorityInterestShareofProfit" And cboMinorityInterestPL.Text.Trim = "" Then
                        ErrorProvider.SetError(cboMinorityInterestPL, clsError.resourcesError.GetString("NoLevelFourCOA"))
                        Return False
                    End If
                    If cboPercentageShareHolding.Text.Trim = "" Then
                        ErrorProvider.SetError(cboPercentageShareHolding, clsError.resourcesError.GetString("PercentageShareholdingBlank"))
                        Return False
                    End If
                ' Covers every other code, which the type lookup limits to the four associate and
                ' JV types.
                Case Else
                    ' The associate and JV journals are worked out for one investing company.
                    If cboGroup.Text.Trim = "" Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvestingCo"))
                        Return False
                    End If
                    ' Here blank or zero fails; for the noncontrolling-interest types a percentage
                    ' of "0" passes, since there only a blank text is refused.
                    If IsDBNumberNull(cboPercentageShareHolding.Text) = 0 Then
                        ErrorProvider.SetError(cboPercentageShareHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Before a save: the choices above, an open period for the date, a generated journal whose
    ''' debits and credits agree, and a stored schedule whose period is not locked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                          ByRef cboType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboPercentageShareHolding As FMerge_LookUp, _
                                          ByRef cboAccount As FMerge_LookUp, ByRef cboMinorityInterestPL As FMerge_LookUp, ByRef dtpDate As DateTimePicker, _
                                          ByRef txtAggregateCode2 As FMerge_TextBox, ByRef txtTotalDebit As FMerge_NumberBox, ByRef txtTotalCredit As FMerge_NumberBox, _
                                          ByRef dgResult As FMerge_DataGridViewEntry, ByRef txtResult As FMerge_NumberBox, ByRef sFinGoodwillCode As String) As Boolean
        Try
            ' The order is choices, then the year lock for the date, then the journal, then the
            ' balance, and last the schedule check, so the stored schedule is checked only once
            ' everything on screen passes.
            If Not gf_Validate(ErrorProvider, cboEntity, cboGroup, cboType, cboPeriod, cboPercentageShareHolding, cboAccount, cboMinorityInterestPL) Then Return False
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then Return False
            ' An empty grid, or one holding only the blank starter row, has no line with an
            ' account Tag and asks for the journal to be generated first.
            If pf_JournalLineCount(dgResult) = 0 Then
                ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))
                Return False
            End If
            ' Totals are compared at two decimals, so 100.004 against 100.001 passes and 100.01
            ' against 100.00 fails. They are read from the total boxes, not the grid, so those
            ' boxes need to reflect the grid's current lines.
            If Math.Round(IsDBNumberNull(txtTotalDebit.Text), 2) <> Math.Round(IsDBNumberNull(txtTotalCredit.Text), 2) Then
                ErrorProvider.SetError(txtTotalDebit, clsError.resourcesError.GetString("TotalDebCreNotBalance"))
                Return False
            End If
            If Not pclsTrxGoodwillScheduleMain.gf_validateRecord(ErrorProvider, sFinGoodwillCode, , dtpDate) Then Return False
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Before a report: entity, type and period.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp, _
                                          ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            ' Clearing first leaves at most one message on screen: the first failing check among
            ' type, entity and period, in that order.
            ErrorProvider.Clear()
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("GW_Type"))
                Return False
            End If
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Result lines that carry an account: the generated journal.
    ''' </summary>
    Private Function pf_JournalLineCount(ByRef dgResult As FMerge_DataGridViewEntry) As Integer
        ' The result starts at zero; a grid with three account lines and one blank row gives 3.
        ' The rule is the same one gf_SaveRecord uses to pick the lines it writes.
        Dim dgvRow As DataGridViewRow
        For Each dgvRow In dgResult.Rows
            If IsDBStrNull(dgvRow.Cells("Fin_COA_Code").Tag) <> "" Then pf_JournalLineCount += 1
        Next
    End Function

    ''' <summary>
    ''' Saves the schedule in one transaction: a stored one is replaced (deleted and added again
    ''' under a new code, handed back in sFinGoodwillCode), then its journal lines and, for the
    ''' associate and JV types, the associates / JV choice.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinGoodwillCode As String, ByRef cboType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                            ByRef numPercentage As Double, ByRef intMICOACode As Integer, _
                                            ByRef numMIAmt As Double, ByRef numMIRate As Double, _
                                            ByRef numMIForexAmt As Double, ByRef txtRemarks As FMerge_TextBox, _
                                            ByRef txtAggregateCode2 As FMerge_TextBox, ByRef dtpDate As DateTimePicker, _
                                            ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboPercentageShareHolding As FMerge_LookUp, _
                                            ByRef chkIsGroup As CheckBox, _
                                            ByRef rbtnAssociates As RadioButton, ByRef rbtnJVEquity As RadioButton, _
                                            ByRef sFormName As String) As Boolean
        Dim sType As String
        Dim sAction As String
        Dim sYearCode As String = ""
        Dim sPeriodCode As String = ""
        Dim prmCodeReturn As SqlParameter
        Dim dgvRow As DataGridViewRow
        Try
            sType = IsDBStrNull(cboType.Text("Code"))
            ' A code that reads as zero means a new schedule; any other code is replaced.
            sAction = If(IsDBNumberNull(sFinGoodwillCode) = 0, "Insert", "Update")
            ' The year and period codes are derived from the chosen period for the audit entry
            ' only.
            gs_RetrieveFinancialYearNPeriod(IsDBStrNull(cboPeriod.Text("Fin_Period_Code")), sYearCode, sPeriodCode)

            ' The transaction starts before the audit entry, so a later failure rolls back the
            ' audit row along with the schedule.
            gf_BeginTrans()
            If Not gf_AuditTrialInsert(sFormName, cboType.Text, "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", _
                                       sYearCode, sPeriodCode, txtRemarks.Text, sAction, True, "") Then
                gf_RollbackTrans()
                Return False
            End If

            ' An update deletes the old schedule and its details, and the insert below then gives
            ' the schedule a new code. The caller's sFinGoodwillCode therefore changes on every
            ' save.
            If sAction = "Update" Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_MainDetail_Delete", _
                                          New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
            End If

            prmCodeReturn = New SqlParameter("@Fin_GoodwillCodeReturn", SqlDbType.Int)
            prmCodeReturn.Direction = ParameterDirection.Output
            ' Only the noncontrolling-interest figures go into the goodwill columns: intMICOACode
            ' into GoodwillCOACode, numMIAmt into GoodwillAmt, and the rate and forex amount
            ' likewise. Every other goodwill figure is stored as zero. Fin_JournalCode holds the
            ' investing company, and a stored 0 is read back as none. numPercentage is a fraction
            ' and fills both the current and the original shareholding.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_Main_Insert", _
                New SqlParameter("@Fin_GoodwillType", sType), New SqlParameter("@Fin_Period_Code", IsDBNumberNull(cboPeriod.Text("Fin_Period_Code"))), _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@Entity_Code", IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))), _
                New SqlParameter("@Fin_ScheduleCode", 0), New SqlParameter("@Fin_JournalCode", IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))), _
                New SqlParameter("@ShareholdingPercent", numPercentage), New SqlParameter("@AdditionalShareholdingPercent", 0.0), _
                New SqlParameter("@Cost", 0.0), New SqlParameter("@DisposalProceed", 0.0), _
                New SqlParameter("@GoodwillCOACode", intMICOACode), New SqlParameter("@GoodwillAmt", numMIAmt), _
                New SqlParameter("@GoodwillForexRate", numMIRate), New SqlParameter("@GoodwillForexAmt", numMIForexAmt), _
                New SqlParameter("@GoodwillWrittenOff", 0.0), New SqlParameter("@GoodwillAmortised", 0.0), _
                New SqlParameter("@ReserveConsolidation", 0.0), New SqlParameter("@GainLossDisposal", 0.0), _
                New SqlParameter("@GoodwillOnAcquisition", 0.0), New SqlParameter("@Remark", txtRemarks.Text), _
                New SqlParameter("@AggregateCode", txtAggregateCode2.Text), New SqlParameter("@LoginId", IsDBNumberNull(gLoginId)), _
                New SqlParameter("@IsGroup", chkIsGroup.Checked), New SqlParameter("@OriShareholdingPercent", numPercentage), prmCodeReturn)
            ' The output parameter carries the new header's code back through the ByRef argument,
            ' and the journal lines below are keyed to it.
            sFinGoodwillCode = IsDBStrNull(prmCodeReturn.Value)

            ' Only rows with an account Tag are written, matching pf_JournalLineCount. Each is
            ' stored under group type "Result", the only group type that gf_RetrieveRecord loads,
            ' with the date part of dtpDate.
            For Each dgvRow In dgResult.Rows
                If IsDBStrNull(dgvRow.Cells("Fin_COA_Code").Tag) <> "" Then
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_JournalData_Insert", _
                        New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)), New SqlParameter("@Fin_GoodwillGroupType", "Result"), _
                        New SqlParameter("@JournalNo", ""), New SqlParameter("@JournalDate", dtpDate.Value.Date), _
                        New SqlParameter("@FinCOACode", IsDBNumberNull(dgvRow.Cells("Fin_COA_Code").Tag)), _
                        New SqlParameter("@Debit", IsDBNumberNull(dgvRow.Cells("Debit").Value)), New SqlParameter("@Credit", IsDBNumberNull(dgvRow.Cells("Credit").Value)), _
                        New SqlParameter("@Forex_Rate", IsDBNumberNull(dgvRow.Cells("Rate").Value)), _
                        New SqlParameter("@Forex_Debit", IsDBNumberNull(dgvRow.Cells("Forex_Debit").Value)), New SqlParameter("@Forex_Credit", IsDBNumberNull(dgvRow.Cells("Forex_Credit").Value)))
                End If
            Next

            ' Only the piecemeal and disposal types store the associates / JV choice, as OptionOne
            ' and OptionTwo; every other field of the row is zero or False. gf_RetrieveRecord
            ' reads the choice back for the same two types.
            If sType = "W_ProcessAssociate_piecemeal" Or sType = "W_ProcessAssociateDisposal" Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_Extra_Insert", _
                    New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)), New SqlParameter("@ControllingStakePremium", 0.0), _
                    New SqlParameter("@FinGoodwillCOACode", 0), New SqlParameter("@GoodwillAmount", 0.0), New SqlParameter("@FinNCICOACode", 0), _
                    New SqlParameter("@NCIAmountOne", 0.0), New SqlParameter("@NCIAmountTwo", 0.0), New SqlParameter("@EnableInput", False), _
                    New SqlParameter("@OptionOne", rbtnAssociates.Checked), New SqlParameter("@OptionTwo", rbtnJVEquity.Checked), _
                    New SqlParameter("@GainLossRemeasurement", 0.0), New SqlParameter("@PostAcqEquityIntrest", 0.0), _
                    New SqlParameter("@Fin_WriteOff_COA_Code", 0), New SqlParameter("@Fin_Reserve_COA_Code", 0), _
                    New SqlParameter("@Fin_OtherGoodwill_Code", 0), New SqlParameter("@OtherGoodwillAmount", 0.0), _
                    New SqlParameter("@Fin_Goodwill_COA_Code2", 0), New SqlParameter("@ShareHeldDisposal", 0.0), _
                    New SqlParameter("@ShareDisposal", 0.0), New SqlParameter("@ShareAvailable", 0.0))
            End If

            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Any exception undoes the audit entry, the delete of the old schedule and every
            ' insert, so the stored schedule stays as it was before the save.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After an associate or JV journal is generated: the totals of the result grid, and the
    ''' figures of its investment line (the investment account of the associates or the JV equity
    ''' profile, as blnIsAssociates chose) as the amounts that are saved.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sSupportingSchedule As String, ByRef intMICOACode As Integer, ByRef dgResult As FMerge_DataGridViewEntry, _
                                                ByRef numMIAmt As Double, ByRef numMIRate As Double, ByRef numMIForexAmt As Double, _
                                                ByRef txtTotalDebit As FMerge_NumberBox, ByRef txtTotalCredit As FMerge_NumberBox, _
                                                ByRef txtResult As FMerge_NumberBox, ByRef blnIsAssociates As Boolean) As Boolean
        Dim cboInvestment As New FMerge_LookUp
        Dim cboPnlShare As New FMerge_LookUp
        Dim cboTax As New FMerge_LookUp
        Dim sInvestmentCOACode As String
        Dim numDebit As Double
        Dim numCredit As Double
        Dim dgvRow As DataGridViewRow
        Try
            ' Temporary lookups are built through the associate helper to learn which investment
            ' account applies, chosen by blnIsAssociates; they are disposed in the Finally block.
            pclsWProcessAssociate.gf_IntializeForm(blnIsAssociates, cboInvestment, cboPnlShare, cboTax)
            sInvestmentCOACode = IsDBStrNull(cboInvestment.Text("Fin_COA_Code"))

            ' Debits and credits are summed over every row, and the investment line is picked out
            ' on the same pass.
            For Each dgvRow In dgResult.Rows
                numDebit += IsDBNumberNull(dgvRow.Cells("Debit").Value)
                numCredit += IsDBNumberNull(dgvRow.Cells("Credit").Value)
                ' When several rows carry the investment account, the last one sets the figures.
                ' With no match, the ByRef figures keep the values the caller passed in.
                If sInvestmentCOACode <> "" And IsDBStrNull(dgvRow.Cells("Fin_COA_Code").Tag) = sInvestmentCOACode Then
                    intMICOACode = CInt(sInvestmentCOACode)
                    numMIRate = IsDBNumberNull(dgvRow.Cells("Rate").Value)
                    ' Net debit minus credit, rounded to whole units: a debit of 1,250.60 with no
                    ' credit gives 1251, which is also used as the local amount.
                    numMIForexAmt = Math.Round(IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value), 0)
                    numMIAmt = numMIForexAmt
                End If
            Next
            txtTotalDebit.Text = FormatNumber(numDebit)
            txtTotalCredit.Text = FormatNumber(numCredit)
            ' False converts to zero digits after the decimal, so the result shows whole units, in
            ' line with the rounding above.
            txtResult.Text = FormatNumber(numMIForexAmt, False)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
            ' Disposed in Finally, so the temporary lookups are released whether or not the lookup
            ' or the loop threw.
            cboInvestment.Dispose()
            cboPnlShare.Dispose()
            cboTax.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Loads a stored schedule into the detail tab. The group mode and the type are set first,
    ''' because the screen rebuilds the entity, the accounts and the result grid when they change;
    ''' the journal is loaded last. False when the schedule is not found or loading fails.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As String, ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboEntity As FMerge_LookUp, _
                                                ByRef cboGroup As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef lblPeriod As Label, ByRef dgResult As FMerge_DataGridViewEntry, _
                                                ByRef cboPercentageShareHolding As FMerge_LookUp, ByRef numPercentage As Double, ByRef intMICOACode As Integer, _
                                                ByRef numMIAmt As Double, ByRef numMIRate As Double, ByRef numMIForexAmt As Double, _
                                                ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregateCode2 As FMerge_TextBox, _
                                                ByRef cboAccount As FMerge_LookUp, ByRef cboMinorityInterestPL As FMerge_LookUp, _
                                                ByRef dtpDate As DateTimePicker, ByRef txtTotalDebit As FMerge_NumberBox, ByRef txtTotalCredit As FMerge_NumberBox, _
                                                ByRef txtResult As FMerge_NumberBox, ByRef chkIsGroup As CheckBox, _
                                                ByRef rbtnAssociates As RadioButton, ByRef rbtnJVEquity As RadioButton) As Boolean
        Dim dsMain As DataSet
        Dim dsLine As DataSet
        Dim drMain As DataRow
        Dim dtRow As DataRow
        Dim dgvRow As DataGridViewRow
        Dim sType As String
        Dim numDebit As Double
        Dim numCredit As Double
        Try
            ' Filtering on the group as well as the code means a schedule code from another group
            ' finds nothing.
            dsMain = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT * FROM Trx_Goodwill_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_GoodwillCode = @Fin_GoodwillCode", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
            ' Returning here leaves every control unchanged.
            If dsMain.Tables.Count = 0 OrElse dsMain.Tables(0).Rows.Count = 0 Then Return False
            drMain = dsMain.Tables(0).Rows(0)
            sType = IsDBStrNull(drMain("Fin_GoodwillType"))

            ' IsGroup is compared as lower-case text, so a stored "True" ticks the box.
            chkIsGroup.Checked = (IsDBStrNull(drMain("IsGroup")).ToLower = "true")
            cboType.ReturnID(sType, "Code")
            cboEntity.ReturnID(IsDBStrNull(drMain("Entity_Code")), "Fin_Entity_Main_Code")
            ' A zero Fin_JournalCode means no investing company, and the lookup is left as it was.
            If IsDBNumberNull(drMain("Fin_JournalCode")) <> 0 Then cboGroup.ReturnID(IsDBStrNull(drMain("Fin_JournalCode")), "Fin_Entity_Main_Code")
            cboPeriod.ReturnID(IsDBStrNull(drMain("Fin_Period_Code")), "Fin_Period_Code")
            lblPeriod.Text = pgTransactionYearType
            pclsTrxGoodwillScheduleMain.gf_RetrieveHistoricalDate(IsDBNumberNull(drMain("Fin_Period_Code")), dtpDate)

            numPercentage = IsDBNumberNull(drMain("ShareholdingPercent"))
            ' The stored fraction is shown as a percent: 0.25 becomes 25.
            cboPercentageShareHolding.Text = numPercentage * 100
            intMICOACode = IsDBNumberNull(drMain("GoodwillCOACode"))
            numMIAmt = IsDBNumberNull(drMain("GoodwillAmt"))
            numMIRate = IsDBNumberNull(drMain("GoodwillForexRate"))
            numMIForexAmt = IsDBNumberNull(drMain("GoodwillForexAmt"))
            txtRemarks.Text = IsDBStrNull(drMain("Remark"))
            txtAggregateCode2.Text = IsDBStrNull(drMain("AggregateCode"))
            ' Only the noncontrolling-interest types show their stored account in cboAccount. For
            ' associate types GoodwillCOACode holds the investment account taken from the
            ' generated journal, and it is not placed in that lookup.
            If sType = "W_MIForeignExchangeReserve" Or sType = "W_MinorityInterestShareofProfit" Then
                cboAccount.ReturnID(CStr(intMICOACode), "Fin_COA_Code")
            End If

            ' The inner joins to the chart drop any saved line whose account is no longer in it.
            ' Only "Result" lines are loaded, the group type gf_SaveRecord writes.
            dsLine = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Fin_COA_Code, COA_Code, B.Description, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code" & _
                " FROM Trx_Goodwill_JournalData A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code" & _
                " INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code" & _
                " INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code" & _
                " INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code" & _
                " WHERE Fin_GoodwillCode = @Fin_GoodwillCode AND Fin_GoodwillGroupType = 'Result'", _
                New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
            ' The grid is rebuilt with no rows before the stored lines are added, so lines from a
            ' previous load cannot remain.
            pf_InitializeResult(dgResult, cboEntity)
            For Each dtRow In dsLine.Tables(0).Rows
                dgvRow = dgResult.Rows(dgResult.Rows.Add())
                ' The cell shows the account code while its Tag holds Fin_COA_Code; the Tag is
                ' what the save, the line count and the investment match read.
                dgvRow.Cells("Fin_COA_Code").Value = dtRow("COA_Code")
                dgvRow.Cells("Fin_COA_Code").Tag = dtRow("Fin_COA_Code")
                dgvRow.Cells("Description").Value = dtRow("Description")
                dgvRow.Cells("Description").Tag = dtRow("Fin_COA_Code")
                ' Values are loaded as formatted text and turned back into numbers when saved.
                dgvRow.Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(dtRow("Forex_Debit")))
                dgvRow.Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(dtRow("Forex_Credit")))
                dgvRow.Cells("Rate").Value = FormatNumber(IsDBNumberNull(dtRow("Forex_Rate")))
                dgvRow.Cells("Debit").Value = FormatNumber(IsDBNumberNull(dtRow("Debit")))
                dgvRow.Cells("Credit").Value = FormatNumber(IsDBNumberNull(dtRow("Credit")))
                dgvRow.Cells("Type").Value = dtRow("Type")
                dgvRow.Cells("COA_LevelOne_Code").Value = dtRow("COA_LevelOne_Code")
                ' Totals are summed from the stored numbers rather than the formatted text.
                numDebit += IsDBNumberNull(dtRow("Debit"))
                numCredit += IsDBNumberNull(dtRow("Credit"))
                ' The share of profit journal carries the noncontrolling interest's profit and loss
                ' account (level one 97) that was chosen for it.
                If sType = "W_MinorityInterestShareofProfit" And IsDBStrNull(dtRow("COA_LevelOne_Code")) = "97" Then
                    ' When several lines fall under level one 97, the last one sets the lookup.
                    cboMinorityInterestPL.ReturnID(IsDBStrNull(dtRow("Fin_COA_Code")), "Fin_COA_Code")
                End If
            Next
            ' An empty stored journal still leaves one blank row to edit; without generated lines
            ' it would fail the save check with Generate_Data.
            If dgResult.Rows.Count = 0 Then dgResult.Rows.Add()
            dgResult.Enabled = True

            If sType = "W_ProcessAssociate_piecemeal" Or sType = "W_ProcessAssociateDisposal" Then
                dsLine = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT OptionOne, OptionTwo FROM Trx_Goodwill_Extra WITH (NOLOCK) WHERE Fin_GoodwillCode = @Fin_GoodwillCode", _
                    New SqlParameter("@Fin_GoodwillCode", IsDBNumberNull(sFinGoodwillCode)))
                ' With no option row stored, both radio buttons keep their previous state.
                If dsLine.Tables(0).Rows.Count > 0 Then
                    rbtnAssociates.Checked = (IsDBStrNull(dsLine.Tables(0).Rows(0)("OptionOne")).ToLower = "true")
                    rbtnJVEquity.Checked = (IsDBStrNull(dsLine.Tables(0).Rows(0)("OptionTwo")).ToLower = "true")
                End If
            End If

            txtTotalDebit.Text = FormatNumber(numDebit)
            txtTotalCredit.Text = FormatNumber(numCredit)
            ' Shows the stored forex amount in whole units, as the associate total does after
            ' generating.
            txtResult.Text = FormatNumber(numMIForexAmt, False)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
