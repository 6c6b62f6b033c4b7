' Responds to the enable check box on the goodwill schedule form, but only when the selected type
' is W_PiecemealAcquisitionGoodwill. It switches the goodwill-arising box on or off, resets that
' box's value when switched off, and then has pclsTrxGoodwillScheduleMain recompute the totals
' from the form's controls.
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness
Imports FMergeSecurity

Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

    Private Sub chkEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        ' Every other type ignores the toggle entirely, including the recalculation.
        If cboType.Text("code") = "W_PiecemealAcquisitionGoodwill" Then
            With txtGoodwillArising
                If chkEnable.Checked Then
                    .Enabled = True
                Else
                    .Enabled = False
                End If
            End With

            ' If neither option button is checked, the current text is left as it is.
            If chkEnable.Checked = False Then
                If rbtnOptionOne.Checked Then
                    txtGoodwillArising.Text = "0"
                End If

                If rbtnOptionTwo.Checked Then
                    ' The percentage is divided by 100 before the call, so 60 becomes 0.6;
                    ' FormatNumber with False gives zero decimal places.
                    txtGoodwillArising.Text = FormatNumber(pclsTrxGoodwillScheduleMain.gf_InitializeGoodwillNCIAmt(cboEntity.Text("Fin_Entity_Main_Code"), IsDBNumberNull(cboPerentageShareHolding.Text) / 100), False)
                End If
            End If

            ' This runs after the reset, so the totals use the updated goodwill-arising value on
            ' both check and uncheck.
            With pclsTrxGoodwillScheduleMain
                .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss _
                                     , dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue _
                                     , txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo _
                                     , cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(dtpDate.Value), cboPerentageShareHolding _
                                     , dgResult5, dgResult6 _
                                     , txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany _
                                     , txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total _
                                     , txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
            End With
        End If
    End Sub

End Class
