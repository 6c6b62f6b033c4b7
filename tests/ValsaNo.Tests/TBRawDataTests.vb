Imports System.Reflection

''' <summary>
''' The trial balance raw data screens: a forex row whose account is cleared carries no amounts,
''' and the small balance elimination batch counts an edit of either threshold as a change.
''' </summary>
Public Class TBRawDataTests

    <Fact>
    Public Sub ForexRowWithItsAccountClearedKeepsNoConvertedAmounts()
        Using frm As New ValsaNo.Trx_TBRawData_Entry
            Dim dgvTBForex As DrateTix.FMerge_DataGridViewEntry = frm.Controls.Find("dgvTBForex", True)(0)
            For i As Integer = 0 To 7
                dgvTBForex.Columns.Add("C" & i, "C" & i)
            Next
            ' Debit 1000 at rate 3.5 had given 3500; the account description is then cleared.
            dgvTBForex.Rows.Add("", "", "", "1000", "0", "3.5", "3500", "0")

            frm.GetType().GetMethod("ForexComputation", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {0})

            Assert.Equal(0.0, CDbl(dgvTBForex.Rows(0).Cells(5).Value))
            Assert.Equal(0.0, CDbl(dgvTBForex.Rows(0).Cells(6).Value))
            Assert.Equal(0.0, CDbl(dgvTBForex.Rows(0).Cells(7).Value))
        End Using
    End Sub

    <Fact>
    Public Sub SmallBalanceBatchMinimumThresholdEditMarksTheFormModified()
        Using frm As New ValsaNo.Trx_SmallBalEli_Batch
            Dim fldDirty As FieldInfo = frm.GetType().GetField("mblnDirty", BindingFlags.Instance Or BindingFlags.NonPublic)
            fldDirty.SetValue(frm, FMergeBusiness.clsData.Modified.Not_Modified)

            frm.Controls.Find("txtMinThres", True)(0).Text = "100"

            Assert.Equal(FMergeBusiness.clsData.Modified.Modified, fldDirty.GetValue(frm))
        End Using
    End Sub

End Class
