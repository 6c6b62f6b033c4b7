Imports DrateTix
Imports FMergeBusiness

' Windows Forms under Mono is not safe to build from two threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The remeasurement wizards fill their OCI review grid through clsWDisposalGainLoss, leaving out
''' the NCI boxes they do not have.
''' </summary>
Public Class OCIResultTests

    <Fact>
    Public Sub RemeasurementOCIResultWithoutNCIBoxesNegatesAmountsAndSavesZeroNCI()
        ' The wizard's OCI grid: its designer takes no added rows, and the OCI class lays out the columns.
        Dim dgOCIResult As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        Call New ValsaNo.clsW_OCIMinorityShareofProfit().gf_IntializeForm(dgOCIResult)
        Dim numWriteOff As New FMerge_NumberBox With {.Text = "1000"}
        Dim numWriteOffTax As New FMerge_NumberBox With {.Text = "200"}
        Dim numReserve As New FMerge_NumberBox With {.Text = "0"}
        Dim numReserveTax As New FMerge_NumberBox With {.Text = "0"}
        Dim numOtherGoodwill As New FMerge_NumberBox With {.Text = "0"}
        Dim numOtherGoodwillTax As New FMerge_NumberBox With {.Text = "0"}

        ' Called as W_ReMeasureGainLossOthInvPreSubsi calls it.
        Call New clsWDisposalGainLoss().gf_InitializeOCIResult(dgOCIResult, New FMerge_LookUp, numWriteOff, numWriteOffTax, , New FMerge_LookUp, numReserve, numReserveTax, , New FMerge_LookUp, numOtherGoodwill, numOtherGoodwillTax, )

        Assert.Equal(1, dgOCIResult.RowCount)
        With dgOCIResult.Rows(0)
            Assert.Equal(-1000.0, CDbl(.Cells(4).Value))
            Assert.Equal(-200.0, CDbl(.Cells(6).Value))
            Assert.Equal(0, .Cells(9).Value)
        End With
    End Sub

    ''' <summary>
    ''' The associate OCI batch validates its ticked rows first; a ticked row whose percentage the user
    ''' cleared is refused, with the error shown, rather than passed on to the run.
    ''' </summary>
    <Fact>
    Public Sub AssociateBatchRowWithClearedPercentageIsRefused()
        Dim dgvDetail As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        dgvDetail.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgvDetail.Columns.Add("Entity", "Entity")
        dgvDetail.Columns.Add("InvestingCompany", "Investing Company")
        dgvDetail.Columns.Add("Percentage", "% of Shareholding")
        dgvDetail.Rows.Add(True, "Associate A", "Holding B", DBNull.Value)
        Dim cboBatch As New FMerge_LookUp With {.Text = "Batch 1"}

        Using New MessageBoxCloser
            Assert.False(New clsWProcessAssociate().gf_Validate(New ErrorProvider, dgvDetail, cboBatch, New FMerge_TextBox))
        End Using
    End Sub

End Class
