' Checks that the trial balance breakdown dialog refuses a detail total that differs from the
' account balance passed to its constructor. The grid is rebuilt unbound with four amount columns,
' the save-and-close handler is invoked through reflection, and the dialog must still be visible
' with the entered amount unchanged.
Imports ObreRix

Public Class COAImportTBTests

    ''' <summary>
    ''' A breakdown whose net differs from the account's balance is refused: the dialog stays open
    ''' with the amounts as entered.
    ''' </summary>
    <Fact>
    Public Sub Industries_ShareNotEqualToBalance_IsNotSaved()
        Using New MessageBoxCloser
            Dim frm As New Trx_COAImport_TB_Industries("1", "2", "100", "D", "", "", "MYR", 0D, 0D, 100D, 0D, "1000", "3")
            frm.Show()
            frm.txtAccountCode.Text = "1000"
            frm.txtDescription.Text = "Sales"
            With frm.dgvDetails
                .Columns.Clear()
                ' Rows.Add throws on a data-bound grid, so the data source is cleared before the
                ' columns and row are added by hand.
                .DataSource = Nothing
                For Each sName As String In New String() {"Debit", "Credit", "Forex Debit", "Forex Credit"}
                    .Columns.Add(sName, sName)
                Next
                ' A debit of 40 against a balance of 100 leaves a difference of 60, so the save
                ' must be refused.
                .Rows.Add(40, 0, 0, 0)
            End With

            ' The handler is looked up on Trx_COAImport_TB_Segment, since a non-public lookup
            ' finds only methods declared on the type that is searched.
            GetType(Trx_COAImport_TB_Segment).GetMethod("tlbBsForm_ToolBarbtnSaveNClose_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)

            Assert.True(frm.Visible)
            Assert.Equal(40, CInt(frm.dgvDetails.Rows(0).Cells("Debit").Value))
            frm.Dispose()
        End Using
    End Sub

End Class
