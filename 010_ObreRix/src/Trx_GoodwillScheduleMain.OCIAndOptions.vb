' Works out the OCI figures on the goodwill schedule form. For each of three items (write-off,
' reserve, other goodwill) it takes the gross amount minus tax, and from that it derives a rounded
' OCI result and an NCI share at the OCI percentage. Typing in an amount, tax or percentage box
' recalculates the NCI boxes, unless manual NCI input is on, and then refreshes the totals through
' pf_OCITotal. When txtResultOCI or an option or transaction-type radio button changes, the whole
' debit/credit result is recalculated through pclsTrxGoodwillScheduleMain.gf_TotalDebitCredit,
' which receives the form's controls.
#Region "Import"
Imports System.ComponentModel
Imports FMergeBusiness.clsTrxGoodwillScheduleMain
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness
#End Region

Partial Public Class Trx_GoodwillScheduleMain
   Inherits bsForm

#Region "TextChanged"
   '3 events to handle
   '1. OCI TextChangeValidate (by using the function)
   '2. OCI Percentage  TextChangeValidate (by using the function)
   '3. NCI TextChangeValidate (by using the function)



   '1.change WriteOff, Reserve Other Goodwill (amount-tax=na amount)
   Private Sub gf_sumtxtOCIItem(ByVal sender As Object, ByVal e As EventArgs) Handles numWriteOffTax.TextChanged, numReserveTax.TextChanged, numOtherGoodwillTax.TextChanged, numWriteOff.TextChanged, numReserve.TextChanged, numOtherGoodwill.TextChanged
      ' Any exception is swallowed, so a bad value leaves txtResultOCI as it was and no error is
      ' shown.
      Try
         ' While the form is loading, txtResultOCI is not touched, so loaded values do not trigger
         ' a recalculation.
         If blnFormLoad Then Exit Sub
         mblnDirty = Modified.Yes
         Dim dblTotal As Double = 0
         Dim dblWriteOff As Double = 0
         Dim dblReserve As Double = 0
         Dim dblOtherGoodwill As Double = 0

         ' Each item's net is amount minus tax, and IsDBNumberNull turns an empty box into a
         ' number. For example, a write-off of 1000 with tax of 250.4 gives 749.6, which
         ' Math.Round makes 750 (a half goes to the nearest even whole number).
         dblWriteOff = IsDBNumberNull(numWriteOff.Text) - IsDBNumberNull(numWriteOffTax.Text)
         dblWriteOff = Math.Round(dblWriteOff)

         dblReserve = IsDBNumberNull(numReserve.Text) - IsDBNumberNull(numReserveTax.Text)
         dblReserve = Math.Round(dblReserve)

         dblOtherGoodwill = IsDBNumberNull(numOtherGoodwill.Text) - IsDBNumberNull(numOtherGoodwillTax.Text)
         dblOtherGoodwill = Math.Round(dblOtherGoodwill)

         ' Each item is rounded on its own before the sum. With write-off 750, reserve 500 - 100 =
         ' 400 and other goodwill 0, the result is 1150.
         txtResultOCI.Text = CStr(dblWriteOff + dblReserve + dblOtherGoodwill)

         ' The text is set twice, raw and then formatted, so txtResultOCI_TextChanged can run
         ' gf_TotalDebitCredit twice for one edit.
         txtResultOCI.Text = FormatNumber(IsDBNumberNull(txtResultOCI.Text))


      Catch ex As Exception
      End Try
   End Sub

   '2 WriteOff
   Private Sub pf_ComputeWriteOffOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numWriteOff.TextChanged, numWriteOffTax.TextChanged
      ' These handlers share their events with gf_sumtxtOCIItem, but they make no form-load check,
      ' so they also run while loading.
      Try
         ' In manual input mode the typed NCI amount must stay as entered, so only the totals
         ' are recalculated.
         If chkOCINCIManualInput.Checked = True Then Call pf_OCITotal() : Exit Sub

         Dim dblTotal As Double = 0

         ' NCI share = (amount - tax) * percentage / 100. For example, (1000 - 200) * 30 / 100 =
         ' 240. Unlike the OCI result, it is not rounded before formatting.
         dblTotal = IsDBNumberNull(numWriteOff.Text) - IsDBNumberNull(numWriteOffTax.Text)
         dblTotal = dblTotal * (IsDBNumberNull(numOCIPercentage.Text) / 100)
         ' Writing to the NCI box overwrites anything typed there, which is why manual mode
         ' returns before this point.
         numWriteOffNCI.Text = FormatNumber(IsDBNumberNull(dblTotal))
         Call pf_OCITotal()
      Catch ex As Exception
      End Try
   End Sub

   '3 Reserve
   Private Sub pf_ComputeReserveOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numReserve.TextChanged, numReserveTax.TextChanged
      Try
         ' Same rule as the write-off handler: in manual mode only the totals are refreshed.
         If chkOCINCIManualInput.Checked = True Then Call pf_OCITotal() : Exit Sub
         Dim dblTotal As Double = 0
         ' Reserve NCI = (reserve - reserve tax) * OCI percentage / 100.
         dblTotal = IsDBNumberNull(numReserve.Text) - IsDBNumberNull(numReserveTax.Text)
         dblTotal = dblTotal * (IsDBNumberNull(numOCIPercentage.Text) / 100)
         numReserveNCI.Text = FormatNumber(IsDBNumberNull(dblTotal))
         Call pf_OCITotal()
      Catch ex As Exception

      End Try
   End Sub
   '4.OtherGoodwill
   Private Sub pf_ComputeOtherGoodwillOCINCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged
      Try
         ' Same rule as the write-off handler: in manual mode only the totals are refreshed.
         If chkOCINCIManualInput.Checked = True Then Call pf_OCITotal() : Exit Sub
         Dim dblTotal As Double = 0
         ' Other-goodwill NCI = (amount - tax) * OCI percentage / 100.
         dblTotal = IsDBNumberNull(numOtherGoodwill.Text) - IsDBNumberNull(numOtherGoodwillTax.Text)
         dblTotal = dblTotal * (IsDBNumberNull(numOCIPercentage.Text) / 100)
         numOtherGoodwillNCI.Text = FormatNumber(IsDBNumberNull(dblTotal))
         Call pf_OCITotal()
      Catch ex As Exception
      End Try
   End Sub


   ''' <summary>
   ''' A new percentage changes all three NCI shares, so each item handler is called directly. They
   ''' ignore sender and e, so Nothing is passed. In manual mode each call only refreshes the
   ''' totals.
   ''' </summary>
   Private Sub numOCIPercentage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOCIPercentage.TextChanged
      Try
         pf_ComputeWriteOffOCINCIAmtTextChanged(Nothing, Nothing)
         pf_ComputeReserveOCINCIAmtTextChanged(Nothing, Nothing)
         pf_ComputeOtherGoodwillOCINCIAmtTextChanged(Nothing, Nothing)
      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Adds up the gross amounts, the taxes and the NCI boxes into their three total boxes. Unlike
   ''' txtResultOCI, these totals are gross and unrounded. It has no Try block, so errors go back to
   ''' the caller.
   ''' </summary>
   Private Sub pf_OCITotal()
      mblnDirty = Modified.Yes

      Dim dblTotal As Double = 0
      Dim dblOCITaxTotal As Double = 0
      Dim dblOCINCITotal As Double = 0
      'OCI Total
      dblTotal = IsDBNumberNull(numWriteOff.Text) + IsDBNumberNull(numReserve.Text) + IsDBNumberNull(numOtherGoodwill.Text)
      dblOCITaxTotal = IsDBNumberNull(numWriteOffTax.Text) + IsDBNumberNull(numReserveTax.Text) + IsDBNumberNull(numOtherGoodwillTax.Text)
      ' The NCI total reads the boxes as they stand, so it reflects either computed or hand-typed
      ' values.
      dblOCINCITotal = IsDBNumberNull(numWriteOffNCI.Text) + IsDBNumberNull(numReserveNCI.Text) + IsDBNumberNull(numOtherGoodwillNCI.Text)

      numOCIAmountTotal.Text = FormatNumber(IsDBNumberNull(dblTotal))
      numOCITaxTotal.Text = FormatNumber(IsDBNumberNull(dblOCITaxTotal))
      numOCINCITotal.Text = FormatNumber(IsDBNumberNull(dblOCINCITotal))
   End Sub

   ''' <summary>
   ''' In manual mode the NCI boxes are typed by the user. Totals are refreshed when the box is left
   ''' (Validated), not on each keystroke.
   ''' </summary>
   Private Sub pf_CompitedNCITextValidated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWriteOffNCI.Validated, numReserveNCI.Validated, numOtherGoodwillNCI.Validated
      Call pf_OCITotal()
   End Sub
