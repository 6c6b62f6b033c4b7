' Runs the page-to-page flow and live totals of a multi-page wizard on a form: Subsi, Investment,
' ShareIssue, COA, RemainShares, OCI, then Progress. Each page's CloseFromNext handler checks that
' page's inputs. On the first failure it sets the page's IsValidating to False and leaves, so the
' wizard stays put. If all checks pass it sets IsValidating to True and points WizardStep0.NextTo
' at the following page, while each CloseFromBack handler points it at the previous page. The
' TextChanged handlers form a chain over shared text boxes: the Remaining-shares figures feed the
' company and OCI remeasurement totals, and those feed the adjustment before OCI at group level.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsTrx
Imports FmergeReporting.clsWordReport
Imports MelbeTor
Imports DrateTix.UI
Partial Public Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds numShareholding from scratch each time the header box is toggled. Checking it ticks
    ''' column 5 of every row and adds each row's TotalShareIssued, so rows of 100 and 250 give 350.
    ''' Unchecking clears every tick and leaves the total at 0.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        Dim iRows As Integer
        Dim iCol As Integer
        ' Resetting first makes the loop's running sum start from zero, and it is also the value
        ' left behind when the box is unchecked.
        numShareholding.Text = 0
        If chkShareCheck.Checked = True Then
            For iRows = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(iRows).Cells(5).Value = True
                ' The text box itself holds the running total, so it is read back with CDbl, added
                ' to and reformatted on every row.
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(iRows).Cells("TotalShareIssued").Value)
                numShareholding.Text = FormatNumber(numShareholding.Text)
            Next
        Else
            For iCol = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(iCol).Cells(5).Value = False
            Next

        End If
    End Sub

    ''' <summary>
    ''' When checked, the recognised amount is locked to the company-level remeasurement total; when
    ''' unchecked, it is unlocked and reset to 0 for manual entry. Either assignment to Text can
    ''' raise numRecognisedCompLvl_TextChanged, which recomputes numAdjRemeasurementBeforeOCIGrp.
    ''' </summary>
    Private Sub chkRecognisedCompLvl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRecognisedCompLvl.CheckedChanged
        With numRecognisedCompLvl
            If chkRecognisedCompLvl.Checked = True Then
                .Enabled = False
                .ReadOnly = True
                .Text = FormatNumber(IsDBNumberNull(numRemainTotalRemeasurementCompany.Text))
            Else
                .Enabled = True
                .ReadOnly = False
                .Text = "0"
            End If

        End With
    End Sub

    ''' <summary>
    ''' All six OCI gross and tax inputs share this one handler, so a change to any of them
    ''' refreshes both OCI totals; exceptions are discarded.
    ''' </summary>
    Private Sub pf_ObjComputeOCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numReserve.TextChanged, numWriteOff.TextChanged, numOtherGoodwill.TextChanged, numReserveTax.TextChanged, numWriteOffTax.TextChanged, numOtherGoodwillTax.TextChanged
        Try
            pf_OCITotal()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sums the three OCI lines separately for gross and tax amounts. For example, write-off 100,
    ''' reserve 50 and other goodwill 0 give a gross total of 150.
    ''' </summary>
    Private Sub pf_OCITotal()
        Dim dOCITotalGross, dOCITotalTax As Double

        dOCITotalGross = 0 : dOCITotalTax = 0
        dOCITotalGross = IsDBNumberNull(numWriteOff.Text) + IsDBNumberNull(numReserve.Text) + _
                          IsDBNumberNull(numOtherGoodwill.Text)
        dOCITotalTax = IsDBNumberNull(numWriteOffTax.Text) + IsDBNumberNull(numReserveTax.Text) + _
                         IsDBNumberNull(numOtherGoodwillTax.Text)

        numOCIAmountTotal.Text = FormatNumber(IsDBNumberNull(dOCITotalGross))
        numOCITaxTotal.Text = FormatNumber(IsDBNumberNull(dOCITotalTax))
    End Sub

    '---- TextChange event of Transaction 4 
    Private Sub numRemain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numFairValueRemain.TextChanged, numRemainCOI.TextChanged, numRemainFVTPLCompBF.TextChanged, _
                                                                                               numRemainFVTPLCompCurYear.TextChanged, numRemainFVReserveCompLvl.TextChanged, numRemainPostAcqReserve.TextChanged, _
                                                                                               numRemainImpairmentGoodwill.TextChanged, numRemainPostAcqReserveCurYr.TextChanged
        ' Any change on the Remaining-shares page recomputes three totals in a fixed order and
        ' then refreshes the group-level adjustment.
        Try
            Dim dAmount As Double = 0


            ' Company-level remeasurement is the fair value of the remaining interest minus its
            ' cost and the three fair-value components. For example, 1,000 − 600 − 50 − 30 − 20 =
            ' 300.
            dAmount = IsDBNumberNull(numFairValueRemain.Text) - IsDBNumberNull(numRemainCOI.Text) - _
                    IsDBNumberNull(numRemainFVTPLCompBF.Text) - IsDBNumberNull(numRemainFVTPLCompCurYear.Text) _
                     - IsDBNumberNull(numRemainFVReserveCompLvl.Text)

            ' Must be written before the OCI total below, because that step reads this value back
            ' from the text box rather than from dAmount.
            numRemainTotalRemeasurementCompany.Text = FormatNumber(dAmount)

            dAmount = 0
            ' FVTPL total is the sum of the same three components subtracted above, so 50 + 30 +
            ' 20 = 100.
            dAmount = IsDBNumberNull(numRemainFVTPLCompBF.Text) + IsDBNumberNull(numRemainFVTPLCompCurYear.Text) + IsDBNumberNull(numRemainFVReserveCompLvl.Text)

            numRemainFVTPL.Text = FormatNumber(dAmount)

            dAmount = 0
            ' OCI remeasurement is the company total less both post-acquisition reserves, plus
            ' impairment of goodwill and the FVTPL total. Continuing the example: 300 − 40 − 10 +
            ' 5 + 100 = 355.
            dAmount = IsDBNumberNull(numRemainTotalRemeasurementCompany.Text) - IsDBNumberNull(numRemainPostAcqReserve.Text) - _
               IsDBNumberNull(numRemainPostAcqReserveCurYr.Text) + IsDBNumberNull(numRemainImpairmentGoodwill.Text) + _
               IsDBNumberNull(numRemainFVTPL.Text)

            numRemainTotalRemeasurementOCI.Text = FormatNumber(dAmount)
            ' While the link box is checked, the recognised amount follows the company total
            ' recomputed above.
            If chkRecognisedCompLvl.Checked = True Then
                numRecognisedCompLvl.Text = numRemainTotalRemeasurementCompany.Text
            End If
            ' Called directly because assigning an unchanged text raises no TextChanged. Without
            ' this call, a new OCI total would not reach the adjustment field when the recognised
            ' amount stays the same.
            numRecognisedCompLvl_TextChanged(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    '---- TextChange event of Transaction 7
    Private Sub numRecognisedCompLvl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRecognisedCompLvl.TextChanged
        Try
            Dim dAmount As Double = 0
            ' The adjustment is the OCI remeasurement total minus the amount recognised at company
            ' level. For example, 355 − 300 = 55.
            dAmount = IsDBNumberNull(numRemainTotalRemeasurementOCI.Text) - IsDBNumberNull(numRecognisedCompLvl.Text)
            numAdjRemeasurementBeforeOCIGrp.Text = FormatNumber(dAmount)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Going back from the first data page returns to the intro page. This is the only handler here
    ''' that sets IsCancel to False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks entity, group, journal and OCI entry in that order, marking only the first empty one.
    ''' The year-lock check on the period runs only after all four are filled.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()

        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If txtJournal.Text = "" Then
            ErrorProvider.SetError(txtJournal, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If txtOCIEntry.Text = "" Then
            ErrorProvider.SetError(txtOCIEntry, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        ' gf_ValidateYearLock receives the ErrorProvider and the period combo. A False result
        ' keeps the wizard on this page, and only a True result moves it to the Investment page.
        If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardInvestment)
            WizardStep0.IsCancel = True
        End If

    End Sub

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' The grid is loaded only while it is empty. Later visits via Next keep the rows and
            ' any edits already made.
            If dgInvestment.RowCount > 0 Then Exit Sub

            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ErrorProvider.Clear()

            ' A share-purchase count of exactly zero is rejected; this check covers only zero.
            If IsDBNumberNull(numSharePurchase.Text) = 0 Then
                ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            ' A negative investment cost is rejected, while zero passes. This cost is later copied
            ' into numRemainCOI.
            If IsDBNumberNull(numInvestmentCost.Text) < 0 Then
                ErrorProvider.SetError(numInvestmentCost, clsError.resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            WizardInvestment.IsValidating = True
            WizardStep0.NextTo(WizardShareIssue)
            WizardStep0.IsCancel = True

        Catch ex As Exception

        End Try

    End Sub


    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' Like the investment grid, the shareholding grid is filled once from the selected
            ' entity and then kept on revisits.
            If dgShareholding.RowCount > 0 Then Exit Sub
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Dim i As Integer
        Try
            ' The total comes from the rows ticked through chkShareCheck, so leaving every row
            ' unticked gives 0 and blocks the Next step.
            If IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
                Exit Sub
            End If

            WizardShareIssue.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()

            ' Four account combos are required and all report the same message key. The first is
            ' checked on raw text, while the other three are trimmed first.
            If cboOtherIncome.Text = "" Then
                ErrorProvider.SetError(cboOtherIncome, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            If cboInvestmentAssociates.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvestmentAssociates, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            If cboInvestmentSubsidiary.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvestmentSubsidiary, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            If cboShareOfResult.Text.Trim = "" Then
                ErrorProvider.SetError(cboShareOfResult, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardRemainShares)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

    ' -----------------------------------------Remaining shares---------------------------------------------------------'
    Private Sub WizardRemainShares_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromBack
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardRemainShares_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardRemainShares.ShowFromNext
        Try
            Dim dPostAcqResAmt As Double
            ' The cost of investment is copied from the Investment page every time this page is
            ' entered by Next, replacing any edit made here.
            numRemainCOI.Text = FormatNumber(IsDBNumberNull(numInvestmentCost.Text))

            'Transaction -1 
            If IsDBNumberNull(numRemainPostAcqReserve.Text) = 0 Then
                ' The two retrievals differ only in the leading Boolean argument (False here, True
                ' for the second); both use the selected period, the entity and the associates
                ' account.
                dPostAcqResAmt = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(False, cboPeriod.Text("Fin_Period_Code"), cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))
                numRemainPostAcqReserve.Text = FormatNumber(IsDBNumberNull(dPostAcqResAmt))
            End If

            'Transaction -2 
            If IsDBNumberNull(numRemainPostAcqReserveCurYr.Text) = 0 Then
                dPostAcqResAmt = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(True, cboPeriod.Text("Fin_Period_Code"), cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))
                numRemainPostAcqReserveCurYr.Text = FormatNumber(IsDBNumberNull(dPostAcqResAmt))
            End If
        Catch ex As Exception
            ' Unlike the other page handlers, this one reports caught errors through gclsError
            ' instead of discarding them.
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    Private Sub WizardRemainShares_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromNext
        Try
            ErrorProvider.Clear()

            ' Each nonzero amount needs its matching account code: impairment of goodwill, fair
            ' value in the current year, and fair-value reserve at company level. Failures are
            ' shown through gf_ErrorHandler with a message key, not through ErrorProvider.
            If IsDBNumberNull(numRemainImpairmentGoodwill.Text) <> 0 Then
                If cboAccImpairment.Text.Trim = "" Then
                    gclsError.gf_ErrorHandler("InvPrevAccImpairmentCode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardRemainShares.IsValidating = False
                    Exit Sub
                End If
            End If
            If IsDBNumberNull(numRemainFVTPLCompCurYear.Text) <> 0 Then
                If cboFairValueGainLoss.Text.Trim = "" Then
                    gclsError.gf_ErrorHandler("InvPrevAccFairValueCode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardRemainShares.IsValidating = False
                    Exit Sub
                End If
            End If

            If IsDBNumberNull(numRemainFVReserveCompLvl.Text) <> 0 Then
                If cboOCIAccCode.Text.Trim = "" Then
                    gclsError.gf_ErrorHandler("InvPrevAccOCICode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardRemainShares.IsValidating = False
                    Exit Sub
                End If
            End If

            WizardRemainShares.IsValidating = True
            WizardStep0.NextTo(WizardOCI)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

    'OCI 
    Private Sub WizardOCI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromBack
        WizardStep0.NextTo(WizardRemainShares)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardOCI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromNext
        Try
            ErrorProvider.Clear()

            ' Each OCI line that has a nonzero gross or tax amount needs both a level-four account
            ' and an OCI sub-category. Checking the account before the sub-category decides which
            ' error appears first.
            If IsDBNumberNull(numWriteOff.Text) <> 0 Or IsDBNumberNull(numWriteOffTax.Text) <> 0 Then
                If cboGoodwill.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If

                If cboWriteOffOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboWriteOffOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If

            If IsDBNumberNull(numReserve.Text) <> 0 Or IsDBNumberNull(numReserveTax.Text) <> 0 Then
                If cboReserve.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If

                If cboReserveOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReserveOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If
            If IsDBNumberNull(numOtherGoodwill.Text) <> 0 Or IsDBNumberNull(numOtherGoodwillTax.Text) <> 0 Then
                If cboOtherGoodwill.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOtherGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If

                If cboOtherGoodwillOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOtherGoodwillOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If

            WizardOCI.IsValidating = True
            ' Passing the last validated page leads to the Progress page.
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' From Progress, Back returns to the OCI page, so its inputs can be corrected and checked
    ''' again on Next.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardOCI)
        WizardStep0.IsCancel = True
    End Sub

End Class
