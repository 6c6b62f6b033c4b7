' Prepares journal lines and gain or loss figures for a share disposal, working directly on grid,
' number-box and text-box controls. gf_IntializeJournal lays out an entry grid and lists this
' fiscal year's journals with a Select box. gf_Journal then totals the lines of each ticked
' journal per account through gf_RetrieveJournalRecord. gf_Generate_Journal scales share-pickup
' and exchange-difference amounts by a share ratio, writes opposite-side line pairs into a result
' grid and returns the group gain or loss. The second gf_IntializeForm overload shows company and
' group figures in text boxes. Internal account codes travel in the Tag of each row's code cells.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry

Public Class clsWPiecemealOtherInvestmentDisposal
    Inherits FMergeBusiness.clsWProcessOtherInvestment
    ''' <summary>
    ''' Chart-of-account reader used by gf_Generate_Journal. Each gf_RetrieveRecord call is keyed by
    ''' an internal account code with "All", and only the first row of the first table supplies the
    ''' COA_Code and Description that are written.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour
    ''' <summary>
    ''' Configures the lookup used to pick the gain or loss account. The query inner-joins all four
    ''' chart levels, so an account is listed only when its whole chain up to level one exists. The
    ''' where clause limits levels four, three and two to the current company. Single quotes in the
    ''' company code are doubled so the value stays inside the SQL string literal.
    ''' gf_Generate_Journal later reads COA_Code, Description and Fin_COA_Code back from this lookup
    ''' by name.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGain As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGain
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description, M_COA_LevelFour.Fin_COA_Code " & _
                             "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelFour.Fin_COA_LevelThree_Code " & _
                             "= M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code " & _
                             "= M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code " & _
                             "= M_COA_LevelOne.Fin_COA_LevelOne_Code "
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND M_COA_LevelThree.GroupCode='" & Replace(gCompanyCode, "'", "''") & _
                                "' AND M_COA_LevelTwo.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' "
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Builds the disposal journal in dgResult and returns the group gain or loss in
    ''' numGainLossDisposal. Any exception is reported through the error handler. dgResult is then
    ''' cleared and numGainLossDisposal is set to 0.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgJournalII As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef numNoofshareP As DrateTix.FMerge_NumberBox, _
                                        ByRef numShareDisp As DrateTix.FMerge_NumberBox, _
                                        ByRef numInvestmentCost As DrateTix.FMerge_NumberBox, _
                                        ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboGain As DrateTix.FMerge_LookUp, _
                                        ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
                                        ByRef numPercentage As Double, _
                                        ByRef numGainLossDisposal As Double)
        Try
            Dim dsRetainedEarning As DataSet, dsInvestment As DataSet, dsExchange As DataSet
            Dim dCommonEquityTotal As Double, dExchangeTotal As Double, dInvestmentTotal As Double
            ' All number boxes are read with CDbl, so an empty or non-numeric box throws and ends
            ' the method.
            Dim dInvestmentCost As Double = CDbl(numInvestmentCost.Text)
            ' These are the investment, gain or loss, exchange difference and retained earnings
            ' lines, added to dgResult in that order. Each one is added only when its own
            ' condition below holds.
            Dim lRow As DataGridViewRow, nRow As DataGridViewRow
            Dim mRow As DataGridViewRow, xRow As DataGridViewRow

            ' clear all existing valu
            dgResult.Rows.Clear()

            ' numPercentage is an output that this method only ever sets to 1.
            numPercentage = 1
            numGainLossDisposal = 0

            ' The two share counts form a ratio: acquisition-grid amounts are multiplied by the
            ' numShareDisp value and divided by the numNoofshareP value. Signs are dropped from
            ' both counts and from the cost, so a negative entry acts like its positive value.
            Dim dNoofSharePercentage As Double = CDbl(numShareDisp.Text)
            Dim dNoofShareDisposable As Double = CDbl(numNoofshareP.Text)
            If dNoofSharePercentage < 0 Then dNoofSharePercentage *= -1
            If dNoofShareDisposable < 0 Then dNoofShareDisposable *= -1
            If dInvestmentCost < 0 Then dInvestmentCost *= -1


            ' The company-level result comes first: proceeds less cost. Example: proceeds 5,000
            ' and cost -4,000 (made 4,000) give 1,000. The investment line below then adds or
            ' subtracts its rounded amount.
            numGainLossDisposal = CDbl(numDisposalProceed.Text) - dInvestmentCost
            ' Only rows whose account-code cell Tag equals gSharePLAssociate or gExDiff count.
            ' Each adds its forex debit minus forex credit, scaled by the share ratio. Example: a
            ' net 1,000 with 300 shares disposed and a count of 1,200 adds 250. The arithmetic is
            ' Double, so a zero numNoofshareP gives an infinite or NaN total here rather than an
            ' exception.
            For e = 0 To dgAcquisitionII.Rows.Count - 1
                If dgAcquisitionII.Rows(e).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then
                    'Share Pickup x Disposable No of Share
                    dCommonEquityTotal += (((CDbl(dgAcquisitionII.Rows(e).Cells("Forex_Debit").Value) - CDbl(dgAcquisitionII.Rows(e).Cells("Forex_Credit").Value)) * dNoofSharePercentage) / dNoofShareDisposable)
                End If
                If dgAcquisitionII.Rows(e).Cells("Fin_COA_Code").Tag = gExDiff Then
                    'Exchange Diff x Disposable No of Share
                    dExchangeTotal += (((CDbl(dgAcquisitionII.Rows(e).Cells("Forex_Debit").Value) - CDbl(dgAcquisitionII.Rows(e).Cells("Forex_Credit").Value)) * dNoofSharePercentage) / dNoofShareDisposable)
                End If
            Next

            ' Matching rows of the second grid are added unscaled, so its share pickup and
            ' exchange difference are taken in full on top of the scaled amounts above.
            For e = 0 To dgJournalII.Rows.Count - 1
                If dgJournalII.Rows(e).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then
                    'Share Pickup
                    dCommonEquityTotal += (CDbl(dgJournalII.Rows(e).Cells("Forex_Debit").Value) - CDbl(dgJournalII.Rows(e).Cells("Forex_Credit").Value))
                End If
                If dgJournalII.Rows(e).Cells("Fin_COA_Code").Tag = gExDiff Then
                    'Exchange Diff
                    dExchangeTotal += (CDbl(dgJournalII.Rows(e).Cells("Forex_Debit").Value) - CDbl(dgJournalII.Rows(e).Cells("Forex_Credit").Value))
                End If
            Next

            ' The investment and gain or loss lines use this combined total. The exchange and
            ' retained earnings lines use only the exchange part.
            dInvestmentTotal = dCommonEquityTotal + dExchangeTotal

            dsInvestment = pclsChartOfAccount.gf_RetrieveRecord(gInvAssociate, "All")
            ' The investment line is written only when the combined total is non-zero and the
            ' gInvAssociate account exists. A positive total goes to the debit cell (5) and a
            ' negative one to the credit cell (6) as a positive number. The same amount, rounded,
            ' then moves numGainLossDisposal. Example: a total of -450.4 is credited and takes 450
            ' off the gain.
            If (dInvestmentTotal <> 0) And dsInvestment.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    lRow = dgResult.Rows(dgResult.RowCount - 1)
                    lRow.Cells(0).Value = dsInvestment.Tables(0).Rows(0).Item("COA_Code")
                    lRow.Cells(1).Value = dsInvestment.Tables(0).Rows(0).Item("Description")
                    lRow.Cells(0).Tag = gInvAssociate
                    lRow.Cells(1).Tag = gInvAssociate
                    lRow.Cells(7).Value = ""
                    lRow.Cells(7).Tag = ""
                    lRow.Cells(8).Value = ""
                    lRow.Cells(8).Tag = ""
                    ' The second argument of FormatNumber is the number of digits after the
                    ' decimal point. True converts to -1, the regional default, and False converts
                    ' to 0, so the later passes with False leave whole numbers.
                    If dInvestmentTotal >= 0 Then
                        lRow.Cells(5).Value = FormatNumber(dInvestmentTotal, True)
                        lRow.Cells(6).Value = FormatNumber(0, True)
                        ' Math.Round with no mode rounds halves to the even neighbour, so 2.5 adds
                        ' 2 and 3.5 adds 4.
                        numGainLossDisposal = numGainLossDisposal + Math.Round(CDbl(lRow.Cells(5).Value))
                    Else
                        lRow.Cells(5).Value = FormatNumber(0, True)
                        lRow.Cells(6).Value = FormatNumber(dInvestmentTotal * -1, True)
                        numGainLossDisposal = numGainLossDisposal + (Math.Round(CDbl(lRow.Cells(6).Value)) * -1)
                    End If
                    ' The rate cell is fixed at 1, so the derived cells 2 and 3 equal the debit
                    ' and credit cells. All four are then rounded to whole units: cells 2 and 3
                    ' keep the default digits and cells 5 and 6 have none.
                    lRow.Cells(4).Value = FormatNumber(1, True)
                    lRow.Cells(2).Value = FormatNumber(CDbl(lRow.Cells(5).Value) / CDbl(lRow.Cells(4).Value), True)
                    lRow.Cells(3).Value = FormatNumber(CDbl(lRow.Cells(6).Value) / CDbl(lRow.Cells(4).Value), True)
                    lRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(lRow.Cells(2).Value), 0))
                    lRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(lRow.Cells(3).Value), 0))
                    lRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(lRow.Cells(5).Value), 0), False)
                    lRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(lRow.Cells(6).Value), 0), False)
                End With
            End If

            'Gain or loss on disposal
            If (dInvestmentTotal <> 0) And dsInvestment.Tables(0).Rows.Count > 0 Then
                ' The gain or loss line mirrors the investment line on the opposite side. It uses
                ' the same condition and the same rounding, so the two appear together with equal
                ' amounts. Its account comes from the cboGain lookup, read by column name, and its
                ' Tag is the lookup's Fin_COA_Code.
                With dgResult
                    .Rows.Add(1)
                    nRow = dgResult.Rows(dgResult.RowCount - 1)
                    nRow.Cells(0).Value = cboGain.Text("COA_Code")
                    nRow.Cells(1).Value = cboGain.Text("Description")
                    nRow.Cells(0).Tag = cboGain.Text("Fin_COA_Code")
                    nRow.Cells(1).Tag = cboGain.Text("Fin_COA_Code")
                    nRow.Cells(7).Value = ""
                    nRow.Cells(7).Tag = ""
                    nRow.Cells(8).Value = ""
                    nRow.Cells(8).Tag = ""
                    If dInvestmentTotal >= 0 Then
                        nRow.Cells(5).Value = FormatNumber(0, True)
                        nRow.Cells(6).Value = FormatNumber(dInvestmentTotal, True)
                    Else
                        nRow.Cells(5).Value = FormatNumber(dInvestmentTotal * -1, True)
                        nRow.Cells(6).Value = FormatNumber(0, True)
                    End If
                    nRow.Cells(4).Value = FormatNumber(1, True)
                    nRow.Cells(2).Value = FormatNumber(nRow.Cells(5).Value / nRow.Cells(4).Value, True)
                    nRow.Cells(3).Value = FormatNumber(nRow.Cells(6).Value / nRow.Cells(4).Value, True)
                    nRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(nRow.Cells(2).Value), 0), True)
                    nRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(nRow.Cells(3).Value), 0), True)
                    nRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(nRow.Cells(5).Value), 0), False)
                    nRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(nRow.Cells(6).Value), 0), False)
                End With
            End If

            ' The exchange line is credited when the exchange total is positive and debited when
            ' it is negative, the reverse of the investment line. Example: an exchange total of
            ' 200 gives a 200 credit here and a 200 debit on the retained earnings line.
            dsExchange = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")
            If (dExchangeTotal <> 0) And dsExchange.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    mRow = dgResult.Rows(dgResult.RowCount - 1)
                    mRow.Cells(0).Value = dsExchange.Tables(0).Rows(0).Item("COA_Code")
                    mRow.Cells(1).Value = dsExchange.Tables(0).Rows(0).Item("Description")
                    mRow.Cells(0).Tag = gExDiff
                    mRow.Cells(1).Tag = gExDiff
                    mRow.Cells(7).Value = ""
                    mRow.Cells(7).Tag = ""
                    mRow.Cells(8).Value = ""
                    mRow.Cells(8).Tag = ""
                    If dExchangeTotal >= 0 Then
                        mRow.Cells(5).Value = FormatNumber(0, True)
                        mRow.Cells(6).Value = FormatNumber(dExchangeTotal, True)
                    Else
                        mRow.Cells(5).Value = FormatNumber(dExchangeTotal * -1, True)
                        mRow.Cells(6).Value = FormatNumber(0, True)
                    End If
                    mRow.Cells(4).Value = FormatNumber(1, True)
                    mRow.Cells(2).Value = FormatNumber(CDbl(mRow.Cells(5).Value) / CDbl(mRow.Cells(4).Value), True)
                    mRow.Cells(3).Value = FormatNumber(CDbl(mRow.Cells(6).Value) / CDbl(mRow.Cells(4).Value), True)
                    mRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(mRow.Cells(2).Value), 0))
                    mRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(mRow.Cells(3).Value), 0))
                    mRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(mRow.Cells(5).Value), 0), False)
                    mRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(mRow.Cells(6).Value), 0), False)
                End With
            End If

            ' The retained earnings line carries the exchange total on the side opposite the
            ' exchange line. It checks only its own account lookup, so it is added whether or not
            ' the gExDiff account was found.
            dsRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            If (dExchangeTotal <> 0) And dsRetainedEarning.Tables(0).Rows.Count > 0 Then
                With dgResult
                    .Rows.Add(1)
                    xRow = dgResult.Rows(dgResult.RowCount - 1)
                    xRow.Cells(0).Value = dsRetainedEarning.Tables(0).Rows(0).Item("COA_Code")
                    xRow.Cells(1).Value = dsRetainedEarning.Tables(0).Rows(0).Item("Description")
                    xRow.Cells(0).Tag = gRetainedEarning
                    xRow.Cells(1).Tag = gRetainedEarning
                    xRow.Cells(7).Value = ""
                    xRow.Cells(7).Tag = ""
                    xRow.Cells(8).Value = ""
                    xRow.Cells(8).Tag = ""

                    If dExchangeTotal >= 0 Then
                        xRow.Cells(5).Value = FormatNumber(dExchangeTotal)
                        xRow.Cells(6).Value = FormatNumber(0, True)
                    Else
                        xRow.Cells(5).Value = FormatNumber(0, True)
                        xRow.Cells(6).Value = FormatNumber(dExchangeTotal * -1, True)
                    End If
                    xRow.Cells(4).Value = FormatNumber(1, True)
                    xRow.Cells(2).Value = FormatNumber(CDbl(xRow.Cells(5).Value) / CDbl(xRow.Cells(4).Value), True)
                    xRow.Cells(3).Value = FormatNumber(CDbl(xRow.Cells(6).Value) / CDbl(xRow.Cells(4).Value), True)
                    xRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(xRow.Cells(2).Value), 0))
                    xRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(xRow.Cells(3).Value), 0))
                    xRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(xRow.Cells(5).Value), 0), False)
                    xRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(xRow.Cells(6).Value), 0), False)
                End With
            End If
        Catch ex As Exception
            dgResult.Rows.Clear()
            numGainLossDisposal = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Recomputes local amounts for one row: the row of the first entry in SelectedCells. When
    ''' Forex_Debit and Rate both hold non-empty values, Debit becomes their product, and Credit is
    ''' set the same way from Forex_Credit. Example: Forex_Debit 100 at Rate 3.5 sets Debit to 350
    ''' with the default decimals. Any exception, including no selected cell or a non-numeric entry,
    ''' is swallowed, so a Debit already written stays if the Credit half fails.
    ''' </summary>
    Public Function gf_CalculateDataGrid(ByRef dgDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgDetail
                If (.Item(.Columns("Forex_Debit").Index, .SelectedCells(0).RowIndex).Value IsNot Nothing) And _
                    (.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value IsNot Nothing) Then
                    If ((.Item(.Columns("Forex_Debit").Index, .SelectedCells(0).RowIndex).Value) <> "") And ((.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value) <> "") Then
                        .Item(.Columns("Debit").Index, .SelectedCells(0).RowIndex).Value = FormatNumber((.Item(.Columns("Forex_Debit").Index, .SelectedCells(0).RowIndex).Value) * (.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value), True)
                    End If
                End If

                If (.Item(.Columns("Forex_Credit").Index, .SelectedCells(0).RowIndex).Value IsNot Nothing) And _
                    (.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value IsNot Nothing) Then
                    If ((.Item(.Columns("Forex_Credit").Index, .SelectedCells(0).RowIndex).Value) <> "") And ((.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value) <> "") Then
                        .Item(.Columns("Credit").Index, .SelectedCells(0).RowIndex).Value = FormatNumber((.Item(.Columns("Forex_Credit").Index, .SelectedCells(0).RowIndex).Value) * (.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value), True)
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Resets the entry grid to seven columns and fills the summary grid with journals to choose
    ''' from. Code elsewhere finds columns by the names set here (Fin_COA_Code, Forex_Debit,
    ''' Forex_Credit, Rate, Debit, Credit), so renaming one breaks those lookups. gf_Journal builds
    ''' the same layout for its result grid.
    ''' </summary>
    Public Function gf_IntializeJournal(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim dsJournal As DataSet
        Dim strSQLQuery As String

        Try
            With dgvImportedPreAcq
                .Rows.Clear()
                .Columns.Clear()
                ' Both lookup columns carry "Fin_COA_Code" as their column Tag. The internal
                ' account code of each line is held in the cell Tags of the rows.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Each width is the header length times a factor: "Account Code" gives 12 × 10 =
                ' 120. Columns 3, 5 and 6 reuse column 2's header, whose trailing space makes it
                ' 12 characters long, so each of them is 132 wide.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex_Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(3).Name = "Forex_Credit"

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
                .Columns(4).Name = "Rate"

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"

                ' Only the account and forex amount columns stay visible.
                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False

            End With

            ' Lists the company's journals dated within fiscal year gCurrentYear, each with the
            ' fiscal period containing its date, and excludes types DS and EX. The period and year
            ' tables are outer-joined, but the where clause tests their columns. A journal with no
            ' matching period and year is therefore dropped, because comparisons with NULL fail.
            ' Style 106 formats the date as day, month name and year. Missing entity names become
            ' '-'.
            strSQLQuery = "SELECT CONVERT(char(20), Trx_Journal_Main.JournalDate, 106) AS JournalDate, " & _
                                        " Trx_Journal_Main.JournalType, " & _
                                        "        Trx_Journal_Main.Fin_JournalCode, Trx_Journal_Main.GroupCode, Trx_Journal_Main.SubGroupCode, " & _
                                        "        Trx_Journal_Main.EntityCode, ISNULL(M_Entity_Details.Description, '-') AS Description, " & _
                                        "        ISNULL(M_Entity_Main.Description, '-') AS Entity, Trx_Journal_Main.JournalNo, Trx_Journal_Main.Remarks, " & _
                                        "        Trx_Journal_Main.AggregateCode, M_Period.FiscalPeriod " & _
                                "FROM   dbo.M_Entity_Main WITH (NOLOCK) RIGHT OUTER JOIN " & _
                                        "dbo.Trx_Journal_Main WITH (NOLOCK) LEFT OUTER JOIN " & _
                                        "dbo.M_Period INNER JOIN " & _
                                        "dbo.M_Year WITH (NOLOCK) ON dbo.M_Period.Fin_Year_Code = dbo.M_Year.Fin_Year_Code ON " & _
                                        "dbo.Trx_Journal_Main.JournalDate >= dbo.M_Period.StartDate AND " & _
                                        "dbo.Trx_Journal_Main.GroupCode = dbo.M_Year.GroupCode LEFT OUTER JOIN " & _
                                        "dbo.M_Entity_Details WITH (NOLOCK) ON dbo.Trx_Journal_Main.SubGroupCode = dbo.M_Entity_Details.Fin_Entity_Main_Code ON " & _
                                        "dbo.M_Entity_Main.Fin_Entity_Main_Code = dbo.Trx_Journal_Main.EntityCode " & _
                                "WHERE   Trx_Journal_Main.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND (dbo.M_Year.StartDate <= dbo.Trx_Journal_Main.JournalDate) AND " & _
                                        "(dbo.M_Year.EndDate >= dbo.Trx_Journal_Main.JournalDate) AND M_Year.FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "'" & _
                                        " AND (dbo.M_Period.EndDate >= dbo.Trx_Journal_Main.JournalDate) AND " & _
                                        "(dbo.M_Period.StartDate <= dbo.Trx_Journal_Main.JournalDate) " & _
                                        "AND JournalType NOT IN ('DS','EX')"

            dsJournal = gf_ExecuteDataset(strSQLQuery)

            With dgvSummary
                ' Clearing the columns also removes the unbound Select column added below, so a
                ' second call does not add it twice.
                .Columns.Clear()
                .DataSource = dsJournal.Tables(0)
                .Refresh()
                .Columns("Fin_JournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False
                .Columns("Remarks").Visible = False

                ' Description comes from the entity details joined on SubGroupCode and is headed
                ' Group. Entity comes from the entity main table joined on EntityCode and is
                ' headed Subgroup.
                .Columns("Description").HeaderText = "Group"
                .Columns("Entity").HeaderText = "Subgroup"
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 9
                .Columns("FiscalPeriod").HeaderText = "Period"
                ' The period width is the character count of the JournalDate header alone, without
                ' a factor like the other widths.
                .Columns("FiscalPeriod").Width = Len(.Columns("JournalDate").HeaderText)
                .Columns("AggregateCode").HeaderText = "Aggregate Code"
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 12
            End With

            'Add First Column For Select Record With Different Journal Source Transaction Type
            Dim c As New DataGridViewCheckBoxColumn
            ' Columns.Add appends, so the Select check box comes after the bound columns.
            ' gf_Journal reads its True value together with the hidden Fin_JournalCode to choose
            ' journals. The grid is made editable so the box can be ticked, and the new-row line
            ' is turned off.
            With dgvSummary.Columns
                c.HeaderText = "Select"
                c.Name = "Select"
                c.ThreeState = False
                c.ReadOnly = False
                c.Width = Len(c.HeaderText)
                .Add(c)
            End With
            dgvSummary.ReadOnly = False
            dgvSummary.AllowUserToAddRows = False


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns every detail line of one journal with its level-four code and description (as
    ''' Chart), plus optional industry and country descriptions. The inner join drops lines whose
    ''' account has no level-four row, and the outer joins leave Ind, DescLoc and DescAsset null
    ''' when unmatched. On an error the handler runs and the result is never assigned, so the caller
    ''' gets Nothing; gf_Journal checks for this.
    ''' </summary>
    Public Function gf_RetrieveJournalRecord(ByRef FinCode As String) As System.Data.DataSet
        Dim dsPAJournal As DataSet
        Dim strSQLQuery As String
        Try

            strSQLQuery = "SELECT Trx_Journal_Details.Fin_COA_Code, Trx_Journal_Details.Debit, Trx_Journal_Details.Credit, " & _
                                        "Trx_Journal_Details.Forex_Rate, Trx_Journal_Details.Forex_Debit, " & _
                                        "Trx_Journal_Details.Forex_Credit, Trx_Journal_Details.Fin_IndustriesCode, " & _
                                        "M_COA_LevelFour.Description AS Chart, M_COA_LevelFour.COA_Code, " & _
                                        "M_Industries.Description AS Ind, " & _
                                        "Trx_Journal_Details.Fin_Customer_Location as Loc,LocCountry.Description As DescLoc, " & _
                                        "Trx_Journal_Details.Fin_Customer_Assets as Asset,AssetCountry.Description As DescAsset " & _
                                  "FROM Trx_Journal_Details WITH (NOLOCK) " & _
                                        "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_Journal_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                                        "LEFT OUTER JOIN M_Industries WITH (NOLOCK) ON Trx_Journal_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                                        "LEFT OUTER JOIN M_Country LocCountry WITH (NOLOCK) ON LocCountry.Fin_CountryCode = Trx_Journal_Details.Fin_Customer_Location " & _
                                        "LEFT OUTER JOIN M_Country AssetCountry WITH (NOLOCK) ON AssetCountry.Fin_CountryCode = Trx_Journal_Details.Fin_Customer_Assets " & _
                                "WHERE Fin_JournalCode= '" & Replace(FinCode, "'", "''") & "'"
            dsPAJournal = gf_ExecuteDataset(strSQLQuery)
            gf_RetrieveJournalRecord = dsPAJournal
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Totals, per account, the lines of every journal ticked in dgSelectResult into dgResult. It
    ''' then nets each account to a single side. Errors are reported, dgResult is cleared and
    ''' nothing is returned.
    ''' </summary>
    Public Function gf_Journal(ByRef dgSelectResult As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgResult As DrateTix.FMerge_DataGridViewEntry)
        'Extract Revaluation Journal From Selected Sumary Module In Main Form
        Dim dsJournal As System.Data.DataSet
        Dim dRowCount As Integer
        Dim dLoop As Integer, fLoop As Integer
        Dim i As Integer, dOr As Integer
        Dim dDebit As Double, dbCredit As Double, dAmount As Double

        Try
            ' fLoop is a found flag: 0 while no existing row matches the current line's account,
            ' and 1 once one does.
            fLoop = 0 ' 0 mea dont have existing else that have
            With dgResult
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex_Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(3).Name = "Forex_Credit"

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
                .Columns(4).Name = "Rate"

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"

                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False

            End With

            For dLoop = 0 To dgSelectResult.Rows.Count - 1
                'Give Every Transaction Journal A Serial No
                If dgSelectResult.Rows(dLoop).Cells("Select").Value = True Then
                    ' dRowCount is an Integer, so the journal code must be numeric. Otherwise the
                    ' conversion throws and the catch clears the result.
                    dRowCount = dgSelectResult.Rows(dLoop).Cells("Fin_JournalCode").Value
                    dsJournal = gf_RetrieveJournalRecord(dRowCount)
                    ' A failed retrieval has already been reported there.
                    If dsJournal Is Nothing Then dgResult.Rows.Clear() : Exit Function
                    If dsJournal.Tables(0).Rows.Count > 0 Then
                        For i = 0 To dsJournal.Tables(0).Rows.Count - 1
                            fLoop = 0
                            ' Each detail line is compared with the account-code Tag of every
                            ' existing row. A match adds the local Debit and Credit into that
                            ' row's forex columns. Example: two ticked journals debiting the same
                            ' account 500 and 200 give one row with Forex_Debit 700.
                            For dOr = 0 To dgResult.Rows.Count - 1
                                If dsJournal.Tables(0).Rows(i).Item("Fin_COA_Code") = dgResult.Rows(dOr).Cells(0).Tag Then
                                    fLoop = 1
                                    With dgResult
                                        .Rows(dOr).Cells("Forex_Debit").Value = .Rows(dOr).Cells("Forex_Debit").Value + dsJournal.Tables(0).Rows(i).Item("Debit")
                                        .Rows(dOr).Cells("Forex_Credit").Value = .Rows(dOr).Cells("Forex_Credit").Value + dsJournal.Tables(0).Rows(i).Item("Credit")
                                    End With
                                End If
                            Next
                            ' A line whose account has no row yet becomes a new row. Local Debit
                            ' and Credit fill both the forex and the hidden local columns.
                            If fLoop = 0 Then
                                With dgResult
                                    .Rows.Add(1)
                                    Dim xRow As DataGridViewRow
                                    xRow = .Rows(.RowCount - 1)
                                    xRow.Cells(0).Value = dsJournal.Tables(0).Rows(i).Item("COA_Code")
                                    xRow.Cells(1).Value = dsJournal.Tables(0).Rows(i).Item("Chart")
                                    xRow.Cells(0).Tag = dsJournal.Tables(0).Rows(i).Item("Fin_COA_Code")
                                    xRow.Cells(1).Tag = dsJournal.Tables(0).Rows(i).Item("Fin_COA_Code")
                                    xRow.Cells(2).Value = dsJournal.Tables(0).Rows(i).Item("Debit")
                                    xRow.Cells(3).Value = dsJournal.Tables(0).Rows(i).Item("Credit")
                                    xRow.Cells(5).Value = dsJournal.Tables(0).Rows(i).Item("Debit")
                                    xRow.Cells(6).Value = dsJournal.Tables(0).Rows(i).Item("Credit")
                                End With
                            End If
                        Next i
                    End If
                End If
            Next dLoop

            ' Nets each row to a single side. Example: Forex_Debit 700 and Forex_Credit 1,000
            ' become 0 and 300. Equal totals leave both cells at 0.
            With dgResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        dDebit = CDbl(.Rows(i).Cells("Forex_Debit").Value)
                        dbCredit = CDbl((.Rows(i).Cells("Forex_Credit").Value))
                        dAmount = dDebit - dbCredit

                        If dAmount >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = dAmount
                            .Rows(i).Cells("Forex_Credit").Value = 0
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = dAmount * -1
                        End If
                    Next i
                End If
            End With

            Exit Function
        Catch ex As Exception
            dgResult.Rows.Clear()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the company and group result boxes. Proceeds are shown with no decimals, and the cost
    ''' is the absolute acquisition amount rounded to whole units. The company result is their
    ''' difference. Example: proceeds 5,000 and acquisition -3,200 give cost 3,200 and a company
    ''' figure of 1,800. Exceptions are swallowed silently, so boxes filled before a failure keep
    ''' their new text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
                                     ByRef txtDisposalProceed As DrateTix.FMerge_TextBox, _
                                     ByRef txtCostOfInvestment As DrateTix.FMerge_TextBox, _
                                     ByRef numAcquisition As DrateTix.FMerge_NumberBox, _
                                     ByRef txtDisposalCompany As DrateTix.FMerge_TextBox, _
                                     ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef txtAcquisition As DrateTix.FMerge_TextBox, _
                                     ByRef txtDisposalGroup As DrateTix.FMerge_TextBox, _
                                     ByRef numGainLossDisposal As Double)
        Try
            Dim dAcquisition As Double

            dAcquisition = CDbl(numAcquisition.Text)
            If dAcquisition < 0 Then dAcquisition *= -1

            txtDisposalProceed.Text = FormatNumber(numDisposalProceed.Text, False)
            txtCostOfInvestment.Text = dAcquisition
            txtCostOfInvestment.Text = FormatNumber(Math.Round(CDbl(txtCostOfInvestment.Text), 0), False)

            ' The subtraction re-reads the formatted text, so the company figure is built from the
            ' whole-number values shown rather than from the raw inputs.
            txtDisposalCompany.Text = CDbl(txtDisposalProceed.Text) - CDbl(txtCostOfInvestment.Text)
            txtDisposalCompany.Text = FormatNumber(Math.Round(CDbl(txtDisposalCompany.Text), 0), False)
            'this group take from current period Accquisition Investment Data
            With dgResult
                ' Finds the first row whose account-code Tag equals gInvAssociate, as on the
                ' investment line gf_Generate_Journal writes, and shows its credit minus debit.
                ' Example: a debit of 600 shows -600. If no row matches, txtAcquisition keeps its
                ' previous text.
                If .Rows.Count > 0 Then
                    For n = 0 To .Rows.Count - 1
                        If .Rows(n).Cells("Fin_COA_Code").Tag IsNot Nothing Then
                            ' The comparison is evaluated before Not, so a row is used only when
                            ' clsExtended.IsDBNumberNothing does not return 0 for its Tag.
                            If Not clsExtended.IsDBNumberNothing(.Rows(n).Cells("Fin_COA_Code").Tag) = 0 Then
                                If .Rows(n).Cells("Fin_COA_Code").Tag = gInvAssociate Then
                                    txtAcquisition.Text = ((CDbl(.Rows(n).Cells("Debit").Value) - CDbl(.Rows(n).Cells("Credit").Value)) * -1)
                                    txtAcquisition.Text = FormatNumber(txtAcquisition.Text, False)
                                    Exit For
                                End If
                            End If
                        End If
                    Next n
                End If
            End With
            ' The group figure is numGainLossDisposal as passed in, shown with zero decimals
            ' because of the False argument.
            txtDisposalGroup.Text = FormatNumber(numGainLossDisposal, False)
        Catch ex As Exception
        End Try
    End Function

End Class
