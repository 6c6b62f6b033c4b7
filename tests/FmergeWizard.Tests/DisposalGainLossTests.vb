Imports DrateTix

''' <summary>
''' The disposal gain/loss wizard splits each OCI item's NCI part from its amount net of tax.
''' </summary>
Public Class DisposalGainLossTests

    <Fact>
    Public Sub OCINCIPartFollowsAmountTaxAndPercentageUntilTypedByHand()
        Using frm As New FmergeWizard.W_DisposalGainLoss
            Dim box = Function(sName As String) CType(frm.Controls.Find(sName, True)(0), FMerge_NumberBox)
            box("numOCIPercentage").Text = "40"
            box("numWriteOff").Text = "1000"
            box("numWriteOffTax").Text = "200"

            Assert.Equal(320.0, CDbl(box("numWriteOffNCI").Text))
            Assert.Equal(320.0, CDbl(box("numOCINCITotal").Text))

            CType(frm.Controls.Find("chkOCINCIManualInput", True)(0), CheckBox).Checked = True
            box("numWriteOff").Text = "2000"
            Assert.Equal(320.0, CDbl(box("numWriteOffNCI").Text))
        End Using
    End Sub

End Class
