Public Class COAImportTBBudgetTests

    ''' <summary>
    ''' The budget breakdown is checked against the period amount the screen hands it: a share of
    ''' 40 against a debit of 100 is refused and the dialog stays open.
    ''' </summary>
    <Fact>
    Public Sub Industries_ShareNotEqualToPeriodAmount_IsNotSaved()
        Using New MessageBoxCloser
            Dim frm As New LorbeFen.Trx_COAImport_Budget_TB_Industries("1", "2", "3", "2", "Sales", "", "", "", 0D, 0D, 100D, 0D, "1000", "4", "")
            frm.Show()
            Assert.Equal(100D, CDec(frm.Controls.Find("txtDbBalance", True)(0).Text))
            frm.Controls.Find("txtAccountCode", True)(0).Text = "1000"
            frm.Controls.Find("txtDescription", True)(0).Text = "Sales"
            With CType(frm.Controls.Find("dgvDetails", True)(0), DataGridView)
                .Columns.Clear()
                .DataSource = Nothing
                For Each sName As String In New String() {"Debit", "Credit", "Forex Debit", "Forex Credit"}
                    .Columns.Add(sName, sName)
                Next
                .Rows.Add(40, 0, 0, 0)
            End With

            GetType(LorbeFen.Trx_COAImport_Budget_TB_Segment).GetMethod("tlbBsForm_ToolBarbtnSaveNClose_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)

            Assert.True(frm.Visible)
            frm.Dispose()
        End Using
    End Sub

End Class
