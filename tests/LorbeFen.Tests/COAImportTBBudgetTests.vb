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

    ''' <summary>
    ''' The asset country share of a budget account is checked against the period amount: a share of
    ''' 0.10 passes against 0.30 less 0.20, and a share whose amount was cleared is refused.
    ''' </summary>
    <Fact>
    Public Sub CountryAssets_ShareChecksTwoDecimalNetAndRefusesClearedAmount()
        Using New MessageBoxCloser
            Dim pcls As New LorbeFen.clsTrxCOAImportBudgetTBCountryAssets
            Dim grid As New DrateTix.FMerge_DataGridViewEntry
            grid.AllowUserToAddRows = False
            For Each sName As String In New String() {"Debit", "Credit", "Forex Debit", "Forex Credit"}
                grid.Columns.Add(sName, sName)
            Next
            grid.Rows.Add(0.1, 0, 0, 0)
            Assert.True(pcls.gf_Validate("1000", "Sales", grid, "0.3", "0.2", "0", "0"))

            grid.Rows(0).Cells("Debit").Value = ""
            Assert.False(pcls.gf_Validate("1000", "Sales", grid, "0.3", "0.2", "0", "0"))
        End Using
    End Sub

End Class
