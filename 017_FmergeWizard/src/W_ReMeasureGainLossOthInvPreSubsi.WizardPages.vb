' Drives a multi-page wizard form: grid tick columns and "select all" checkboxes keep running
' totals of cost, investment cost, shares purchased and total shares issued in text fields, and
' text-changed handlers recompute the dependent remeasurement and OCI figures. Pages run Subsi,
' Investment, ShareIssue, COA, RemainShares, then OCI. Each CloseFromNext handler checks its
' page's inputs, sets the page's IsValidating flag and, only on success, points WizardStep0 at the
' next page, while each CloseFromBack points it at the previous page. The figures flow forward:
' the investment cost summed on the Investment page is copied into the remaining-investment page
' when it opens, where it feeds the remeasurement chain.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form


#Region "   Investment "


#Region "   Set Value of the Cost and Share  Purchased In Textbox  "

    '****************************************************************************************** 
    'Procedure : dgInvestment_CellValidated
    'Purpose   :   Calculate the Cost and share purchased in textbox
    'Inputs    :  
    'Allow User Events : Yes
    '
    'Change Log:
    '------------
    'Date           Reason
    '06/07/2010     Initial Code
    '******************************************************************************************

    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Dim col As Integer
        col = e.ColumnIndex

        ' Column 10 is the tick column of dgInvestment, so the totals are rebuilt only when a tick
        ' cell has just been validated, not after edits to other cells.
        If col = 10 Then
            numCost.Text = 0
            numInvestmentCost.Text = 0
            numSharePurchase.Text = 0

            ' The totals are rebuilt from zero over every row rather than adjusted by the changed
            ' row, so they always match the current ticks. For example, ticked rows with
            ' EntityAssociateCost 100 and 250 give numCost 350.
            For i As Integer = 0 To dgInvestment.RowCount - 1
                If CBool(dgInvestment.Rows(i).Cells(10).Value) = True Then
                    ' Each running total is kept as text, parsed back with CDbl, added to and
                    ' written out again on every ticked row.
                    numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                    numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                    numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                End If
            Next
            ' Formatting waits until after the loop, so the sums above are still parsed from the
            ' unformatted text.
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        End If
    End Sub


#End Region

#End Region

#Region "   Shareholding  "

#Region "   Set Shareholding Value  "

    '****************************************************************************************** 
    'Procedure : dgShareholding_CellValidated
    'Purpose   :   Calculate the shareholding  
    'Inputs    :  
    'Allow User Events : Yes
    '
    'Change Log:
    '------------
    'Date           Reason
    '06/07/2010     Initial Code
    '******************************************************************************************

    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Dim col As Integer
        col = e.ColumnIndex

        ' Column 5 is the tick column of dgShareholding; the total shares issued is rebuilt from
        ' zero over all ticked rows.
        If col = 5 Then
            numShareholding.Text = 0

            For i As Integer = 0 To dgShareholding.RowCount - 1
                If CBool(dgShareholding.Rows(i).Cells(5).Value) = True Then
                    numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                    ' This formats inside the loop, so the next iteration's CDbl parses the
                    ' formatted text.
                    numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                End If
            Next
        End If
    End Sub
#End Region

#End Region


#Region "   Set cost in textbox  "
    ''' <summary>
    ''' Ticks every dgInvestment row and sums all of them in this same loop; the CellValidated
    ''' handler above is not relied on for these totals.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged


        ' All three totals are cleared first, so unticking everything leaves them at zero, which
        ' matches no rows being ticked.
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0

        If chkCostCheck.Checked Then

            For i As Integer = 0 To dgInvestment.RowCount - 1

                dgInvestment.Rows(i).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)

        Else

            ' Only the tick cells are cleared here, because the totals were already set to zero
            ' above.
            For i As Integer = 0 To dgInvestment.RowCount - 1

                dgInvestment.Rows(i).Cells(10).Value = False

            Next

        End If
    End Sub

#End Region

#Region " Set ShareHolding "
    ''' <summary>
    ''' Does the same for dgShareholding column 5 and numShareholding as chkCostCheck does for the
    ''' investment grid.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged


        numShareholding.Text = 0

        If chkShareCheck.Checked Then
            For i As Integer = 0 To dgShareholding.RowCount - 1

                dgShareholding.Rows(i).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next i

        Else
            For i As Integer = 0 To dgShareholding.RowCount - 1

                dgShareholding.Rows(i).Cells(5).Value = False

            Next

        End If



    End Sub
