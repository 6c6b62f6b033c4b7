' Keeps the goodwill gain/loss form's OCI figures in step as the user edits the write-off, reserve
' and other goodwill amount, tax and NCI boxes. An edit rebuilds the net OCI item from each line's
' amount minus tax. Each NCI share is recomputed from the OCI percentage unless manual input is
' ticked, and the three column totals are refreshed. The controls are then handed to
' pclsTrxGoodwillScheduleMain, which redoes the debit/credit totals first and the RE working
' second. Number boxes are reformatted when validated, and blnFormLoad stops the OCI recalculation
' while the form loads.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports FMergeSecurity
Imports MelbeTor

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits bsForm

#Region "textbox validate"
    ''' <summary>
    ''' Leaving any listed amount box reruns the same two shared calls as gf_sumtxtOCIItem, in the
    ''' same order: debit/credit totals first, then the gain/loss RE working.
    ''' </summary>
    Private Sub textbox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCostofInvestment.Validated, txtAmortised.Validated, txtDisposalProceed.Validated, txtPostAcqReserveEquity.Validated, txtRemeasurement.Validated, txtPiecemealCostofInvestment.Validated, txtPiecemealAmortised.Validated, txtPiecemealDisposalProceed.Validated, numGoodwillImpairmentAmt.Validated, numRemeasureGainLossAmt.Validated

        With pclsTrxGoodwillScheduleMain

            .gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, txtPAcquisition, txtAcquisition, txtCostofInvestment, txtDisposalCompany, txtDisposalProceed, txtDisposalGroup, txtAmortised, txtOCIItem, txtRemeasurement, txtPostAcqReserveEquity, _
                txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)

            '*************Initialize Gain/Loss REWorking ******************
            .gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, numRemainPostAcqEquity, _
                                            txtOCIItem, numOCINCITotal, txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)


        End With

    End Sub

#End Region

#Region "Perentage"

    Private Sub numTB1ClosingRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numTB1ClosingRate.TextChanged
        Dim i As Integer
        ' i starts at 0 and is set to 1 only for the two acquisition goodwill codes. For any other
        ' type the average rate box is left as it is.
        Select Case cboType.Text("Code")
            Case "W_AcquisitionGoodwill", "W_PiecemealAcquisitionGoodwill"
                i = 1

        End Select

        If i = 1 Then
            ' For an acquisition type the average rate mirrors the closing rate, so a closing rate
            ' of 1.25 also becomes the average rate 1.25.
            numTB1AvrRate.Text = clsExtended.IsDBNumberNull(numTB1ClosingRate.Text)
        End If


        ' The raw closing-rate text is copied into column 4 of every row of dgTB1. An empty grid
        ' is skipped.
        With dgTB1
            If .Rows.Count > 0 Then
                Dim i1 As Integer
                Dim dgrow As DataGridViewRow
                For i1 = 0 To .Rows.Count - 1
                    dgrow = .Rows.Item(i1)
                    dgrow.Cells(4).Value = numTB1ClosingRate.Text
                    dgrow = Nothing
                Next
            End If
        End With
    End Sub

#End Region

#Region "GoodwillImpairmentAmt"
    Private Sub numGoodwillImpairmentAmt_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numGoodwillImpairmentAmt.Validated

        ' The text is passed through IsDBNumberNull and then reformatted with FormatNumber.
        numGoodwillImpairmentAmt.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numGoodwillImpairmentAmt.Text), False)
    End Sub
    Private Sub numRemeasureGainLossAmt_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRemeasureGainLossAmt.Validated

        numRemeasureGainLossAmt.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numRemeasureGainLossAmt.Text), False)
    End Sub
