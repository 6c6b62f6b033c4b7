' Exercises the goodwill schedule rules through two classes: the exchange reserve class works out
' exchange differences, grid totals and its save and generate checks, and the schedule main class
' checks trial balance lines, shareholding, forex results and acquisition totals. Grids are built
' in code with the column names those classes read. Tests that compare formatted numbers set the
' thread culture to en-US first, so the group separator is a comma and the decimal point a dot.
Imports DrateTix

Public Class GoodwillScheduleRulesTests

    ''' <summary>
    ''' An acquisition grid with the columns the goodwill wizard gives it, one line per amount.
    ''' </summary>
    Private Shared Function NewAcquisitionGrid(ByVal ParamArray aLines()() As Object) As FMerge_DataGridViewEntry
        Dim dg As New FMerge_DataGridViewEntry
        ' Column order matters: each line passed in fills account, description, debit, credit and
        ' rate in that order, then the two checkbox columns added below.
        For Each sName As String In New String() {"Fin_COA_Code", "Description", "Debit", "Credit", "Rate"}
            dg.Columns.Add(sName, sName)
        Next
        dg.Columns.Add(New DataGridViewCheckBoxColumn() With {.Name = "GoodwillBalance"})
        dg.Columns.Add(New DataGridViewCheckBoxColumn() With {.Name = "ComputeGoodwill"})
        ' With no new-row placeholder, Rows.Count equals the number of lines passed in.
        dg.AllowUserToAddRows = False
        For Each aLine As Object() In aLines
            Dim iRow As Integer = dg.Rows.Add(aLine)
            ' The account code is copied into the cell Tag as well as its value.
            dg.Rows(iRow).Cells("Fin_COA_Code").Tag = aLine(0)
        Next
        Return dg
    End Function

    <Fact>
    Public Sub ExchangeDifferenceIsWorkedOutPerComputedLineAndOnPreviousGoodwill()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' Debit 1,000 at rate 2 is computed; the 500 line is not ticked to compute.
        Dim dgAcquisition As FMerge_DataGridViewEntry = NewAcquisitionGrid(New Object() {"11", "Goodwill A", 1000, 0, 2, True, True}, _
                                                                           New Object() {"12", "Goodwill B", 500, 0, 2, True, False})
        Dim dgCalculate As New FMerge_DataGridViewEntry
        Dim numCurrent As New FMerge_NumberBox With {.Text = "2.5"}
        Dim numPrevious As New FMerge_NumberBox With {.Text = "2"}
        Dim txtBeforeCompute As New FMerge_NumberBox With {.Text = "400"}

        ' The result grid goes in with no columns, and the ExchangeDifference column read below is
        ' there only after this call has filled the grid.
        Assert.True(New clsTrxGoodwillExchangeReserve().gf_IntializeForm(dgCalculate, New FMerge_LookUp, numCurrent, numPrevious, dgAcquisition, txtBeforeCompute))

        ' 1,000 x (2.5 - 2) / 2 = 250 and 400 x (2.5 - 2) / 2 = 100.
        Assert.Equal(3, dgCalculate.Rows.Count)
        Assert.Equal("250", CStr(dgCalculate.Rows(0).Cells("ExchangeDifference").Value))
        Assert.Equal("100", CStr(dgCalculate.Rows(1).Cells("ExchangeDifference").Value))
        ' The third row totals the two above: 250 + 100 = 350. The 500 of Goodwill B is left out
        ' because its compute box is not ticked.
        Assert.Equal("350", CStr(dgCalculate.Rows(2).Cells("ExchangeDifference").Value))
    End Sub

    <Fact>
    Public Sub GridTotalsTakeOnlyTickedLinesForBalanceAndCompute()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' Line A is ticked for balance only and line B for compute only, so each of those two
        ' totals picks up exactly one line.
        Dim dg As FMerge_DataGridViewEntry = NewAcquisitionGrid(New Object() {"11", "A", 1000, 0, 1, True, False}, _
                                                                New Object() {"12", "B", 0, 300, 1, False, True})
        Dim txtBalance As New FMerge_NumberBox, txtCompute As New FMerge_NumberBox
        Dim txtDebit As New FMerge_NumberBox, txtCredit As New FMerge_NumberBox

        Call New clsTrxGoodwillExchangeReserve().gf_CalDataGridColumn(dg, txtBalance, txtCompute, txtDebit, txtCredit)

        Assert.Equal("1,000", txtBalance.Text)
        ' B's 300 is a credit, so the compute total shows it as 0 - 300 = -300, while the debit
        ' and credit totals take both lines whatever their ticks.
        Assert.Equal("-300", txtCompute.Text)
        Assert.Equal("1,000", txtDebit.Text)
        Assert.Equal("300", txtCredit.Text)
    End Sub

    <Fact>
    Public Sub ScheduleCannotBeSavedUntilItsJournalIsGeneratedAgain()
        Dim ep As New ErrorProvider
        Dim btnGenerate As New Button

        ' With the second argument True the save is refused and the error sits on the generate
        ' button; with False the same check passes.
        Assert.False(New clsTrxGoodwillExchangeReserve().gf_Validate(ep, True, btnGenerate))
        Assert.Equal(clsError.resourcesError.GetString("Generate_Data"), ep.GetError(btnGenerate))
        Assert.True(New clsTrxGoodwillExchangeReserve().gf_Validate(New ErrorProvider, False, btnGenerate))
    End Sub

    <Fact>
    Public Sub ExchangeJournalIsNotGeneratedWithoutAGoodwillAccount()
        Dim ep As New ErrorProvider
        Dim cboGoodwill As New FMerge_LookUp

        ' A lookup with nothing chosen fails the check, and the error is put on that lookup.
        Assert.False(New clsTrxGoodwillExchangeReserve().gf_Validate(ep, cboGoodwill))
        Assert.Equal(clsError.resourcesError.GetString("NoLevelFourCOA"), ep.GetError(cboGoodwill))
    End Sub

    <Fact>
    Public Sub TrialBalanceLineWithAnAmountNeedsAnAccount()
        ' The only line has debit 100 and a blank account code; the error is expected on the grid
        ' as a whole, not on one of its cells.
        Dim dgTB As FMerge_DataGridViewEntry = NewAcquisitionGrid(New Object() {"", "", 100, 0, 1, False, False})
        dgTB.Columns.Add("Forex_Debit", "Forex_Debit")
        dgTB.Columns.Add("Forex_Credit", "Forex_Credit")
        Dim ep As New ErrorProvider

        Assert.False(New clsTrxGoodwillScheduleMain().gf_Validate(ep, dgTB, New FMerge_DataGridViewEntry, Nothing, New TabControl))
        Assert.Equal(clsError.resourcesError.GetString("TrxJournalAccCode"), ep.GetError(dgTB))
    End Sub

    <Fact>
    Public Sub GainLossScheduleIsNotSavedWithANilShareholding()
        Dim ep As New ErrorProvider
        ' A shareholding of 0 fails even though the entity and the schedule type are filled in.
        Dim cboPercentage As New FMerge_LookUp With {.Text = "0"}

        Assert.False(New clsTrxGoodwillScheduleMain().gf_Validate(ep, New FMerge_LookUp With {.Text = "Subsidiary A"}, New FMerge_LookUp With {.Text = "Disposal of Subsidiary"}, _
                                                                 cboPercentage, New FMerge_TextBox, New DateTimePicker, "0"))
        Assert.Equal(clsError.resourcesError.GetString("InvalidPercentage"), ep.GetError(cboPercentage))
    End Sub

    ''' <summary>A goodwill type lookup set to the type with the given code.</summary>
    Private Shared Function NewTypeLookUp(ByVal sCode As String) As FMerge_LookUp
        Dim dt As New DataTable
        dt.Columns.Add("code") : dt.Columns.Add("Description")
        ' There is one row only, and its Description equals the lookup Text, so the lookup's
        ' selection is that row and its code.
        dt.Rows.Add(sCode, "Type")
        Return New FMerge_LookUp With {.LookupDataBinding = dt, .ReturnValue = "Description", .Text = "Type"}
    End Function

    <Fact>
    Public Sub ResultLineIsRecomputedWithoutRateAndOnTheUnroundedTrialBalance()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dg As FMerge_DataGridViewEntry = NewGrid({"FinCOACode", "PTB_Amount", "PrevTB_Amount", "PieceTB_Amount", "TB_Amount", "Rate", "PRate", "PARate", "CurRate", "CurARate", "Percentage", "Amount"})
        ' A minority interest P&L line whose rate is not entered yet.
        dg.Rows.Add("Sales", 1000, Nothing, Nothing, 400, "", Nothing, Nothing, Nothing, Nothing, 0.5, Nothing)
        Call New clsTrxGoodwillScheduleMain().ForexComputationResult(dg, 0, NewTypeLookUp("W_ComputationMinorityInterestPL"))
        ' With the rate cell holding an empty string, the amount comes out 0 rather than a product
        ' of the 1,000 and 400 balances.
        Assert.Equal("0", CStr(dg.Rows(0).Cells("Amount").Value))

        ' ((1 - 1) x (2 - 1) - (1,000.50 - 1) x (3 - 1)) x 1 = -1,999.
        dg.Rows.Add("Sales", Nothing, 1, 1, 1000.5, Nothing, 2, 1, 3, 1, 1, Nothing)
        ' The trailing False and the 1,000.50 balance check that the unrounded trial balance is
        ' used: rounded to 1,000 it would give -(999 x 2) = -1,998.
        Call New clsTrxGoodwillScheduleMain().ForexComputationResult(dg, 1, NewTypeLookUp("W_ComputationMIExchangeReservePMAcqTB"), False)
        Assert.Equal("-1,999", CStr(dg.Rows(1).Cells("Amount").Value))
    End Sub

    <Fact>
    Public Sub AcquisitionTotalTakesEveryLineWithAnAccount()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dg As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        ' Seven plain columns; going by the values below, the total reads the amount from the
        ' sixth one, C5.
        For iCol As Integer = 0 To 6
            dg.Columns.Add("C" & iCol, "C" & iCol)
        Next
        ' The first line has no account yet; the second one has.
        dg.Rows.Add("", "", 0, 0, 0, 100, "Result")
        dg.Rows.Add("1001", "Share capital", 0, 0, 0, 250, "Result")
        Dim txtPAcquisition As New FMerge_NumberBox

        Call New clsTrxGoodwillScheduleMain().gf_TotalDebitCredit(NewTypeLookUp("W_DisposalGainLoss"), New FMerge_LookUp, dg, txtPAcquisition, New FMerge_NumberBox, New FMerge_NumberBox, _
            New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, _
            New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_TextBox, New FMerge_TextBox, New FMerge_TextBox, _
            New RadioButton, New RadioButton, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_NumberBox, New FMerge_TextBox, New FMerge_NumberBox)

        ' Only the line with account 1001 counts, giving 250 shown with two decimals; the 100 on
        ' the line without an account is left out.
        Assert.Equal("250.00", txtPAcquisition.Text)
    End Sub

End Class