#End Region

   ''' <summary>
   ''' The OCI result is one of the inputs to the overall debit/credit totals, so every change to it
   ''' recalculates the full result.
   ''' </summary>
   Private Sub txtResultOCI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResultOCI.TextChanged
      pclsTrxGoodwillScheduleMain.gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)

   End Sub


   Private Sub rbtnOptionOne_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnOptionOne.CheckedChanged
      rbtnObj_CheckedChanged(rbtnOptionOne, cboType)
   End Sub

   Private Sub rbtnOptionTwo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnOptionTwo.CheckedChanged
      rbtnObj_CheckedChanged(rbtnOptionTwo, cboType)
   End Sub
   ''' <summary>
   ''' Shows or hides panels by the chosen lookup code. Both option buttons route here, and a call
   ''' for a button that has just been unchecked hides every panel for that code, so the final
   ''' layout rests on the checked button's call.
   ''' </summary>
   Private Sub rbtnObj_CheckedChanged(ByRef rbtnObj As RadioButton, ByRef cboType As DrateTix.FMerge_LookUp)
      Select Case cboType.Text("code")

         ' Minority interest computation: option one shows only the MI panel, and option two shows
         ' the fair-value and goodwill panels instead.
         Case "W_ComputationMinorityInterest"
            If rbtnObj.Checked Then
               Select Case rbtnObj.Name
                  Case rbtnOptionOne.Name
                     pnlMIMeasureFairValue.Visible = False
                     pnlGoodwill.Visible = False
                     pnlMI.Visible = True
                  Case rbtnOptionTwo.Name
                     pnlMIMeasureFairValue.Visible = True
                     pnlGoodwill.Visible = True
                     pnlMI.Visible = False
               End Select
            Else
               pnlMIMeasureFairValue.Visible = False
               pnlGoodwill.Visible = False
               pnlMI.Visible = False
            End If

         ' Piecemeal acquisition: unless chkEnable is ticked, txtGoodwillArising is reset to 0 or
         ' filled with a computed default whenever the option changes.
         Case "W_PiecemealAcquisitionGoodwill"

            If rbtnObj.Checked Then
               Select Case rbtnObj.Name
                  Case rbtnOptionOne.Name
                     pnlGoodwillArising.Visible = False
                     pnlGoodwill.Visible = True
                     pnlPieAcqNetAmount.Visible = False
                     pnlMIArising.Visible = False
                     If chkEnable.Checked = False Then
                        txtGoodwillArising.Text = "0"
                     End If
                  Case rbtnOptionTwo.Name
                     pnlGoodwillArising.Visible = True
                     pnlGoodwill.Visible = False
                     pnlPieAcqNetAmount.Visible = True
                     pnlMIArising.Visible = True
                     If chkEnable.Checked = False Then
                        ' The shareholding box holds a percentage, so 60 is passed as 0.6 together
                        ' with the entity's main code.
                        txtGoodwillArising.Text = FormatNumber(pclsTrxGoodwillScheduleMain.gf_InitializeGoodwillNCIAmt(cboEntity.Text("Fin_Entity_Main_Code"), IsDBNumberNull(cboPerentageShareHolding.Text) / 100))

                     End If
               End Select
            Else
               pnlGoodwillArising.Visible = False
               pnlGoodwill.Visible = False
               pnlPieAcqNetAmount.Visible = False
               pnlMIArising.Visible = False
               If chkEnable.Checked = False Then
                  txtGoodwillArising.Text = "0"
               End If

            End If
            ' Only the piecemeal acquisition case recalculates totals here. The minority interest
            ' case changes visibility only, and other codes do nothing.
            pclsTrxGoodwillScheduleMain.gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
      End Select


   End Sub


   Private Sub rbtnAssociates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnAssociates.CheckedChanged
      rbtnTransactionType_CheckedChanged(cboType)

   End Sub

   Private Sub rbtnJVEquity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnJVEquity.CheckedChanged

      rbtnTransactionType_CheckedChanged(cboType)
   End Sub

   ''' <summary>
   ''' Only for piecemeal associated disposal does switching between associates and JV/equity
   ''' matter. The third result grid is rebuilt first, because the totals that follow read the
   ''' regenerated grids.
   ''' </summary>
   Private Sub rbtnTransactionType_CheckedChanged(ByRef cboType As DrateTix.FMerge_LookUp)
      Select Case cboType.Text("code")

         Case "W_PiecemealAssociatedDisposal"

            ' The share percentage is again converted to a fraction (for example, 40 becomes 0.4),
            ' and the radio button decides which associate or JV/equity lookups apply.
            pclsTrxGoodwillScheduleMain.gf_generateresult8(dgResult5, dgResult6, dgResult7, dgTB1, dgTB2, IsDBNumberNull(cboPerentageShareHolding.Text) / 100, rbtnAssociates, cboGainRossAssociates, cboInvestmentAssociatesJVEquity, txtResultOCI)

            pclsTrxGoodwillScheduleMain.gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)


         Case Else

      End Select

   End Sub

#Region "OCI3 NCI ManualInput"
   ''' <summary>
   ''' Turning manual input off locks the NCI boxes and recomputes them from the percentage, which
   ''' discards any typed values. Turning it on only unlocks the boxes and keeps the last computed
   ''' values as a starting point.
   ''' </summary>
   Private Sub chkOCINCIManualInput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOCINCIManualInput.CheckedChanged
      If chkOCINCIManualInput.Checked = False Then
         numWriteOffNCI.ReadOnly = True
         numReserveNCI.ReadOnly = True
         numOtherGoodwillNCI.ReadOnly = True

         pf_ComputeWriteOffOCINCIAmtTextChanged(Nothing, Nothing)
         pf_ComputeReserveOCINCIAmtTextChanged(Nothing, Nothing)
         pf_ComputeOtherGoodwillOCINCIAmtTextChanged(Nothing, Nothing)
      Else
         numWriteOffNCI.ReadOnly = False
         numReserveNCI.ReadOnly = False
         numOtherGoodwillNCI.ReadOnly = False

      End If
   End Sub
#End Region

End Class