#End Region

#Region "   Change Value in coa Level 4  of OCI "

#Region "  Select Check box For Change Sales/Fair Value  "

    ''' <summary>
    ''' Ticked means the company-level recognised amount is locked to the total remeasurement at
    ''' company level; unticked means it is typed in by hand, starting from "0".
    ''' </summary>
    Private Sub chkOthRecognisedCompLvl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOthRecognisedCompLvl.CheckedChanged
        With numOthRecognisedCompLvl
            If chkOthRecognisedCompLvl.Checked Then
                .Enabled = False
                .ReadOnly = True
                ' Setting Text here raises numOthRecognisedCompLvl_TextChanged, which recomputes
                ' the adjusted amount before OCI.
                .Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOthRemainTotalRemeasurementCompany.Text), False)
            Else
                .Enabled = True
                .ReadOnly = False
                .Text = "0"
            End If
        End With
    End Sub

#End Region

#Region "  Recalculate Adjusted remeasurement of subsi and goodwill before OCI   "
    ''' <summary>
    ''' One handler for all six OCI amount and tax fields, so editing any one of them refreshes both
    ''' totals. Parsing errors during typing are caught here.
    ''' </summary>
    Private Sub pf_ObjComputeOCIAmtTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numReserve.TextChanged, numWriteOff.TextChanged, numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged, numReserveTax.TextChanged, numWriteOffTax.TextChanged
        Try

            pf_OCITotal()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sums the three amount fields into numOCIAmountTotal and the three tax fields into
    ''' numOCITaxTotal, each total formatted without the flag passed to FormatNumber.
    ''' </summary>
    Private Sub pf_OCITotal()

        Dim dblPostTotal As Double = 0
        Dim dblTaxTotal As Double = 0

        ' Each field goes through clsExtended.IsDBNumberNull before it is added. For example,
        ' write-off 100, reserve 50 and goodwill 25 give an OCI amount total of 175.
        dblPostTotal += clsExtended.IsDBNumberNull(numWriteOff.Text)
        dblPostTotal += clsExtended.IsDBNumberNull(numReserve.Text)
        dblPostTotal += clsExtended.IsDBNumberNull(numOtherGoodwill.Text)

        dblTaxTotal += clsExtended.IsDBNumberNull(numWriteOffTax.Text)
        dblTaxTotal += clsExtended.IsDBNumberNull(numReserveTax.Text)
        dblTaxTotal += clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)


        numOCIAmountTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblPostTotal), False)
        numOCITaxTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblTaxTotal), False)
    End Sub
#End Region

