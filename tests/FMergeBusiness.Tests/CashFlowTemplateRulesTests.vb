' Checks that the cash flow template validation refuses a template whose movement grid has column
' headers but no detail lines, and that the refusal is shown as an error on the first cell of that
' grid.
Imports DrateTix

Public Class CashFlowTemplateRulesTests

    Private Shared Function NewDetailGrid() As FMerge_DataGridViewEntry
        Dim dg As New FMerge_DataGridViewEntry
        For Each sName As String In New String() {"Code", "Description", "Amount"}
            dg.Columns.Add(sName, sName)
        Next
        Return dg
    End Function

    <Fact>
    Public Sub TemplateWithNoDetailsIsNotSaved()
        Dim ep As New ErrorProvider
        Dim tabCashFlow As New TabControl
        tabCashFlow.TabPages.Add(New TabPage With {.Name = "tabpCashFlowMovement"})
        Dim dgvCashFlowMovement As FMerge_DataGridViewEntry = NewDetailGrid()

        ' The screen presets the header lookup to Increase / Decrease and disables it.
        Assert.False(New clsCashFlowTemplate().gf_Validate(ep, New FMerge_LookUp With {.Text = "Operating"}, New FMerge_LookUp With {.Text = "Receipts"}, _
                                                           dgvCashFlowMovement, NewDetailGrid(), NewDetailGrid(), tabCashFlow, _
                                                           New FMerge_LookUp With {.Text = "Group A"}, New FMerge_LookUp, _
                                                           New FMerge_LookUp With {.Text = "Increase / Decrease"}, New FMerge_LookUp, NewDetailGrid(), "5"))
        ' The grid keeps its default new-row placeholder, so Rows(0) exists even though no detail
        ' line was added, and that is where the error text lands.
        Assert.Equal(clsError.resourcesError.GetString("DefineDetails"), dgvCashFlowMovement.Rows(0).Cells(0).ErrorText)
    End Sub

End Class
