Imports ObreRix

Public Class JournalEntrySegmentResultTests

    ''' <summary>
    ''' The reversal reminder opens the journal screen by name and hands it the reversal lines
    ''' with their segments, in the fifteen arguments it passes: the screen holds the lines and
    ''' the reversal remark. It is loaded hidden, as shown it would first ask the database for the
    ''' user's right to view it.
    ''' </summary>
    <Fact>
    Public Sub ReversalReminder_LoadedByName_FillsJournal()
        Using New MessageBoxCloser
            Dim dgResult As New DrateTix.FMerge_DataGridViewEntry
            dgResult.AllowUserToAddRows = False
            Call New FMergeBusiness.clsTrxReversalJournalReminder().gf_ReversalInitialize(dgResult, 0)
            dgResult.Rows.Add(2)
            dgResult.Rows(0).SetValues("1001", "Investment", "0", "500")
            dgResult.Rows(1).SetValues("2001", "Reserve", "500", "0")
            dgResult.Rows(0).Cells("Fin_COA_Code").Tag = "C1001"
            dgResult.Rows(1).Cells("Fin_COA_Code").Tag = "C2001"
            Dim dtpDate As New DrateTix.FMerge_DatePicker
            dtpDate.Value = New Date(2026, 7, 31)
            Dim cboGroup As New DrateTix.FMerge_LookUp
            Dim cboEntitySec As New DrateTix.FMerge_LookUp
            Dim strJournal As String = "Reversal of Journal : JV001 {Accrual}"

            Dim frm As Form = New Trx_JournalEntry
            CallByName(frm, "gf_LoadWizardSegmentResult", CallType.Method, dgResult, New DrateTix.FMerge_LookUp, IIf(Not cboGroup.Text = "", cboGroup, cboEntitySec), dtpDate, "AGG1", False, False, False, False, strJournal, IIf(Not cboEntitySec.Text = "", True, False), "", "", False, False)

            Dim jrn As Trx_JournalEntry = DirectCast(frm, Trx_JournalEntry)
            Assert.Equal("C1001", jrn.dgvDetails.Rows(0).Cells(0).Tag)
            Assert.Equal("Reserve", jrn.dgvDetails.Rows(1).Cells(1).Value)
            Assert.Equal(500D, CDec(jrn.txtTotalCredit.Text))
            Assert.Equal(strJournal, jrn.txtRemarks.Text)
            frm.Dispose()
        End Using
    End Sub

End Class
