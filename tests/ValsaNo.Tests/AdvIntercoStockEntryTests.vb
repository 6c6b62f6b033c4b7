Imports System.Reflection

''' <summary>
''' The stock transaction entry works out a selling row's value and local value as it is keyed in.
''' </summary>
Public Class AdvIntercoStockEntryTests

    <Fact>
    Public Sub SellingRowGetsValueRateAndLocalValue()
        Using frm As New ValsaNo.Trx_AdvInterco_Stock_Entry
            Dim find As Func(Of String, Control) = Function(s) frm.Controls.Find(s, True)(0)
            Dim dgvSelling As DrateTix.FMerge_DataGridViewEntry = find("dgvSelling")
            Dim cls As New ValsaNo.clsTrxAdvIntercoStockEntry
            cls.gf_Initializeform(dgvSelling, find("dgvPurchase"), find("dgvUnrealisedProfit"))
            find("numAddAvrRate").Text = "1.5"

            ' 4 at 2.5 is 10, at the entity's average rate of 1.5 that is 15 in local currency.
            dgvSelling.Rows.Add()
            dgvSelling.Rows(0).Cells("Quantity").Value = "4"
            dgvSelling.Rows(0).Cells("Price").Value = "2.5"
            dgvSelling.Rows(0).Cells("Price").Selected = True
            GetType(DataGridView).GetMethod("OnCellEndEdit", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgvSelling, New Object() {New DataGridViewCellEventArgs(dgvSelling.Columns("Price").Index, 0)})

            Assert.Equal(10.0, CDbl(dgvSelling.Rows(0).Cells("Value").Value))
            Assert.True(dgvSelling.Rows(0).Cells("Value").ReadOnly)
            Assert.Equal(1.5, CDbl(dgvSelling.Rows(0).Cells("Rate").Value))
            Assert.Equal(15.0, CDbl(dgvSelling.Rows(0).Cells("LocalValue").Value))
        End Using
    End Sub

End Class
