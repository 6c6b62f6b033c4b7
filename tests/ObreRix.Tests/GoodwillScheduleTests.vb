Imports ObreRix
Imports FMergeBusiness

Public Class GoodwillScheduleTests

    ''' <summary>
    ''' With the NCI amounts keyed in by hand, a new write-off amount and tax still reach the gross
    ''' and tax totals of the comprehensive-income items.
    ''' </summary>
    <Fact>
    Public Sub ManualNCIInput_AmountAndTaxEdited_UpdatesOCITotals()
        Using New MessageBoxCloser
            Dim frm As New Trx_GoodwillScheduleMain
            frm.chkOCINCIManualInput.Checked = True

            frm.numWriteOff.Text = "1000"
            frm.numWriteOffTax.Text = "200"

            Assert.Equal(1000.0, clsExtended.IsDBNumberNull(frm.numOCIAmountTotal.Text))
            Assert.Equal(200.0, clsExtended.IsDBNumberNull(frm.numOCITaxTotal.Text))
            frm.Dispose()
        End Using
    End Sub

End Class
