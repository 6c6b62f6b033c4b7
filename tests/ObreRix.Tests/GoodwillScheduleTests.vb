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

    ''' <summary>
    ''' An account the schedule type needs but that is left unchosen fails the detail fill, and the
    ''' fill tells the save so, which then saves nothing.
    ''' </summary>
    <Fact>
    Public Sub DetailFillWithAnUnchosenGoodwillAccountReportsFailure()
        Using New MessageBoxCloser
            Dim frm As New Trx_GoodwillScheduleMain
            Dim dtType As New DataTable
            dtType.Columns.Add("Code")
            dtType.Rows.Add("W_AcquisitionGoodwill")
            frm.cboType.SelectionList.Add(dtType.Rows(0))

            Dim mi As Reflection.MethodInfo = GetType(Trx_GoodwillScheduleMain).GetMethod("ps_SaveDetail", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim aArgs() As Object = mi.GetParameters().Select(Function(p) If(p.ParameterType.GetElementType() Is GetType(String), CObj(""), Activator.CreateInstance(p.ParameterType.GetElementType()))).ToArray()
            Assert.Equal(CObj(False), mi.Invoke(frm, aArgs))
            frm.Dispose()
        End Using
    End Sub

End Class
