''' <summary>
''' The notes journal and variance-posting entry screens total the Total column of the rows that
''' carry a rule or variance setup in their first cell, row by row.
''' </summary>
Public Class NotesJournalTotalTests

    <Fact>
    Public Sub TotalCountsEachRowThatHasASetupWhateverTheFirstRowHolds()
        Dim totals() As Action(Of DrateTix.FMerge_DataGridViewEntry, DrateTix.FMerge_TextBox) = { _
            Sub(dg, txt) Call New TortaLio.clsNTFSJournalEntry().gf_TotalDebitCredit(dg, txt), _
            Sub(dg, txt) Call New TortaLio.clsNTFSV2JournalEntry().gf_TotalDebitCredit(dg, txt), _
            Sub(dg, txt) Call New TortaLio.clsNTFSVarPostEntryV2().gf_TotalDebitCredit(dg, txt), _
            Sub(dg, txt) Call New TortaLio.clsNTFSVariancePostJE().gf_TotalDebitCredit(dg, txt)}

        For Each total In totals
            Using dg As New DrateTix.FMerge_DataGridViewEntry, txt As New DrateTix.FMerge_TextBox
                dg.Columns.Add("Rule", "Rule")
                dg.Columns.Add("Total", "Total")
                dg.Rows.Add("", Nothing)
                dg.Rows.Add("R1", 100)
                dg.Rows.Add("", 40)

                total(dg, txt)

                Assert.Equal(100D, CDec(txt.Text))
            End Using
        Next
    End Sub

End Class
