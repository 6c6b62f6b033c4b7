Imports System.Reflection
Imports DrateTix

''' <summary>
''' The goodwill wizard recomputes its goodwill totals whenever an amount box or tick box on the
''' account page changes.
''' </summary>
Public Class GoodwillWizardTests

    <Fact>
    Public Sub GoodwillTotalsAddTickedAmountsToBeforeComputeAndEveryAmountToBalanceCarriedForward()
        Using frm As New FmergeWizard.W_Goodwill
            Dim tp As Type = GetType(FmergeWizard.W_Goodwill)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim box = Function(name As String) CType(tp.GetProperty(name, flags).GetValue(frm), FMerge_NumberBox)

            box("txtPreviousGoodwill").Text = "100"
            box("txtDispCompute").Text = "10"
            box("txtGoodwillAmortised").Text = "5"
            box("txtReserveConsolidation").Text = "20"
            CType(tp.GetProperty("chkAmortised", flags).GetValue(frm), CheckBox).Checked = True
            box("txtOpening").Text = "50"

            ' Before-compute: previous + opening + disposal compute + the ticked amortised amount.
            Assert.Equal(165.0, FMergeBusiness.clsExtended.IsDBNumberNull(box("txtGoodwillBeforeCompute").Text))
            ' Balance c/f: previous + opening + amortised + written off + reserve, never the disposal compute.
            Assert.Equal(175.0, FMergeBusiness.clsExtended.IsDBNumberNull(box("txtTotalGoodwill").Text))
        End Using
    End Sub

End Class
