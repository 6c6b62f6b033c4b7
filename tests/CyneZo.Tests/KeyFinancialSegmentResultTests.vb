' Drives the key-financial journal screen the way the reversal reminder does. A result grid is
' built through the reminder's initializer and filled with two balancing lines whose account cells
' carry codes in Tag. The grid is then handed to the screen by name through CallByName with
' thirteen arguments. The test reads the journal's detail grid and text boxes to check that the
' tags, descriptions, credit total and remark came across.
Imports CyneZo

Public Class KeyFinancialSegmentResultTests

    ''' <summary>
    ''' The key-financial reversal reminder opens the key-financial journal screen by name and
    ''' hands it the reversal lines in the thirteen arguments it passes: the screen holds the
    ''' lines and the reversal remark.
    ''' </summary>
    <Fact>
    Public Sub ReversalReminder_LoadedByName_FillsJournal()
        Using New MessageBoxCloser
            Dim dgResult As New DrateTix.FMerge_DataGridViewEntry
            dgResult.AllowUserToAddRows = False
            ' The reminder's initializer creates the columns that SetValues and the Fin_COA_Code
            ' lookups below depend on, so it must run before any row is added.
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
            Dim strRemarks As String = "Reversal of Journal : KJ001 {Accrual}"

            Dim frm As Form = New Trx_KeyFinancial_JEntry
            ' IIf passes the group box only when it has text; both boxes are empty here, so the
            ' entity box goes in and the flag after the remarks is False.
            CallByName(frm, "gf_LoadWizardSegmentResult", CallType.Method, dgResult, IIf(cboGroup.Text <> "", cboGroup, cboEntitySec), dtpDate, "AGG1", False, True, strRemarks, IIf(cboEntitySec.Text <> "", True, False), "", "", False, False, "CJ001")

            Dim jrn As Trx_KeyFinancial_JEntry = DirectCast(frm, Trx_KeyFinancial_JEntry)
            Dim dgvDetails As DataGridView = CType(frm.Controls.Find("dgvDetails", True)(0), DataGridView)
            Assert.Equal("C1001", dgvDetails.Rows(0).Cells(0).Tag)
            Assert.Equal("Reserve", dgvDetails.Rows(1).Cells(1).Value)
            Assert.Equal(500D, CDec(jrn.txtTotalCredit.Text))
            Assert.Equal(strRemarks, jrn.txtRemarks.Text)
            frm.Dispose()
        End Using
    End Sub

End Class
