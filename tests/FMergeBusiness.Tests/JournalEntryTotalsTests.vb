''' <summary>
''' The journal entry screens total the debit and credit of the rows that carry an account in
''' their first cell, row by row.
''' </summary>
Public Class JournalEntryTotalsTests

    <Fact>
    Public Sub TotalsCountEachRowThatHasAnAccountWhateverTheFirstRowHolds()
        Using dg As New DrateTix.FMerge_DataGridViewEntry, txtDebit As New DrateTix.FMerge_TextBox, txtCredit As New DrateTix.FMerge_TextBox, txtDiff As New DrateTix.FMerge_TextBox
            For Each sName As String In {"Account", "Level4", "Debit", "Credit"}
                dg.Columns.Add(sName, sName)
            Next
            ' Rows one and three have no account, so their 5 and 40 are left out of the totals and
            ' only the 100 debit on A1 counts.
            dg.Rows.Add("", "", 5, 5)
            dg.Rows.Add("A1", "", 100, 0)
            dg.Rows.Add("", "", 40, 40)

            ' The totals are written into the three text boxes, not returned.
            Call New clsJournalEntry().gf_TotalDebitCredit(dg, txtDebit, txtCredit, txtDiff)
            Assert.Equal(100.0, CDbl(txtDebit.Text))
            ' The difference is debit minus credit over the counted rows: 100 - 0 = 100.
            Assert.Equal(100.0, CDbl(txtDiff.Text))
        End Using
    End Sub

    <Fact>
    Public Sub DifferenceKeepsWhatTheWholeNumberTotalsHide()
        Using dg As DrateTix.FMerge_DataGridViewEntry = NewGrid({"Account", "Level4", "Debit", "Credit"}, {"A1", "", 1250.4, 0}, {"A2", "", 0, 1249.6}),
              txtDebit As New DrateTix.FMerge_TextBox, txtCredit As New DrateTix.FMerge_TextBox, txtDiff As New DrateTix.FMerge_TextBox
            Call New clsJournalEntry().gf_TotalDebitCredit(dg, txtDebit, txtCredit, txtDiff)
            ' 1,250.40 and 1,249.60 show the same total text, while the difference keeps their gap
            ' of 0.8, checked to two decimal places.
            Assert.Equal(txtDebit.Text, txtCredit.Text)
            Assert.Equal(0.8, CDbl(txtDiff.Text), 2)
        End Using
    End Sub

    <Fact>
    Public Sub SegmentJournalTotalsCountEachRowThatHasAnAccountWhateverTheFirstRowHolds()
        Using dg As New DrateTix.FMerge_DataGridViewEntry, txtDebit As New DrateTix.FMerge_TextBox, txtCredit As New DrateTix.FMerge_TextBox, txtDiff As New DrateTix.FMerge_TextBox,
              txtDr As New DrateTix.FMerge_TextBox, txtCr As New DrateTix.FMerge_TextBox, txtBal As New DrateTix.FMerge_TextBox
            ' The rate and forex columns follow the base amounts, and the forex pair feeds the
            ' second balance box.
            For Each sName As String In {"Account", "Description", "Debit", "Credit", "Rate", "ForexDebit", "ForexCredit"}
                dg.Columns.Add(sName, sName)
            Next
            dg.Rows.Add("", "", 5, 5, 1, 5, 5)
            ' Only A1 counts: the base difference is 100 - 0 = 100 and the forex balance is 60 - 0
            ' = 60, with the 5s on the first row left out.
            dg.Rows.Add("A1", "", 100, 0, 1, 60, 0)

            Call New clsJournalEntryAddSgmt().gf_TotalDebitCreditAddSgmt(dg, txtDebit, txtCredit, txtDiff, txtDr, txtCr, txtBal)
            Assert.Equal(100.0, CDbl(txtDiff.Text))
            Assert.Equal(60.0, CDbl(txtBal.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SegmentJournalDifferencesKeepWhatTheWholeNumberTotalsHide()
        Using dg As DrateTix.FMerge_DataGridViewEntry = NewGrid({"Account", "Description", "Debit", "Credit", "Rate", "ForexDebit", "ForexCredit"},
                                                              {"A1", "", 1250.4, 0, 1, 1250.4, 0}, {"A2", "", 0, 1249.6, 1, 0, 1249.6}),
              txtDebit As New DrateTix.FMerge_TextBox, txtCredit As New DrateTix.FMerge_TextBox, txtDiff As New DrateTix.FMerge_TextBox,
              txtDr As New DrateTix.FMerge_TextBox, txtCr As New DrateTix.FMerge_TextBox, txtBal As New DrateTix.FMerge_TextBox
            Call New clsJournalEntryAddSgmt().gf_TotalDebitCreditAddSgmt(dg, txtDebit, txtCredit, txtDiff, txtDr, txtCr, txtBal)
            ' Both the base gap and the forex gap of 1,250.40 - 1,249.60 = 0.8 must survive the
            ' display of the totals.
            Assert.Equal(0.8, CDbl(txtDiff.Text), 2)
            Assert.Equal(0.8, CDbl(txtBal.Text), 2)
        End Using
    End Sub

End Class
