' Runs a multi-page wizard that collects the figures for a subsidiary disposal and builds its
' gain/loss journal, OCI lines and retained-earnings workings. Load fills the lookups, and the
' binding handlers shape their grid columns. Tick and amount handlers keep running totals in the
' form's number boxes, and later pages read those totals. On each page, CloseFromNext either flags
' an error through pf_StopPage or moves on through pf_NextPage, and CloseFromBack names the
' previous page. The investment, share-issue and first acquisition grids load only on their first
' forward visit, and pf_GenerateResult assembles every result grid just before the progress page.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Partial Public Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

#Region "Form"

    ''' <summary>
    ''' Hands the form's lookups to pclsWDisposalGainLoss in groups; the three gf_IntializeForm
    ''' calls differ in argument count and position, so each may bind a different overload or
    ''' optional parameter.
    ''' </summary>
    Private Sub W_DisposalGainLoss_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsWDisposalGainLoss.gf_IntializeForm(cboGroup, , cboPeriod, , lblPeriod)
        pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, cboGoodwill, cboReserve, cboAmortised, cboOtherGoodwill, cboMI_PL)
        pclsWDisposalGainLoss.gf_IntializeForm(cboRealised, cboOtherIncome)
        pclsWDisposalGainLoss.gf_InitializeGWAcqNRemainShares(cboGoodwillAcq, cboAccImpairmentGoodwill, cboInvestmentAssociates, cboGainLossInvestmentSubsi, cboRemainRemeasureGainLoss)
        ' dtpDate is filled here first; cboPeriod_Validating later overwrites it with the end date
        ' of the chosen period.
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' The OCI sub-categories wait for their account; the NCI split and percentage are computed
        ' until the user ticks manual input or overwrite.
        cboWriteOffOCISub.Enabled = False
        cboReserveOCISub.Enabled = False
        cboOtherGoodwillOCISub.Enabled = False
        numWriteOffNCI.ReadOnly = True
        numReserveNCI.ReadOnly = True
        numOtherGoodwillNCI.ReadOnly = True
        numOCIPercentage.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Both caption boxes start filled, so WizardSubsi_CloseFromNext only stops on them if the user
    ''' clears them. The view-rights check runs after the form is shown, not during Load.
    ''' </summary>
    Private Sub W_DisposalGainLoss_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strCaption As String = "Disposal Gain/Loss"

        txtJournal.Text = strCaption
        txtOCIEntry.Text = strCaption

        ' A user group without view rights on "GrpRestructuring" sees the form close at once.
        If clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId) = False Then Me.Close()
    End Sub

#End Region

#Region "LookUp"

    ''' <summary>
    ''' Columns are looked up by name, so the lookup's data must contain each of these columns or
    ''' the binding handler throws.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Picks one of three column layouts from pgTransactionYearType. Only the exact strings "Year"
    ''' and "Quarter" get their own layouts; any other value gets the period layout.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWDisposalGainLoss.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWDisposalGainLoss.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Leaving the period box sets the journal date to the end date of that period. With no
        ' period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' cboPeriod.Text is indexed by column name here, giving that column's value for the chosen
        ' row, which gf_RetrieveRecord uses to read the period's "EndDate".
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    ''' <summary>
    ''' Shared by the account lookups, so a column change here affects all of them. The sender is
    ''' cast to the lookup's grid form, and each grid must have the four named columns.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboGoodwill.DataCompleteBinding, cboReserve.DataCompleteBinding, _
        cboOtherGoodwill.DataCompleteBinding, cboAmortised.DataCompleteBinding, cboMI_PL.DataCompleteBinding, cboRealised.DataCompleteBinding, cboOtherIncome.DataCompleteBinding, _
        cboGoodwillAcq.DataCompleteBinding, cboAccImpairmentGoodwill.DataCompleteBinding, cboInvestmentAssociates.DataCompleteBinding, cboGainLossInvestmentSubsi.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Shared by the three OCI sub-category lookups; their grids must carry these category columns.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboWriteOffOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboOtherGoodwillOCISub.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("OtherSubCategoryCode").Width = 105
            .Columns("Fin_OtherCategoryCode").Visible = False
            .Columns("MainCategory").HeaderText = "Main Category"
        End With
    End Sub

    ' An OCI sub-category is enabled only while its account is chosen, and cleared on every change.
    Private Sub cboGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGoodwill.TextChanged
        pf_ResetOCISubCat(cboWriteOffOCISub, cboGoodwill)
    End Sub

    Private Sub cboReserve_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReserve.TextChanged
        pf_ResetOCISubCat(cboReserveOCISub, cboReserve)
    End Sub

    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged
        pf_ResetOCISubCat(cboOtherGoodwillOCISub, cboOtherGoodwill)
    End Sub

    ''' <summary>
    ''' The sub-category is cleared before anything else, so a sub-category picked for an earlier
    ''' account never stays behind. For example, blanking cboGoodwill leaves cboWriteOffOCISub empty
    ''' and disabled, and choosing an account enables it and reloads its choices through
    ''' gf_InitializeOCISubCat with that account. A blank or spaces-only account counts as none.
    ''' </summary>
    Private Sub pf_ResetOCISubCat(ByVal cboOCISub As DrateTix.FMerge_LookUp, ByVal cboCOA As DrateTix.FMerge_LookUp)
        cboOCISub.Text = ""
        cboOCISub.Enabled = (cboCOA.Text.Trim <> "")
        If cboOCISub.Enabled Then pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboOCISub, cboCOA)
    End Sub