#Region "   Calculate other remaining value of investment as at 31 Dec B4 Subsi   "
    ''' <summary>
    ''' Wired to the five inputs of the remaining-investment page. Any change recomputes the
    ''' company-level remeasurement, copies it to the OCI figure and pushes it on to the recognised
    ''' and adjusted amounts.
    ''' </summary>
    Private Sub numRemain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOthRemainCOI.TextChanged, numOthFairValueRemain.TextChanged, numOthRemainFVTPLCompBF.TextChanged, numOthRemainFVTPLCompCurYear.TextChanged, numOthRemainFVReserveCompLvl.TextChanged

        Try
            Dim dblTotalRemeasurement As Double = 0


            ' Fair value minus cost of investment, minus the FVTPL amounts brought forward and for
            ' the current year, minus the fair value reserve. For example, 1000 - 600 - 100 - 50 -
            ' 20 = 230.
            dblTotalRemeasurement = clsExtended.IsDBNumberNull(numOthFairValueRemain.Text) - clsExtended.IsDBNumberNull(numOthRemainCOI.Text) - clsExtended.IsDBNumberNull(numOthRemainFVTPLCompBF.Text) - clsExtended.IsDBNumberNull(numOthRemainFVTPLCompCurYear.Text) - clsExtended.IsDBNumberNull(numOthRemainFVReserveCompLvl.Text)
            numOthRemainTotalRemeasurementCompany.Text = clsExtended.FormatNumber(dblTotalRemeasurement, False)

            dblTotalRemeasurement = 0
            ' The OCI figure is read back from the formatted company text, so it carries the same
            ' rounding the display shows.
            dblTotalRemeasurement = clsExtended.IsDBNumberNull(numOthRemainTotalRemeasurementCompany.Text)

            numOthRemainTotalRemeasurementOCI.Text = clsExtended.FormatNumber(dblTotalRemeasurement, False)

            ' The recognised amount only follows the new total while the lock checkbox is ticked;
            ' when unticked, the user's figure is kept.
            If chkOthRecognisedCompLvl.Checked = True Then
                numOthRecognisedCompLvl.Text = numOthRemainTotalRemeasurementCompany.Text
            End If

            ' Called directly because the recognised field's TextChanged does not fire when its
            ' text is left as it was, yet the OCI total it is subtracted from may just have
            ' changed.
            numOthRecognisedCompLvl_TextChanged(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "   Calculate other Adjusted remeasurement of subsi and goodwill before OCI  "
    ''' <summary>
    ''' Adjusted remeasurement before OCI is the OCI remeasurement less the amount recognised at
    ''' company level. When the lock checkbox is ticked both are the same figure, so the result is
    ''' 0. When it is unticked at "0", the result is, for example, 230.
    ''' </summary>
    Private Sub numOthRecognisedCompLvl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOthRecognisedCompLvl.TextChanged

        Try
            Dim dblTotalRemeasurement As Double = 0
            dblTotalRemeasurement = clsExtended.IsDBNumberNull(numOthRemainTotalRemeasurementOCI.Text) - clsExtended.IsDBNumberNull(numOthRecognisedCompLvl.Text)
            numOthAdjRemeasurementBeforeOCIGrp.Text = clsExtended.FormatNumber(dblTotalRemeasurement, False)

        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region


#Region "   Wizard =========================================="

