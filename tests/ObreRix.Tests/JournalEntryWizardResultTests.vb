Imports ObreRix

Public Class JournalEntryWizardResultTests

    ''' <summary>
    ''' A wizard hands its result grid to a new journal screen by name, with the thirteen
    ''' arguments the wizards pass: the lines, remark, journal number and existing journal code
    ''' land on the screen and the totals follow the lines.
    ''' </summary>
    <Fact>
    Public Sub WizardResult_LoadedByName_FillsJournal()
        Using New MessageBoxCloser
            Dim dgResult As New DrateTix.FMerge_DataGridViewEntry
            dgResult.AllowUserToAddRows = False
            dgResult.Columns.Add("Fin_COA_Code", "Account Code")
            dgResult.Columns.Add("Description", "Description")
            dgResult.Columns.Add("Debit", "Debit")
            dgResult.Columns.Add("Credit", "Credit")
            dgResult.Rows.Add("1001", "Investment", "500", "0")
            dgResult.Rows.Add("2001", "Reserve", "0", "300")
            dgResult.Rows(0).Cells("Fin_COA_Code").Tag = "C1001"
            dgResult.Rows(1).Cells("Fin_COA_Code").Tag = "C2001"
            Dim dtpDate As New DrateTix.FMerge_DatePicker
            dtpDate.Value = New Date(2026, 6, 30)

            Dim frm As Form = New Trx_JournalEntry
            frm.CreateControl()
            CallByName(frm, "gf_LoadWizardResult", CallType.Method, dgResult, New DrateTix.FMerge_LookUp, New DrateTix.FMerge_LookUp, dtpDate, "AGG1", False, False, False, False, "", "JV-7", False, "55")

            Dim jrn As Trx_JournalEntry = DirectCast(frm, Trx_JournalEntry)
            Assert.Equal(500D, CDec(jrn.txtTotalDebit.Text))
            Assert.Equal("C2001", jrn.dgvDetails.Rows(1).Cells(0).Tag)
            Assert.Equal("Reserve", jrn.dgvDetails.Rows(1).Cells(1).Value)
            Assert.Equal(200D, CDec(jrn.txtDiff.Text))
            Assert.Equal("JV-7", jrn.txtJournalNo.Text)
            Assert.Equal("55", jrn.sFinCode)
            Assert.Equal(New Date(2026, 6, 30), jrn.dtpDate.Value.Date)
            frm.Dispose()
        End Using
    End Sub

End Class