#End Region



    ''' <summary>
    ''' This handler is also wired to the three NCI boxes. The compute methods below write those
    ''' boxes, so they can raise this handler again before the outer call finishes.
    ''' </summary>
    Private Sub gf_sumtxtOCIItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOtherGoodwill.TextChanged, numReserve.TextChanged, numWriteOff.TextChanged, numWriteOffTax.TextChanged, numReserveTax.TextChanged, numOtherGoodwillTax.TextChanged, numOtherGoodwillNCI.TextChanged, numReserveNCI.TextChanged, numWriteOffNCI.TextChanged
        ' An exception at any step ends the handler and its message is shown. Later steps, including
        ' the totals and RE working, are then not run.
        Try
            ' No recalculation is done while the form is loading.
            If blnFormLoad = True Then Exit Sub
            mblnDirty = clsData.Modified.HasModified
            ' The OCI item is reset first, so if an exception occurs before the new sum is
            ' written, the box stays at 0.
            Me.txtOCIItem.Text = "0"

            Dim d1, d2, d3 As Double

            'with tax amount
            d1 = clsExtended.IsDBNumberNull(numWriteOff.Text) - clsExtended.IsDBNumberNull(numWriteOffTax.Text)
            ' Each line is rounded before summing, using Math.Round's default round-half-to-even.
            ' For example, a write-off of 100.6 less tax of 20.2 gives 80.4, which rounds to 80. A
            ' reserve of 50.5 with no tax rounds to 50.
            d1 = System.Math.Round(d1)
            pf_ComputeWriteOffOCINCIAmtTextChanged()

            d2 = clsExtended.IsDBNumberNull(numReserve.Text) - clsExtended.IsDBNumberNull(numReserveTax.Text)
            d2 = System.Math.Round(d2)

            pf_ComputeReserveOCINCIAmtTextChanged()

            d3 = clsExtended.IsDBNumberNull(numOtherGoodwill.Text) - clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
            d3 = System.Math.Round(d3)

            pf_ComputeOtherGoodwillOCINCIAmtTextChanged()

            '****************Write Off***************
            Me.txtOCIItem.Text = d1 + d2 + d3
            ' The Double sum is converted to text on assignment and then reformatted here.
            txtOCIItem.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOCIItem.Text), False)


            With pclsTrxGoodwillScheduleMain
                .gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, txtPAcquisition, txtAcquisition, txtCostofInvestment, txtDisposalCompany, txtDisposalProceed, txtDisposalGroup, txtAmortised, txtOCIItem, txtRemeasurement, txtPostAcqReserveEquity, _
                                       txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)

                '*************Initialize Gain/Loss REWorking ******************
                .gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, numRemainPostAcqEquity, _
                                               txtOCIItem, numOCINCITotal, txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only when manual input is unticked, the write-off NCI share is set to (amount − tax) ×
    ''' percentage / 100, with no rounding, unlike d1. For example, (100.6 − 20.2) × 25 / 100 gives
    ''' 20.1. When manual input is ticked, the user's NCI value is kept, but the totals are still
    ''' refreshed. Exceptions here are ignored.
    ''' </summary>
    Private Sub pf_ComputeWriteOffOCINCIAmtTextChanged()
        Try
            Dim d4 As Double
            If chkOCINCIManualInput.Checked = False Then
                d4 = 0

                d4 = (clsExtended.IsDBNumberNull(numWriteOff.Text) - clsExtended.IsDBNumberNull(numWriteOffTax.Text)) * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
                numWriteOffNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d4), False)
            End If
            pf_OCITotal()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the write-off line, applied to reserve amount, reserve tax and numReserveNCI.
    ''' </summary>
    Private Sub pf_ComputeReserveOCINCIAmtTextChanged()
        Try
            Dim d5 As Double
            If chkOCINCIManualInput.Checked = False Then
                d5 = 0

                d5 = (clsExtended.IsDBNumberNull(numReserve.Text) - clsExtended.IsDBNumberNull(numReserveTax.Text)) * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
                numReserveNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d5), False)
            End If
            pf_OCITotal()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the write-off line, applied to other goodwill amount, other goodwill tax and
    ''' numOtherGoodwillNCI.
    ''' </summary>
    Private Sub pf_ComputeOtherGoodwillOCINCIAmtTextChanged()
        Try
            Dim d6 As Double
            If chkOCINCIManualInput.Checked = False Then
                d6 = 0

                d6 = (clsExtended.IsDBNumberNull(numOtherGoodwill.Text) - clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)) * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
                numOtherGoodwillNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d6), False)
            End If
            pf_OCITotal()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A change in percentage recomputes all three NCI shares, and each call refreshes the totals.
    ''' A changed NCI box can in turn raise gf_sumtxtOCIItem and rebuild the OCI item.
    ''' </summary>
    Private Sub numOCIPercentage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOCIPercentage.TextChanged
        Try
            pf_ComputeWriteOffOCINCIAmtTextChanged()

            pf_ComputeReserveOCINCIAmtTextChanged()


            pf_ComputeOtherGoodwillOCINCIAmtTextChanged()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sums each column across the three lines into the amount, tax and NCI totals. It reads the
    ''' NCI boxes, so it has to run after the compute methods have written them. It has no Try, so
    ''' any exception goes to the caller.
    ''' </summary>
    Private Sub pf_OCITotal()
        Dim d7 As Double
        Dim d8 As Double
        Dim d9 As Double
        d7 = clsExtended.IsDBNumberNull(numWriteOff.Text) + clsExtended.IsDBNumberNull(numReserve.Text) + clsExtended.IsDBNumberNull(numOtherGoodwill.Text)
        d8 = clsExtended.IsDBNumberNull(numWriteOffTax.Text) + clsExtended.IsDBNumberNull(numReserveTax.Text) + clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
        d9 = clsExtended.IsDBNumberNull(numWriteOffNCI.Text) + clsExtended.IsDBNumberNull(numReserveNCI.Text) + clsExtended.IsDBNumberNull(numOtherGoodwillNCI.Text)
        numOCIAmountTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d7), False)
        numOCITaxTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d8), False)
        numOCINCITotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(d9), False)

    End Sub
    ''' <summary>
    ''' Manually typed NCI values are added into the totals when the user leaves the box.
    ''' </summary>
    Private Sub pf_CompitedNCITextValidated(ByVal sender As Object, ByVal e As EventArgs) Handles numOtherGoodwillNCI.Validated, numReserveNCI.Validated, numWriteOffNCI.Validated
        pf_OCITotal()
    End Sub
End Class