#Region "   Subsi Investment Detail -> Btn Back "

    ''' <summary>
    ''' Going back from the first page returns to the intro page. It is the only place that sets
    ''' IsCancel to False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)

        WizardStep0.IsCancel = False

    End Sub

#End Region

#Region "   Subsi Investment Detail - > Btn Next"
    ''' <summary>
    ''' The checks run in order and stop at the first blank field, so only one error is shown at a
    ''' time. Both journal and OCI entry use the same message key.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()


        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtJournal.Text = "" Then
            ErrorProvider.SetError(txtJournal, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf txtOCIEntry.Text = "" Then
            ErrorProvider.SetError(txtOCIEntry, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then


            ' gf_ValidateYearLock is handed the ErrorProvider and the period combo, so this branch
            ' sets no message of its own.
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            ' Only a fully valid page chooses the next page. Failing branches leave IsValidating
            ' False and no NextTo target set.
            WizardStep0.NextTo(WizardInvestment)

            WizardStep0.IsCancel = True

        End If
    End Sub
#End Region

#Region "   Investment Detail -> Btn Back "

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)

        WizardStep0.IsCancel = True

    End Sub
#End Region


#Region "   Intialize of With wizard Investment Selected   "

    ''' <summary>
    ''' Returns early when the grid already has rows, so coming back to this page keeps the user's
    ''' ticks and totals instead of reloading the grid.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext

        Try
            If dgInvestment.RowCount > 0 Then
                Exit Sub
            End If

            ' Fills dgInvestment for the entity and group chosen on the previous page, which is
            ' why that page requires both combos to be non-blank.
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "   Investment Detail - > Btn Next"
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext

        Try
            ErrorProvider.Clear()


            ' A share count of exactly zero is rejected here; a negative count passes this check.
            ' The investment cost must not be negative.
            If clsExtended.IsDBNumberNull(numSharePurchase.Text) = 0 Then
                ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))

                WizardInvestment.IsValidating = False

            ElseIf clsExtended.IsDBNumberNull(numInvestmentCost.Text) < 0 Then
                ErrorProvider.SetError(numInvestmentCost, clsError.resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False

            Else
                WizardInvestment.IsValidating = True
                WizardStep0.NextTo(WizardShareIssue)

                WizardStep0.IsCancel = True

            End If


        Catch ex As Exception

        End Try


    End Sub
#End Region

#Region "   Intialize the total share issued   "

    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext

        Try
            ' Same reload guard as the investment page: an already filled dgShareholding keeps its
            ' ticks.
            If dgShareholding.RowCount > 0 Then
                Exit Sub
            End If

            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception

        End Try


    End Sub

#End Region

#Region "   Cash Consideration -> Btn Next "

    ''' <summary>
    ''' The total shares issued must be strictly positive. This handler does not clear the
    ''' ErrorProvider before it checks.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext

        Try

            ' For example, with no rows ticked numShareholding is 0, so the page stays.
            If clsExtended.IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
            Else
                WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(WizardCOA)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "   Cash Consideration  -> Btn Back "

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True

    End Sub

#End Region

#Region "   COA -> Btn Back "

    Private Sub WizardCOA_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue)

        WizardStep0.IsCancel = True

    End Sub
#End Region

#Region "   COA -> Btn Next "

    ''' <summary>
    ''' All three level-four account combos must be chosen. The first one is compared without Trim,
    ''' the other two after Trim.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try

            ErrorProvider.Clear()

            If cboOthOtherIncome.Text = "" Then
                ErrorProvider.SetError(cboOthOtherIncome, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf cboOthInvestmentAssociates.Text.Trim = "" Then
                ErrorProvider.SetError(cboOthInvestmentAssociates, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf cboOthInvestmentSubsidiary.Text.Trim = "" Then
                ErrorProvider.SetError(cboOthInvestmentSubsidiary, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            Else
                WizardCOA.IsValidating = True
                WizardStep0.NextTo(WizardRemainShares)

                WizardStep0.IsCancel = True
            End If


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "   Remain Invest ->  Btn Back "

    Private Sub WizardRemainShares_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromBack
        WizardStep0.NextTo(WizardCOA)

        WizardStep0.IsCancel = True

    End Sub

#End Region


#Region "   Get Value Cost of Investment"

    ''' <summary>
    ''' Runs each time the page opens going forward. Copying the summed investment cost into
    ''' numOthRemainCOI raises numRemain_TextChanged, so the remeasurement chain is recomputed with
    ''' the current cost.
    ''' </summary>
    Private Sub WizardRemainShares_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardRemainShares.ShowFromNext
        'Get thge caculated cost of investment
        Try
            numOthRemainCOI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "   Remain Invest ->  Btn Next"
    ''' <summary>
    ''' This page has no checks of its own and always moves on to the OCI page.
    ''' </summary>
    Private Sub WizardRemainShares_CloseFromNext(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromNext
        Try
            ErrorProvider.Clear()

            WizardRemainShares.IsValidating = True
            WizardStep0.NextTo(WizardOCI)

            WizardStep0.IsCancel = True


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "   Back OCI ->   Btn Back "
    ''' <summary>
    ''' The OCI page only defines a back step, returning to the remaining-investment page.
    ''' </summary>
    Private Sub WizardOCI_CloseFromBack(ByVal sender As System.Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromBack
        WizardStep0.NextTo(WizardRemainShares)

        WizardStep0.IsCancel = True

    End Sub

#End Region


#End Region

End Class
