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
            dg.Rows.Add("", "", 5, 5)
            dg.Rows.Add("A1", "", 100, 0)
            dg.Rows.Add("", "", 40, 40)

            Call New clsJournalEntry().gf_TotalDebitCredit(dg, txtDebit, txtCredit, txtDiff)
            Assert.Equal(100.0, CDbl(txtDebit.Text))
            Assert.Equal(100.0, CDbl(txtDiff.Text))
        End Using
    End Sub

End Class