#End Region

#Region "Grids and amounts"

    ''' <summary>
    ''' Column 10 is the tick column of both investment grids: the ticked rows' figures are summed
    ''' again from zero on every tick.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        ' Only a change in the tick column triggers a resum; edits to other columns leave the
        ' totals alone.
        If e.ColumnIndex <> 10 Then Exit Sub
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        ' The running totals stay plain numbers until the loop ends and are formatted only once
        ' afterwards. Two ticked rows costing 100 and 250 give numCost 350.
        For i As Integer = 0 To dgInvestment.RowCount - 1
            If CBool(dgInvestment.Rows(i).Cells(10).Value) Then
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            End If
        Next
        numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
        numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
        numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
    End Sub

    ''' <summary>
    ''' Works like dgInvestment_CellValidated, but on the bought holdings; its two totals feed the
    ''' share check in WizardInvestment_CloseFromNext and the NCI percentage in
    ''' WizardOCI_ShowFromNext.
    ''' </summary>
    Private Sub dgSubsidiary_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgSubsidiary.CellValidated
        If e.ColumnIndex <> 10 Then Exit Sub
        numSubsiSharePurchase.Text = 0
        numTotalCOIShareAcq.Text = 0
        For i As Integer = 0 To dgSubsidiary.RowCount - 1
            If CBool(dgSubsidiary.Rows(i).Cells(10).Value) Then
                numTotalCOIShareAcq.Text = CDbl(numTotalCOIShareAcq.Text) + CDbl(dgSubsidiary.Rows(i).Cells("ForexInvestmentCost").Value)
                numSubsiSharePurchase.Text = CDbl(numSubsiSharePurchase.Text) + CDbl(dgSubsidiary.Rows(i).Cells("NoOfSharePurchased").Value)
            End If
        Next
        numSubsiSharePurchase.Text = clsExtended.FormatNumber(numSubsiSharePurchase.Text, False)
        numTotalCOIShareAcq.Text = clsExtended.FormatNumber(numTotalCOIShareAcq.Text, False)
    End Sub

    ''' <summary>
    ''' Column 5 is this grid's tick column; the ticked rows' TotalShareIssued values are summed
    ''' from zero, and WizardShareIssue_CloseFromNext requires the total to be above zero.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        If e.ColumnIndex <> 5 Then Exit Sub
        numShareholding.Text = 0
        For i As Integer = 0 To dgShareholding.RowCount - 1
            If CBool(dgShareholding.Rows(i).Cells(5).Value) Then
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
            End If
        Next
        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
    End Sub

    ''' <summary>
    ''' Reformats the disposal proceeds and amortised amount once the user leaves the box;
    ''' IsDBNumberNull turns the text into the number that is formatted.
    ''' </summary>
    Private Sub numAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAmortised.Validated, numDisposalProceed.Validated
        With DirectCast(sender, DrateTix.FMerge_NumberBox)
            .Text = clsExtended.FormatNumber(IsDBNumberNull(.Text), False)
        End With
    End Sub

    ''' <summary>
    ''' An NCI amount typed by hand is formatted and taken into the NCI total.
    ''' </summary>
    Private Sub numNCI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numWriteOffNCI.Validated, numReserveNCI.Validated, numOtherGoodwillNCI.Validated
        With DirectCast(sender, DrateTix.FMerge_NumberBox)
            .Text = clsExtended.FormatNumber(IsDBNumberNull(.Text), False)
        End With
        ' Recomputes the totals so that a hand-typed NCI figure is included at once.
        pf_OCITotal()
    End Sub

    ''' <summary>
    ''' A change to a line's amount or tax recomputes only that line's NCI share, then the totals.
    ''' </summary>
    Private Sub pf_ComputeWriteOffOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numWriteOff.TextChanged, numWriteOffTax.TextChanged
        pf_ComputeWriteOffOCINCIAmtTextChangedDetail()
    End Sub

    Private Sub pf_ComputeReserveOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numReserve.TextChanged, numReserveTax.TextChanged
        pf_ComputeReserveOCINCIAmtTextChangedDetail()
    End Sub

    Private Sub pf_ComputeOtherGoodwillOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged
        pf_ComputeOtherGoodwillOCINCIAmtTextChangedDetail()
    End Sub

    ''' <summary>
    ''' The percentage applies to all three OCI lines, so all three NCI shares are recomputed.
    ''' </summary>
    Private Sub numOCIPercentage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numOCIPercentage.TextChanged
        pf_ComputeWriteOffOCINCIAmtTextChangedDetail()
        pf_ComputeReserveOCINCIAmtTextChangedDetail()
        pf_ComputeOtherGoodwillOCINCIAmtTextChangedDetail()
    End Sub

    Private Sub pf_ComputeWriteOffOCINCIAmtTextChangedDetail()
        pf_ComputeOCINCIAmt(numWriteOff, numWriteOffTax, numWriteOffNCI)
    End Sub

    Private Sub pf_ComputeReserveOCINCIAmtTextChangedDetail()
        pf_ComputeOCINCIAmt(numReserve, numReserveTax, numReserveNCI)
    End Sub

    Private Sub pf_ComputeOtherGoodwillOCINCIAmtTextChangedDetail()
        pf_ComputeOCINCIAmt(numOtherGoodwill, numOtherGoodwillTax, numOtherGoodwillNCI)
    End Sub

    ''' <summary>
    ''' Unless typed by hand, the NCI share of an OCI item is its amount net of tax times the NCI
    ''' percentage: 1,000 less tax 200 at 40% gives 320. The totals are then rebuilt.
    ''' </summary>
    Private Sub pf_ComputeOCINCIAmt(ByVal numAmount As DrateTix.FMerge_NumberBox, ByVal numTax As DrateTix.FMerge_NumberBox, ByVal numNCI As DrateTix.FMerge_NumberBox)
        Try
            ' With manual input ticked, the typed NCI figure is kept, but the totals are still
            ' rebuilt so amount and tax changes reach them.
            If chkOCINCIManualInput.Checked = False Then
                numNCI.Text = clsExtended.FormatNumber((IsDBNumberNull(numAmount.Text) - IsDBNumberNull(numTax.Text)) * IsDBNumberNull(numOCIPercentage.Text) / 100, False)
            End If
            ' Any exception in the computation is dropped, and the boxes keep whatever they last
            ' held.
            pf_OCITotal()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the three OCI lines, column by column: amounts of 1,000, 500 and 0 give an amount total
    ''' of 1,500. The NCI total is what chkOCINCIManualInput and numOCIPercentage feed, and
    ''' pf_GenerateResult passes it to the result steps.
    ''' </summary>
    Private Sub pf_OCITotal()
        numOCIAmountTotal.Text = clsExtended.FormatNumber(IsDBNumberNull(numWriteOff.Text) + IsDBNumberNull(numReserve.Text) + IsDBNumberNull(numOtherGoodwill.Text), False)
        numOCITaxTotal.Text = clsExtended.FormatNumber(IsDBNumberNull(numWriteOffTax.Text) + IsDBNumberNull(numReserveTax.Text) + IsDBNumberNull(numOtherGoodwillTax.Text), False)
        numOCINCITotal.Text = clsExtended.FormatNumber(IsDBNumberNull(numWriteOffNCI.Text) + IsDBNumberNull(numReserveNCI.Text) + IsDBNumberNull(numOtherGoodwillNCI.Text), False)
    End Sub

    ''' <summary>
    ''' The retained stake's carrying amount is its cost, post-acquisition reserve, remeasurement gain
    ''' and post-acquisition equity less the goodwill impairment; its remeasurement gain is the fair
    ''' value less that carrying amount.
    ''' </summary>
    Private Sub numRemain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numFairValueRemain.TextChanged, numRemainCOI.TextChanged, numRemainGainRemeasurement.TextChanged, _
        numRemainImpairmentGoodwill.TextChanged, numRemainPostAcqEquity.TextChanged, numRemainPostAcqReserve.TextChanged
        Try
            ' Cost 500, reserve 100, remeasurement 0 and equity 50, less impairment 30, give a
            ' carrying amount of 620. A fair value of 700 then gives a gain of 80.
            Dim dCarryAmt As Double = IsDBNumberNull(numRemainCOI.Text) + IsDBNumberNull(numRemainPostAcqReserve.Text) + IsDBNumberNull(numRemainGainRemeasurement.Text) + _
                IsDBNumberNull(numRemainPostAcqEquity.Text) - IsDBNumberNull(numRemainImpairmentGoodwill.Text)
            numRemainTotalCarryAmt.Text = clsExtended.FormatNumber(dCarryAmt)
            ' WizardRemainShares_CloseFromNext reads this result to decide whether the associate
            ' account is required.
            numRemainTotalGainRemeasurementAmt.Text = clsExtended.FormatNumber(IsDBNumberNull(numFairValueRemain.Text) - dCarryAmt)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Wizard pages"

    ''' <summary>
    ''' The first page returns to the intro and, unlike the later pages, sets IsCancel to False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Old error marks are cleared first. The checks run in order, and only the first failure
        ' is marked.
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            pf_StopPage(WizardSubsi, cboEntity, "InvalidcboEntity")
        ElseIf cboGroup.Text = "" Then
            pf_StopPage(WizardSubsi, cboGroup, "InvalidcboInvest")
        ElseIf txtJournal.Text = "" Then
            pf_StopPage(WizardSubsi, txtJournal, "InvalidAggregateCode2")
        ElseIf txtOCIEntry.Text = "" Then
            pf_StopPage(WizardSubsi, txtOCIEntry, "InvalidAggregateCode2")
        ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            pf_NextPage(WizardSubsi, WizardInvestment)
        End If
    End Sub

    ''' <summary>
    ''' Each later CloseFromBack names the page before it and sets IsCancel to True.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The disposal rows (shares of zero or fewer) fill dgInvestment and the holdings bought fill
    ''' dgSubsidiary, once, so ticks survive going Back and Next.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' Each grid loads only while empty, so a later visit keeps the user's ticks. The flags
            ' and the "disposal"/"investment" mode select what gf_IntializeForm loads.
            If dgInvestment.RowCount = 0 Then pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "disposal", True, True)
            If dgSubsidiary.RowCount = 0 Then pclsTrxEntity.gf_IntializeForm(dgSubsidiary, cboEntity, cboGroup, "investment", False, False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        ErrorProvider.Clear()
        ' The test is equal to zero, not zero or less: disposal rows carry shares of zero or
        ' fewer, so a negative total passes.
        If IsDBNumberNull(numSharePurchase.Text) = 0 Then
            pf_StopPage(WizardInvestment, numSharePurchase, "InvalidtxtNoofShare")
        ElseIf IsDBNumberNull(numSubsiSharePurchase.Text) = 0 Then
            pf_StopPage(WizardInvestment, numSubsiSharePurchase, "InvalidtxtNoofShare")
        Else
            pf_NextPage(WizardInvestment, WizardShareIssue)
        End If
    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' Loads only while empty, like the investment grids, so the ticked shareholdings
            ' survive Back and Next.
            If dgShareholding.RowCount = 0 Then pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        ErrorProvider.Clear()
        ' Unlike the share counts on the previous page, the issued-share total must be above zero.
        If IsDBNumberNull(numShareholding.Text) <= 0 Then
            pf_StopPage(WizardShareIssue, numShareholding, "InvalidTotSharedIssued")
        Else
            pf_NextPage(WizardShareIssue, WizardAcquisitionI)
        End If
    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ' Clears the error marks as well, so a mark on the acquisition grid does not linger on
        ' return.
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            ' Loads the available pre-acquisition trial balances for the entity once; the "Select"
            ' column ticked here is read by pf_CountSelected and pf_SelectedAcquisitionRow.
            If dgAcquisitionI.RowCount = 0 Then pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one acquisition trial balance must be ticked.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        ErrorProvider.Clear()
        ' Zero ticks and two or more ticks both stop the page with the same message.
        If pf_CountSelected() <> 1 Then
            pf_StopPage(WizardAcquisitionI, dgAcquisitionI, "W_AcquisitionGoodWillTB")
        Else
            pf_NextPage(WizardAcquisitionI, WizardAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Accumulates in the function's own return variable, which starts at zero; two ticked rows
    ''' return 2.
    ''' </summary>
    Private Function pf_CountSelected() As Integer
        For Each row As DataGridViewRow In dgAcquisitionI.Rows
            If CBool(row.Cells("Select").Value) Then pf_CountSelected += 1
        Next
    End Function

    ''' <summary>
    ''' Returns the first ticked row, or Nothing when none is ticked. It is only called after
    ''' WizardAcquisitionI_CloseFromNext has passed, so the ticked row is the only one.
    ''' </summary>
    Private Function pf_SelectedAcquisitionRow() As DataGridViewRow
        For Each row As DataGridViewRow In dgAcquisitionI.Rows
            If CBool(row.Cells("Select").Value) Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the ticked trial balance; the first balance sheet row with a rate gives the closing
    ''' rate, which numAcqClosingRate_TextChanged spreads over the grid, and the first equity profit
    ''' and loss row with a rate the average rate.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            Dim row As DataGridViewRow = pf_SelectedAcquisitionRow()
            ' gf_WizardAcqInitialize takes the acquisition date as a picker, so a short-lived
            ' DateTimePicker carries the ticked row's Trx_Date and is disposed at the end.
            Dim Acq_Date As New DateTimePicker
            Acq_Date.Value = CDate(row.Cells("Trx_Date").Value)
            ' There is no RowCount guard here, so every forward visit reloads this grid from the
            ' currently ticked trial balance and picks up a different tick on the page before.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, CStr(row.Cells("PreAcqType").Value), 0, "", CStr(row.Cells("EntityHistoryCode").Value))
            For Each tbRow As DataGridViewRow In dgAcquisitionII.Rows
                ' Only rows with a rate above zero count; if no balance-sheet row has one,
                ' numAcqClosingRate keeps its previous text.
                If tbRow.Cells("Type").Value = "BS" AndAlso IsDBNumberNull(tbRow.Cells("Rate").Value) > 0 Then
                    numAcqClosingRate.Text = CStr(tbRow.Cells("Rate").Value)
                    clsExtend.gf_NumBoxFormatNumber(numAcqClosingRate, numAcqClosingRate.DecimalPoint, True)
                    Exit For
                End If
            Next
            For Each tbRow As DataGridViewRow In dgAcquisitionII.Rows
                ' Besides the type, the row's COA_LevelOne_Code must exceed 59; the first such row
                ' with a rate above zero sets numAcqAvrRate, and the scan stops there.
                If tbRow.Cells("Type").Value = "PL" AndAlso tbRow.Cells("COA_LevelOne_Code").Value > 59 AndAlso IsDBNumberNull(tbRow.Cells("Rate").Value) > 0 Then
                    numAcqAvrRate.Text = CStr(tbRow.Cells("Rate").Value)
                    clsExtend.gf_NumBoxFormatNumber(numAcqAvrRate, numAcqAvrRate.DecimalPoint, True)
                    Exit For
                End If
            Next
            Acq_Date.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        ErrorProvider.Clear()
        ' An empty trial-balance grid stops the page with the same message as the tick check on
        ' the previous page.
        If dgAcquisitionII.RowCount = 0 Then
            pf_StopPage(WizardAcquisitionII, dgAcquisitionII, "W_AcquisitionGoodWillTB")
        Else
            ' Moves on to WizardDisposalI.
            pf_NextPage(WizardAcquisitionII, WizardDisposalI)
        End If
    End Sub

    Private Sub WizardRemainShares_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromBack
        ' The remaining-shares page returns to WizardCOA.
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' A gain on the retained stake is booked to the associate investment account, so that account
    ''' is needed when the result is non-zero.
    ''' </summary>
    Private Sub WizardRemainShares_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardRemainShares.CloseFromNext
        ErrorProvider.Clear()
        ' A gain or loss of any sign needs the account; a result of zero lets the page pass
        ' without it.
        If IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) <> 0 AndAlso cboInvestmentAssociates.Text.Trim = "" Then
            pf_StopPage(WizardRemainShares, cboInvestmentAssociates, "NoLevelFourCOA")
        Else
            pf_NextPage(WizardRemainShares, WizardOCI)
        End If
    End Sub

    Private Sub WizardOCI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromBack
        WizardStep0.NextTo(WizardRemainShares)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The NCI percentage comes from the shares held over the shares issued unless overwritten.
    ''' </summary>
    Private Sub WizardOCI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardOCI.ShowFromNext
        ' Each forward visit recomputes the percentage from numSubsiSharePurchase and
        ' numShareholding unless chkOverwrite is ticked. Any change this makes to
        ' numOCIPercentage's text fires numOCIPercentage_TextChanged, which recomputes all three
        ' NCI shares.
        If chkOverwrite.Checked = False Then
            pclsWDisposalGainLoss.gf_InitializeOCIPercentage(IsDBNumberNull(numSubsiSharePurchase.Text), numShareholding, numOCIPercentage)
        End If
    End Sub

    ''' <summary>
    ''' Each OCI line with an amount or tax needs its account and sub-category; the OCI result grid is
    ''' then rebuilt for the progress page.
    ''' </summary>
    Private Sub WizardOCI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromNext
        ErrorProvider.Clear()
        ' OrElse stops at the first incomplete line, so only that line's control is marked.
        ' pf_OCILineMissing sets its own message, which is why the page is held directly rather
        ' than through pf_StopPage.
        If pf_OCILineMissing(numWriteOff, numWriteOffTax, cboGoodwill, cboWriteOffOCISub) OrElse _
           pf_OCILineMissing(numReserve, numReserveTax, cboReserve, cboReserveOCISub) OrElse _
           pf_OCILineMissing(numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub) Then
            WizardOCI.IsValidating = False
            Exit Sub
        End If
        ' The result grids are built before the page moves on, so the progress page opens with
        ' them filled.
        pf_GenerateResult()
        pf_NextPage(WizardOCI, WizardProgress)
    End Sub

    ''' <summary>
    ''' Builds what the progress page shows and saves: the disposal journal and its summary boxes, the
    ''' remaining-shares lines, the retained-earnings workings, the journal entry lines and the OCI
    ''' lines with their NCI parts. Any exception ends the steps and leaves what was filled.
    ''' </summary>
    Private Sub pf_GenerateResult()
        ' nAmount starts at zero and is passed both to gf_Generate_Journal and to the first
        ' gf_IntializeForm call, so the same variable links the two steps.
        Dim nAmount As Double = 0
        Try
            ' The result grids are reset or rebuilt on every call, so going back and returning
            ' rebuilds the whole result from the current inputs.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity)
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgJournalEntry, cboEntity)
            pclsWOCIMinorityShareofProfit.gf_IntializeForm(dgOCIResult)
            dgOCIResult.ReadOnly = True
            With pclsWDisposalGainLoss
                ' gf_Generate_Journal fills dgResult and the total boxes first, because every
                ' later step here reads dgResult.
                .gf_Generate_Journal(dgAcquisitionII, dgResult, dgDisposalII, dgDisposalIII, _
                                     numDisposalProceed, numInvestmentCost, numShareholding, numSharePurchase, numAcqClosingRate, _
                                     txtTotalDebit, txtTotalCredit, cboGoodwill, numWriteOff, numWriteOffTax, numWriteOffNCI, cboAmortised, numAmortised, _
                                     cboReserve, numReserve, numReserveTax, numReserveNCI, cboRealised, cboOtherIncome, numGainLossDisposal, numPercentage, nAmount, _
                                     txtGainLossRemeaurement, txtPostAcqEquityInterest, cboOtherGoodwill, numOtherGoodwill, _
                                     numOtherGoodwillTax, numOtherGoodwillNCI, cboInvestmentAssociates, numRemainTotalGainRemeasurementAmt)
                ' Flips the sign of the displayed goodwill on acquisition: a value of 5,000 is
                ' stored as -5,000.
                numGoodwillAcquisition = IsDBNumberNull(txtGoodwillOnAcquisition.Text) * -1
                .gf_IntializeForm(numDisposalProceed, txtDisposalProceed, txtCostofInvestment, numInvestmentCost, txtDisposalCompany, dgResult, _
                                  txtAcquisition, cboOtherIncome, txtAmortised, numAmortised, txtRemeasurement, txtGainLossRemeaurement, txtPostAcqReserveEquity, txtPostAcqEquityInterest, _
                                  txtOCIItem, numWriteOff, numWriteOffTax, numWriteOffNCI, numReserve, numReserveTax, numReserveNCI, _
                                  numOtherGoodwill, numOtherGoodwillTax, numOtherGoodwillNCI, txtDisposalGroup, numGainLossDisposal, nAmount, numRemainTotalGainRemeasurementAmt, txtRemainRsltGainRemeasurement)
                .gf_IntializeForm(numSharePurchase, numShareholding, dgResult, cboOtherIncome, txtAcquisition, numRemainPostAcqReserve, dgDisposalII, cboRealised, _
                                  txtAmortised, numRemainImpairmentGoodwill, cboAmortised, txtRemeasurement, numRemainGainRemeasurement, txtPostAcqReserveEquity, numRemainPostAcqEquity, _
                                  txtOCIItem, numOCINCITotal, cboMI_PL, txtTotalDebit, txtTotalCredit, cboGainLossInvestmentSubsi, cboRemainRemeasureGainLoss, _
                                  numFairValueRemain, numRemainCOI, cboInvestmentAssociates, numRemainGainRecognised)
                .gf_IntializeGainLossREWorkings(numSharePurchase, numShareholding, txtAcquisition, numRemainPostAcqReserve, dgDisposalII, txtPostAcqReserveEquity, numRemainPostAcqEquity, _
                                                txtOCIItem, numOCINCITotal, numREWorkPostAcq, numREWorkPsotAcqRemainShares, numREWorkCurYrProfit, numREWorkPostAcqPriorSubsi, _
                                                numREWorkPostAcqPriorSubsiRemainShares, numREWorkRErecyclingOCIitems, numREWorkWorkingtotal)
                ' dgResult is locked only after the workings, and gf_initializeJEResult then
                ' builds the journal entry lines from it.
                dgResult.ReadOnly = True
                .gf_initializeJEResult(dgJournalEntry, dgResult, cboOtherIncome)
                ' The OCI result grid is built from the three sub-categories and the amount, tax
                ' and NCI boxes of their lines.
                .gf_InitializeOCIResult(dgOCIResult, cboWriteOffOCISub, numWriteOff, numWriteOffTax, numWriteOffNCI, cboReserveOCISub, numReserve, numReserveTax, numReserveNCI, _
                                        cboOtherGoodwillOCISub, numOtherGoodwill, numOtherGoodwillTax, numOtherGoodwillNCI)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Function pf_OCILineMissing(ByVal numAmount As DrateTix.FMerge_NumberBox, ByVal numTax As DrateTix.FMerge_NumberBox, ByVal cboCOA As DrateTix.FMerge_LookUp, ByVal cboOCISub As DrateTix.FMerge_LookUp) As Boolean
        ' A line with neither amount nor tax needs no account. The account is checked before the
        ' sub-category, which pf_ResetOCISubCat only enables once an account is chosen, so each
        ' line gets at most one mark.
        If IsDBNumberNull(numAmount.Text) = 0 And IsDBNumberNull(numTax.Text) = 0 Then Return False
        If cboCOA.Text.Trim = "" Then
            ErrorProvider.SetError(cboCOA, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return True
        End If
        If cboOCISub.Text.Trim = "" Then
            ErrorProvider.SetError(cboOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the resource message for sErrorKey on the control. The handlers set IsValidating to
    ''' False on each failed check and to True before moving on.
    ''' </summary>
    Private Sub pf_StopPage(ByVal page As DrateTix.UI.Wizard.WizardPage, ByVal ctl As Control, ByVal sErrorKey As String)
        ErrorProvider.SetError(ctl, clsError.resourcesError.GetString(sErrorKey))
        page.IsValidating = False
    End Sub

    ''' <summary>
    ''' The success path of every CloseFromNext: marks the page valid, names the next page, and sets
    ''' IsCancel to True.
    ''' </summary>
    Private Sub pf_NextPage(ByVal page As DrateTix.UI.Wizard.WizardPage, ByVal nextPage As DrateTix.UI.Wizard.WizardPage)
        page.IsValidating = True
        WizardStep0.NextTo(nextPage)
        WizardStep0.IsCancel = True
    End Sub

#End Region

End Class
