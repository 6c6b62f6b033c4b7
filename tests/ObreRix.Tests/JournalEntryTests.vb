Imports ObreRix

Public Class JournalEntryTests

    ''' <summary>
    ''' Entering an amount on a new journal rounds it to a whole number and brings the totals and
    ''' the difference between debit and credit up to date.
    ''' </summary>
    <Fact>
    Public Sub NewJournal_AmountEntered_UpdatesDifference()
        Using New MessageBoxCloser
            Dim frm As New Trx_JournalEntry
            frm.CreateControl()
            Dim tForm As Type = GetType(Trx_JournalEntry)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            tForm.GetMethod("dgvSummary_labelAdd", flags).Invoke(frm, Nothing)

            With frm.dgvDetails
                .Rows.Add(2)
                .Rows(0).Cells(0).Value = "1001"
                .Rows(0).Cells(2).Value = "1234.4"
                .Rows(1).Cells(0).Value = "2001"
                .Rows(1).Cells(3).Value = "1000"
                .CurrentCell = .Rows(0).Cells(2)
            End With
            tForm.GetMethod("dgvDetails_CellEndEdit", flags).Invoke(frm, New Object() {frm.dgvDetails, New DataGridViewCellEventArgs(2, 0)})

            Assert.Equal(1234D, CDec(frm.dgvDetails.Rows(0).Cells(2).Value))
            Assert.Equal(234D, CDec(frm.txtDiff.Text))
            frm.Dispose()
        End Using
    End Sub

End Class
