' Splits a partial disposal's figures across the shares still held afterwards, and fills some OCI
' amounts and a goodwill report from the same form. Every handler checks the user's rights through
' pclsWPiecemealAcquisitionGoodwill and returns without doing anything if the check fails. The
' remaining-share handlers read numeric boxes, where a blank box counts as zero. They make the
' share purchase positive, subtract it from numSubsiSharePurchase to get the holding left, scale
' an amount by that proportion and write the formatted result to a box. The gain button reuses the
' fair-value and cost helpers, so it also refreshes numRemainCOI.
Imports System.Data.OleDb
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_DataGridViewEntry
Imports MelbeTor


Partial Public Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scales the disposal proceeds by holding left over shares sold. Example: proceeds 1000, share
    ''' purchase -40 (made 40), numSubsiSharePurchase 100, so 60 shares are left and the result is
    ''' 1000 * 60 / 40 = 1500.
    ''' </summary>
    Private Function pf_ComputeFairValueRemain() As Double
        Dim nDisposalProceed As Double = 0
        Dim nSubsiShareHolding As Double = 0
        Dim nSharePurchase As Double = 0

        nDisposalProceed = clsExtended.IsDBNumberNull(numDisposalProceed.Text)

        nSharePurchase = clsExtended.IsDBNumberNull(numSharePurchase.Text)
        ' A negative entry is turned positive, so the subtraction below removes the sold shares
        ' instead of adding them.
        If nSharePurchase < 0 Then
            nSharePurchase = nSharePurchase * -1
        End If

        nSubsiShareHolding = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) - nSharePurchase
        ' The divisor is the shares sold, not the total holding, unlike the remeasurement and
        ' post-acquisition equity buttons.
        nDisposalProceed = nDisposalProceed * (nSubsiShareHolding / nSharePurchase)

        pf_ComputeFairValueRemain = nDisposalProceed
    End Function

    ''' <summary>
    ''' Fills numRemainCOI with the summed cost of investment; any exception is swallowed, so a
    ''' failure leaves the box unchanged.
    ''' </summary>
    Private Sub btnRemainCOI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainCOI.Click
        Dim nAmount As Double
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Return
            End If
            nAmount = 0
            nAmount = pf_ComputeRemainCOI()
            ' pf_ComputeRemainCOI has already written this value to numRemainCOI; this writes the
            ' same value again from the returned amount.
            numRemainCOI.Text = clsExtended.FormatNumber(nAmount)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the total cost of the share acquisition to the investment cost, e.g. 200 + 300 = 500.
    ''' It writes numRemainCOI itself, so any caller refreshes that box as a side effect.
    ''' </summary>
    Private Function pf_ComputeRemainCOI() As Double
        Dim nInvestmentCost As Double = 0

        nInvestmentCost = clsExtended.IsDBNumberNull(numTotalCOIShareAcq.Text) + clsExtended.IsDBNumberNull(numInvestmentCost.Text)
        numRemainCOI.Text = clsExtended.FormatNumber(nInvestmentCost)

        pf_ComputeRemainCOI = nInvestmentCost
    End Function

    ''' <summary>
    ''' Gain on the retained interest is its fair value minus its cost, e.g. 1500 - 500 = 1000 with
    ''' the figures from the two helpers.
    ''' </summary>
    Private Sub btnRemainGainRecognised_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainGainRecognised.Click
        Dim nAmount As Double
        Dim nRemainCOI As Double
        Dim nRemainFairValue As Double
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Return
            End If
            nAmount = 0
            nRemainCOI = 0
            nRemainFairValue = 0
            nRemainFairValue = pf_ComputeFairValueRemain()
            ' This call also rewrites numRemainCOI, so the cost box stays in step with the gain
            ' shown.
            nRemainCOI = pf_ComputeRemainCOI()
            nAmount = nRemainFairValue - nRemainCOI
            numRemainGainRecognised.Text = clsExtended.FormatNumber(nAmount)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the result grid and the journal before scaling the acquisition amount to the shares
    ''' kept.
    ''' </summary>
    Private Sub btnRemainPostAcqReserve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqReserve.Click
        Dim nReserveAmount As Double
        Dim nAcquisitionAmount As Double
        Dim nAmount As Double
        Dim nSubsiShareHolding As Double
        Dim nSharePurchase As Double
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Return
            End If

            ' The result and OCI grids are reset before the journal is generated into them.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity)
            pclsWOCIMinorityShareofProfit.gf_IntializeForm(dgOCIResult)
            dgOCIResult.ReadOnly = True
            nAmount = 0
            With pclsWDisposalGainLoss
                ' nAmount is passed in as zero and then handed to gf_IntializeForm after this call
                ' returns.
                .gf_Generate_Journal(dgAcquisitionII, dgResult, _
                                     dgDisposalII, dgDisposalIII, _
                                     numDisposalProceed, numInvestmentCost, numShareholding, numSharePurchase, numAcqClosingRate, _
                                     txtTotalDebit, txtTotalCredit, cboGoodwill, numWriteOff, _
                                     numWriteOffTax, numWriteOffNCI, cboAmortised, numAmortised, _
                                     cboReserve, numReserve, numReserveTax, numReserveNCI, _
                                     cboRealised, cboOtherIncome, numGainLossDisposal, numPercentage, nAmount, _
                                     txtGainLossRemeaurement, txtPostAcqEquityInterest, cboOtherGoodwill, numOtherGoodwill, _
                                     numOtherGoodwillTax, numOtherGoodwillNCI, cboInvestmentAssociates, numRemainTotalGainRemeasurementAmt)
                ' A blank goodwill box is read as zero, like the other numeric boxes.
                numGoodwillAcquisition = clsExtended.IsDBNumberNull(txtGoodwillOnAcquisition.Text) * -1
                ' Runs after journal generation and receives txtAcquisition, which is read right
                ' after this block.
                .gf_IntializeForm(numDisposalProceed, txtDisposalProceed, txtCostofInvestment, _
                                  numInvestmentCost, txtDisposalCompany, dgResult, _
                                  txtAcquisition, cboOtherIncome, txtAmortised, numAmortised, _
                                  txtRemeasurement, txtGainLossRemeaurement, txtPostAcqReserveEquity, txtPostAcqEquityInterest, _
                                  txtOCIItem, numWriteOff, numWriteOffTax, numWriteOffNCI, numReserve, numReserveTax, numReserveNCI, _
                                  numOtherGoodwill, numOtherGoodwillTax, numOtherGoodwillNCI, txtDisposalGroup, numGainLossDisposal, nAmount, numRemainTotalGainRemeasurementAmt, txtRemainRsltGainRemeasurement)
                ' The grid stays enabled but read-only, so it can be viewed and scrolled but not
                ' edited.
                dgResult.ReadOnly = True
                dgResult.Enabled = True
            End With

            nAcquisitionAmount = 0
            nReserveAmount = 0
            nSubsiShareHolding = 0
            nSharePurchase = 0
            ' Whatever the calls above left in txtAcquisition is read here, so these steps must
            ' stay after the With block.
            nAcquisitionAmount = clsExtended.IsDBNumberNull(txtAcquisition.Text)
            nSharePurchase = clsExtended.IsDBNumberNull(numSharePurchase.Text)
            If nSharePurchase < 0 Then
                nSharePurchase = nSharePurchase * -1
            End If
            nSubsiShareHolding = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) - nSharePurchase
            ' Same proportion as the fair-value helper. Example: acquisition amount 800, 100
            ' shares held, 40 sold, so the result is 800 * 60 / 40 = 1200.
            nReserveAmount = nAcquisitionAmount * (nSubsiShareHolding / nSharePurchase)
            numRemainPostAcqReserve.Text = clsExtended.FormatNumber(nReserveAmount)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes the accumulated amount fetched with selector 0 for the chosen entity, group and period
    ''' and keeps the share of it that belongs to the holding left.
    ''' </summary>
    Private Sub btnRemainGainRemeasurement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainGainRemeasurement.Click
        Dim nReserveAmount As Double
        Dim nSubsiShareHolding As Double
        Dim nSharePurchase As Double
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Return
            End If
            nReserveAmount = 0
            nSubsiShareHolding = 0
            nSharePurchase = 0

            ' The first argument picks which accumulated amount is fetched; the post-acquisition
            ' equity button passes 1.
            nReserveAmount = pclsWDisposalGainLoss.gf_RetreiveAddAccAmt(0, cboEntity, cboGroup, cboPeriod)
            nSharePurchase = clsExtended.IsDBNumberNull(numSharePurchase.Text)
            If nSharePurchase < 0 Then
                nSharePurchase = nSharePurchase * -1
            End If
            nSubsiShareHolding = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) - nSharePurchase
            ' Here the divisor is the full holding. Example: amount 500, 100 shares held, 30 sold,
            ' so the result is 500 * 70 / 100 = 350.
            nReserveAmount = nReserveAmount * (nSubsiShareHolding / clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text))
            numRemainGainRemeasurement.Text = clsExtended.FormatNumber(nReserveAmount)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the remeasurement button but fetches the amount with selector 1 and writes
    ''' numRemainPostAcqEquity.
    ''' </summary>
    Private Sub btnRemainPostAcqEquity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqEquity.Click
        Dim nReserveAmount As Double
        Dim nSubsiShareHolding As Double
        Dim nSharePurchase As Double
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Return
            End If
            nReserveAmount = 0
            nSubsiShareHolding = 0
            nSharePurchase = 0

            nReserveAmount = pclsWDisposalGainLoss.gf_RetreiveAddAccAmt(1, cboEntity, cboGroup, cboPeriod)
            nSharePurchase = clsExtended.IsDBNumberNull(numSharePurchase.Text)
            If nSharePurchase < 0 Then
                nSharePurchase = nSharePurchase * -1
            End If
            nSubsiShareHolding = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) - nSharePurchase
            ' Divides by the full holding, the same as the remeasurement button.
            nReserveAmount = nReserveAmount * (nSubsiShareHolding / clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text))
            numRemainPostAcqEquity.Text = clsExtended.FormatNumber(nReserveAmount)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the report-only rights check and group, not the batch-process one used by the
    ''' calculation buttons.
    ''' </summary>
    Private Sub btnGoodwillAcqReport_Click(ByVal sender As System.Object) Handles btnGoodwillAcqReport.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then
            Return
        End If
        ' One of the two accounts is enough; the error is set on both boxes only when both are
        ' blank.
        If cboGoodwillAcq.Text.Trim() = "" And cboAccImpairmentGoodwill.Text.Trim() = "" Then
            ErrorProvider.SetError(cboGoodwillAcq, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            ErrorProvider.SetError(cboAccImpairmentGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return
        End If
        ' A new report container is created on each click and passed in with the selections and
        ' ErrorProvider.
        pclsWDisposalGainLoss.gf_ProcessGoodwillReport(ErrorProvider, New Rpt_Container(), cboGroup, cboEntity, cboPeriod, cboGoodwillAcq, cboAccImpairmentGoodwill)
    End Sub

    ''' <summary>
    ''' Fills the write-off OCI amount for the goodwill account chosen, then recomputes the amounts
    ''' that depend on it.
    ''' </summary>
    Private Sub btnWriteOffOCI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteOffOCI.Click
        ' Clearing first removes errors left from an earlier click before the checks below set new
        ' ones.
        ErrorProvider.Clear()
        Dim nOCIWriteOffAmt As Double
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
            Return
        End If
        ' The account box is checked before the OCI sub-category, so only the first missing item
        ' is flagged.
        If cboGoodwill.Text.Trim() = "" Then
            ErrorProvider.SetError(cboGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return
        End If
        If cboWriteOffOCISub.Text.Trim() = "" Then
            ErrorProvider.SetError(cboWriteOffOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
            Return
        End If
        nOCIWriteOffAmt = 0
        ' The box below gets whatever nOCIWriteOffAmt holds after this call, which is zero if the
        ' call leaves it unchanged.
        pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboGoodwill.Text("Fin_COA_Code"), dgAcquisitionII, dgDisposalII, nOCIWriteOffAmt)
        numWriteOff.Text = clsExtended.FormatNumber(nOCIWriteOffAmt)
        ' Runs after numWriteOff is filled, so the dependent amounts are computed from the new
        ' value.
        pf_ComputeWriteOffOCINCIAmtTextChangedDetail()
    End Sub

    ''' <summary>
    ''' Same steps as the write-off button, for the reserve account and numReserve.
    ''' </summary>
    Private Sub btnReserveOCI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReserveOCI.Click
        ErrorProvider.Clear()
        Dim nOCIWriteOffAmt As Double
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
            Return
        End If
        If cboReserve.Text.Trim() = "" Then
            ErrorProvider.SetError(cboReserve, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return
        End If
        If cboReserveOCISub.Text.Trim() = "" Then
            ErrorProvider.SetError(cboReserveOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
            Return
        End If
        nOCIWriteOffAmt = 0
        pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboReserve.Text("Fin_COA_Code"), dgAcquisitionII, dgDisposalII, nOCIWriteOffAmt)
        numReserve.Text = clsExtended.FormatNumber(nOCIWriteOffAmt)
        pf_ComputeReserveOCINCIAmtTextChangedDetail()
    End Sub

    ''' <summary>
    ''' Same steps again, for the other goodwill account and numOtherGoodwill.
    ''' </summary>
    Private Sub btnOtherGoodwillOCI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherGoodwillOCI.Click
        ErrorProvider.Clear()
        Dim nOCIWriteOffAmt As Double
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
            Return
        End If
        If cboOtherGoodwill.Text.Trim() = "" Then
            ErrorProvider.SetError(cboOtherGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return
        End If
        If cboOtherGoodwillOCISub.Text.Trim() = "" Then
            ErrorProvider.SetError(cboOtherGoodwillOCISub, FMergeBusiness.clsError.resourcesError.GetString("InvalidOCISubCat"))
            Return
        End If
        nOCIWriteOffAmt = 0
        pclsWDisposalGainLoss.gs_Initiliaze_OCIAmt(cboOtherGoodwill.Text("Fin_COA_Code"), dgAcquisitionII, dgDisposalII, nOCIWriteOffAmt)
        numOtherGoodwill.Text = clsExtended.FormatNumber(nOCIWriteOffAmt)
        pf_ComputeOtherGoodwillOCINCIAmtTextChangedDetail()
    End Sub
End Class
