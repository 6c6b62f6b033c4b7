' Rebuilds the goodwill schedule form's layout for the schedule type chosen in cboType, keyed on
' that combo's Code column. It first puts back every tab page hidden by the previous refresh and
' restores their design order from each page's Tag. It then resets labels, panels, radio buttons,
' combo texts and numeric fields to one common baseline. A final Select Case hides the tabs the
' chosen type does not use, parking them in colRemovedTabs so the next refresh can restore them,
' retitles the remaining tabs, shows that type's panels and asks pclsTrxGoodwillScheduleMain to
' set up the result grids for a named layout. Because colRemovedTabs carries state from one call
' to the next, the restore step has to run before any type-specific removal.
Option Strict Off
Option Explicit On

Imports ObreRix.Common
Imports DrateTix

Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

#Region "refresh"

    ''' <summary>
    ''' Safe to call again and again: each call starts by undoing the previous call's tab removals.
    ''' The set of visible tabs therefore depends only on the current code, not on which type was
    ''' shown before. Tab captions and txtRemarks are only set by some branches and are not reset
    ''' here.
    ''' </summary>
    Private Sub gf_refreshFrom()
        ' Holds the page's Tag converted to Integer, which is used as the page's target position
        ' in the tab collection.
        Dim lintTagID As Integer

        With cboType
            ' Runs the change-status initialisation for thirteen of the codes handled further
            ' down. The same thirteen codes are tested again for the second aggregate code field.
            Select Case .Text("Code")
                'Intialize the data - Start
                Case "W_AcquisitionGoodwill", "W_ComputationMinorityInterest", "W_ComputationMinorityInterestPL", _
                "W_MinorityInterestForexExchangeReserve", "W_MinorityInterestDisposal", "W_PiecemealAcquisitionGoodwill", _
                "W_ComputationMIPnLForPMAcqTB", "W_ComputationMIExchangeReservePMAcqTB", "W_PiecemealAssociatedDisposal", "W_AssociatedGoodwill", _
                "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq", "W_PiecemealMinorityInterestDisposal"


                    ' Receives the form itself. Because it runs before the baseline resets below,
                    ' any control it changes that is also reset below ends up with the baseline
                    ' value.
                    pclsTrxGoodwillScheduleMain.gf_Initialize_ChangeStatusProcess(Me)
            End Select
        End With

        ' An empty code hides the whole tab control. The final Select has no case for an empty
        ' code, so no page is removed for it either.
        If cboType.Text("Code") = "" Then
            TabDetails.Visible = False
        Else
            TabDetails.Visible = True
        End If

        ' Adds every page parked by the last refresh. This must happen before the branches below,
        ' because they look pages up by key, e.g. TabPages("TabTB2"), to rename them, and a page
        ' still removed would not be found there.
        For Each mobjTabpage As TabPage In colRemovedTabs
            TabDetails.Controls.Add(mobjTabpage)
        Next

        ''Initialise the ORDER of TABBEDPAGE
        For Each mobjTabpage As TabPage In TabDetails.TabPages
            ' Tag must hold the page's intended zero-based position. With Option Strict Off, the
            ' Object Tag converts to Integer implicitly.
            lintTagID = mobjTabpage.Tag
            ' Re-added pages were appended at the end, so this moves each one back to its slot.
            ' For example, a page whose Tag is 1 that was appended last is put back at index 1.
            TabDetails.TabPages(lintTagID) = mobjTabpage
        Next

        ' Starts the user on the first page after the layout has changed.
        TabDetails.SelectedTab = TabDetails.TabPages(0)
        ' Cleared only after the restore, so that the list then holds only the pages this call
        ' removes. Without clearing, earlier pages would be added a second time on the next
        ' refresh.
        colRemovedTabs.Clear()

        ' Baseline: trial balance grids are editable and all three rate rows are shown. Branches
        ' below lock grids or hide rows only for their own type.
        dgTB1.ReadOnly = False : dgTB2.ReadOnly = False : dgTB3.ReadOnly = False
        lblTB1ClosingRate.Visible = True : lblTB1AvrRate.Visible = True : numTB1ClosingRate.Visible = True : numTB1AvrRate.Visible = True
        lblTB2ClosingRate.Visible = True : lblTB2AvrRate.Visible = True : numTB2ClosingRate.Visible = True : numTB2AvrRate.Visible = True
        lblTB3ClosingRate.Visible = True : lblTB3AvrRate.Visible = True : numTB3ClosingRate.Visible = True : numTB3AvrRate.Visible = True
        pnlCostofInv.Visible = False : pnlGoodwill.Visible = False
        pnlMI.Visible = False : pnlEx.Visible = False : pnlInvAss.Visible = False : pnlMethod.Visible = False : pnlMIMeasureFairValue.Visible = False
        pnlGoodwillArising.Visible = False : pnlPieAcqNetAmount.Visible = False : pnlMIArising.Visible = False : pnlShareInfor.Visible = False
        ' The OCI aggregate code panel and the OCI panel are visible by default. Every other panel
        ' here starts hidden and is switched on per type.
        pnlNote.Visible = False : pnlPMDispGoodwill.Visible = False : pnlOCIAggregateCode.Visible = True : pnlNCIPercentage.Visible = False : pnlNCIPL.Visible = False
        pnlOCI.Visible = True : pnlOCINCIPercentage.Visible = False : chkOCINCIManualInput.Visible = False : chkOCINCIManualInput.Checked = False
        ' The captions are reset because W_PiecemealAcquisitionGoodwill relabels both options. The
        ' baseline leaves neither option checked.
        rbtnOptionOne.Checked = False : rbtnOptionOne.Text = "Share of net assets" : rbtnOptionTwo.Checked = False : rbtnOptionTwo.Text = "Measured at fair value"
        rbtnAssociates.Checked = False : rbtnJVEquity.Checked = False : chkEnable.Checked = False
        ' These captions are changed by W_AcquisitionGoodwill_PreSubsiShares,
        ' W_PiecemealAssociatedDisposal and the associated goodwill types, so they are restored
        ' here first.
        lblInvestment.Text = "Cost of Investment" : lblPercentageSub.Text = "% of Shareholding"
        lblPercentageInv.Text = "" : lblPercentageInv.Visible = False : cboPercentageInv.Visible = False
        cboInvComp.Visible = False

        ' Same thirteen codes as the first Select. W_PiecemealMIDisposalChangeStatus is handled in
        ' the final Select but is not listed here, so the second aggregate code stays hidden for
        ' it.
        If (cboType.Text("Code") = "W_AcquisitionGoodwill") Or (cboType.Text("Code") = "W_ComputationMinorityInterest") Or (cboType.Text("Code") = "W_ComputationMinorityInterestPL") Or _
                    (cboType.Text("Code") = "W_MinorityInterestForexExchangeReserve") Or (cboType.Text("Code") = "W_MinorityInterestDisposal") Or (cboType.Text("Code") = "W_PiecemealAcquisitionGoodwill") _
                    Or (cboType.Text("Code") = "W_ComputationMIPnLForPMAcqTB") Or (cboType.Text("Code") = "W_ComputationMIExchangeReservePMAcqTB") _
                    Or (cboType.Text("Code") = "W_PiecemealAssociatedDisposal") Or (cboType.Text("Code") = "W_AssociatedGoodwill") _
                    Or (cboType.Text("Code") = "W_AcquisitionGoodwill_PreSubsiShares") Or (cboType.Text("Code") = "W_AssociatedGoodwill_PMAcq") _
                    Or (cboType.Text("Code") = "W_PiecemealMinorityInterestDisposal") Then
            lblAggregateCode2.Visible = True : txtAggregateCode2.Visible = True
        Else
            lblAggregateCode2.Visible = False : txtAggregateCode2.Visible = False
        End If
        ' Hidden for every type, then shown again only for W_AcquisitionGoodwill.
        lblControllingStakePremium.Visible = False : txtControllingStakePremium.Visible = False

        ' Only the associated goodwill types turn the copy button back on.
        tlbBsForm.ShowCopyButton = False

        ' Re-enabled here because the acquisition goodwill group disables it.
        numTB1AvrRate.Enabled = True
        ' Combos are emptied and numeric fields set to "0", so amounts entered under a previous
        ' type are not carried into the new one.
        cboEx.Text = "" : cboGoodwill.Text = "" : cboInvAss.Text = "" : cboInvComp.Text = "" : cboMI.Text = "" : cboMIEx.Text = "" : cboPercentageInv.Text = "" : cboMIMeasureFairValue.Text = ""
        cboMIArising.Text = "" : cboInvestmentAssociatesJVEquity.Text = "" : cboGainRossAssociates.Text = "" : cboPMDispGoodwill.Text = ""
        cboResult5MI.Text = "" : numSharePurchase.Text = "0" : numShareDisposal.Text = "0" : numBalance.Text = "0"
        txtResult5Total.Text = "0" : txtResult5Percentage.Text = "0" : txtResult5Compute.Text = "0" : txtResult5Rate.Text = "0" : txtResult5MI.Text = "0"
        cboWriteOff.Text = "" : numWriteOff.Text = "0" : numWriteOffTax.Text = "0"
        cboReserve.Text = "" : numReserve.Text = "0" : numReserveTax.Text = "0"
        cboOtherGoodwill.Text = "" : numOtherGoodwill.Text = "0" : numOtherGoodwillTax.Text = "0"
        numOCIAmountTotal.Text = "0" : numOCITaxTotal.Text = "0" : numOCINCITotal.Text = "0"
        cboMI_PL.Text = ""

        ' Each branch follows the same pattern: retitle kept tabs, move unused tabs into
        ' colRemovedTabs, show panels, then initialise result grids. The grids are set up with a
        ' layout name and "LC" or "FC".
        Select Case cboType.Text("Code")
            Case "W_AcquisitionGoodwill", "W_PiecemealAcquisitionGoodwill", "W_AcquisitionGoodwill_PreSubsiShares" 'to Group the common tab pages
                TabDetails.TabPages("TabTB1").Text = "Acquisition/Piecemeal Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    ' Eight pages are hidden for this group. TabTB1, TabGoodwillResult and any
                    ' page not named here stay.
                    If (mobjTabpage.Name = "TabTB2") Or (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or _
                        (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                        (mobjTabpage.Name = "TabOCIItem") Then
                        ' Recorded before removal so the restore loop at the start of the next
                        ' refresh can bring the page back.
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next

                pnlCostofInv.Visible = True : pnlGoodwill.Visible = True
                ' The average rate field stays visible but cannot be edited for all three
                ' acquisition types. W_PiecemealAcquisitionGoodwill then hides the whole TB1 rate
                ' row.
                numTB1AvrRate.Enabled = False

                If cboType.Text("Code") = "W_PiecemealAcquisitionGoodwill" Then
                    lblTB1ClosingRate.Visible = False : lblTB1AvrRate.Visible = False
                    numTB1ClosingRate.Visible = False : numTB1AvrRate.Visible = False

                    ' Reuses the method radio buttons with piecemeal captions. The first option is
                    ' preselected.
                    rbtnOptionOne.Checked = True : rbtnOptionOne.Text = "As goodwill on consolidation" : rbtnOptionTwo.Text = "As amount transferred to equity"
                    pnlMethod.Visible = True

                    ' The piecemeal type uses the "PiecemealGoodwill" layout with "LC". The other
                    ' two types in this group use "Goodwill" with "FC".
                    pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "PiecemealGoodwill", "LC")
                Else
                    If cboType.Text("Code") = "W_AcquisitionGoodwill" Then
                        lblControllingStakePremium.Visible = True : txtControllingStakePremium.Visible = True
                    End If
                    If cboType.Text("Code") = "W_AcquisitionGoodwill_PreSubsiShares" Then
                        lblInvestment.Text = "Fair value of shares held prior to subsidiary status"
                    End If
                    pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "Goodwill", "FC")
                End If
            Case "W_AssociatedGoodwill", "W_AssociatedGoodwill_PMAcq"
                ' Only the associated goodwill types show the copy button.
                tlbBsForm.ShowCopyButton = True

                TabDetails.TabPages("TabTB1").Text = "Associated Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabTB2") Or (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or _
                            (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                            (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next
                pnlCostofInv.Visible = True : pnlGoodwill.Visible = True
                ' lblPercentageInv is reused as the caption for cboInvComp. cboPercentageInv stays
                ' hidden from the baseline.
                lblPercentageInv.Text = "Investment Company" : lblPercentageInv.Visible = True : cboInvComp.Visible = True

                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "Goodwill", "FC")
            Case "W_ComputationMinorityInterest"
                TabDetails.TabPages("TabTB1").Text = "Acquisition Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabTB2") Or (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or _
                                (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                                (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next

                ' Captions match the baseline, but here the first option is checked and the method
                ' panel is shown.
                rbtnOptionOne.Checked = True : rbtnOptionOne.Text = "Share of net assets" : rbtnOptionTwo.Text = "Measured at fair value"
                pnlMethod.Visible = True

                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "Goodwill", "FC")
            ' W_PiecemealMIDisposalChangeStatus appears only in this case, so it gets this layout
            ' without the change-status initialisation or the second aggregate code.
            Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus" 'to Group the common tab pages
                TabDetails.TabPages("TabTB1").Text = "Disposal Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabTB2") Or (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or _
                                (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                                (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next

                lblTB1ClosingRate.Visible = False : lblTB1AvrRate.Visible = False
                numTB1ClosingRate.Visible = False : numTB1AvrRate.Visible = False

                pnlMI.Visible = True : pnlPMDispGoodwill.Visible = True

                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "PieceMIDisposal", "LC")
            Case "W_ComputationMinorityInterestPL"
                TabDetails.TabPages("TabTB1").Text = "Piecemeal Trial Balance"
                TabDetails.TabPages("TabTB2").Text = "Previous Trial Balance"
                ' For this type the result is shown on TabNCI. TabGoodwillResult is hidden below
                ' instead.
                TabDetails.TabPages("TabNCI").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or _
                        (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabGoodwillResult") Or (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next

                lblAggregateCode2.Visible = True : txtAggregateCode2.Visible = True
                ' Both trial balances are read-only for this type.
                dgTB1.ReadOnly = True : dgTB2.ReadOnly = True

                ' Unlike the goodwill types, this one fills dgResult8 with the "MIPLNew" layout.
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult8, "MIPLNew", "FC")
            Case "W_ComputationMIPnLForPMAcqTB"
                TabDetails.TabPages("TabTB1").Text = "Piecemeal Trial Balance"
                TabDetails.TabPages("TabTB2").Text = "Previous Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or _
                        (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next
                pnlMI.Visible = True
                lblTB1ClosingRate.Visible = False : lblTB1AvrRate.Visible = False
                numTB1ClosingRate.Visible = False : numTB1AvrRate.Visible = False
                lblTB2ClosingRate.Visible = False : lblTB2AvrRate.Visible = False
                numTB2ClosingRate.Visible = False : numTB2AvrRate.Visible = False

                ' Uses the same "MIDisposal" layout and "LC" as W_MinorityInterestDisposal, and
                ' hides the same pages.
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "MIDisposal", "LC")
            Case "W_MinorityInterestForexExchangeReserve"
                TabDetails.TabPages("TabTB1").Text = "Piecemeal Trial Balance"
                TabDetails.TabPages("TabTB2").Text = "Trial Balance"
                ' The result is shown on TabMIEx, which is kept, while TabGoodwillResult is
                ' hidden.
                TabDetails.TabPages("TabMIEx").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabGoodwillResult") Or (mobjTabpage.Name = "TabTB3") Or (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or _
                        (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                        (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next
                dgTB1.ReadOnly = True : dgTB2.ReadOnly = True
                lblAggregateCode2.Visible = True : txtAggregateCode2.Visible = True

                ' Two result grids are initialised for this type, dgResult3 and dgResult4, each
                ' with its own layout name.
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult3, "MIExchange", "FC")
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult4, "MIExchange2", "FC")
            Case "W_MinorityInterestDisposal"
                TabDetails.TabPages("TabTB1").Text = "Diposal Trial Balance"
                TabDetails.TabPages("TabTB2").Text = "Acquisition Trial Balance"
                TabDetails.TabPages("TabGoodwillResult").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or _
                                (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next

                lblTB1ClosingRate.Visible = False : lblTB1AvrRate.Visible = False
                numTB1ClosingRate.Visible = False : numTB1AvrRate.Visible = False
                lblTB2ClosingRate.Visible = False : lblTB2AvrRate.Visible = False
                numTB2ClosingRate.Visible = False : numTB2AvrRate.Visible = False

                pnlMI.Visible = True

                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult1, "MIDisposal", "LC")
            Case "W_ComputationMIExchangeReservePMAcqTB"
                ' The only type that keeps TabTB3, so all three trial balance pages are retitled.
                TabDetails.TabPages("TabTB1").Text = "Previous Trial Balance"
                TabDetails.TabPages("TabTB2").Text = "Piecemean Trial Balance"
                TabDetails.TabPages("TabTB3").Text = "Trial Balance"
                TabDetails.TabPages("TabMIEx").Text = "Result"

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    If (mobjTabpage.Name = "TabGoodwillResult") Or _
                        (mobjTabpage.Name = "TabInfo") Or (mobjTabpage.Name = "TabPostacquisitionreserve") Or (mobjTabpage.Name = "TabPiecemealAssResult") Or (mobjTabpage.Name = "TabNCI") Or _
                        (mobjTabpage.Name = "TabOCIItem") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next
                ' All three trial balances are read-only.
                dgTB1.ReadOnly = True : dgTB2.ReadOnly = True : dgTB3.ReadOnly = True

                ' Same two grids as W_MinorityInterestForexExchangeReserve, but with the "_335"
                ' layout names.
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult3, "MIExchange_335", "FC")
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult4, "MIExchange2_335", "FC")
            Case "W_PiecemealAssociatedDisposal"
                TabDetails.TabPages("TabTB1").Text = "Post Acq Journal 2 (Disp TB)"
                TabDetails.TabPages("TabTB2").Text = "Post Acq Journal 1"
                TabDetails.TabPages("TabPostacquisitionreserve").Text = "Post Acquisition Reserve Result"
                TabDetails.TabPages("TabPiecemealAssResult").Text = "Result"

                ' Preselects the associates option for this disposal type.
                rbtnAssociates.Checked = True

                For Each mobjTabpage As TabPage In TabDetails.TabPages
                    ' TabPostacquisitionreserve, TabPiecemealAssResult and TabOCIItem are kept for
                    ' this type.
                    If (mobjTabpage.Name = "TabGoodwillResult") Or (mobjTabpage.Name = "TabInfo") Or _
                        (mobjTabpage.Name = "TabMIEx") Or (mobjTabpage.Name = "TabTB3") Or (mobjTabpage.Name = "TabNCI") Then
                        colRemovedTabs.Add(mobjTabpage)
                        TabDetails.Controls.Remove(mobjTabpage)
                    End If
                Next
                lblPercentageSub.Text = "Percentage"
                ' Shown as a hint for the percentage field. For example, disposing of 200 shares
                ' out of 800 held gives 200 / 800 = 0.25.
                txtRemarks.Text = "Percentage = Total no of shares disposed / Total no of shares held prior to disposal"
                lblTB1ClosingRate.Visible = False : lblTB1AvrRate.Visible = False
                numTB1ClosingRate.Visible = False : numTB1AvrRate.Visible = False
                lblTB2ClosingRate.Visible = False : lblTB2AvrRate.Visible = False
                numTB2ClosingRate.Visible = False : numTB2AvrRate.Visible = False

                ' The result grid dgResult5 uses the "DisposalAssociates" layout with "LC".
                pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(dgTB1, dgTB2, dgTB3, dgResult5, "DisposalAssociates", "LC")
                ' The two further grids dgResult6 and dgResult7 are set up through the
                ' associates-specific initialiser, each passed True.
                pclsTrxGoodwillScheduleMain.gf_InitializeAssociatesDGV(dgResult6, True)
                pclsTrxGoodwillScheduleMain.gf_InitializeAssociatesDGV(dgResult7, True)
        End Select

    End Sub

#End Region

End Class
