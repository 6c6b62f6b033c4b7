' Runs the goodwill schedule computations on this form and keeps their totals in step with user
' edits. The Generate click first checks batch-process security, the type and rate fields, and
' then the trade grids. It then uses the selected schedule type code to pick one of the helper
' object's result routines, which fills one or more result grids, and switches to the matching
' tab. It ends with the same gf_TotalDebitCredit call that the Validated handlers make, so typed
' amounts and generated results share one totals routine. Other handlers copy the TB1 closing rate
' into the grid and compute the remaining share balance.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeControl
Imports FMergeWizard
Imports DrateTix
Imports ValsaNo
Imports FMergeSecurity
Imports MelbeTor
Partial Public Class Trx_GoodwillScheduleMain : Inherits bsForm

  ''' <summary>
  ''' The checks run in order: security, then the type and rate fields, then the grid data. Any
  ''' failure exits before the cursor changes, so no result grid or total is touched.
  ''' </summary>
  Private Sub ImgbtnGenerate_Click(ByVal sender As System.Object) Handles ImgbtnGenerate.Click
    With pclsTrxGoodwillScheduleMain
      If Not .gf_ValidateBatchProcessUserSecurities Then Exit Sub
      ' Receives the type combo, the tab control and the closing and average rate boxes of all
      ' three TB tabs.
      If .gf_Validate(fMdiForm.ErrorProvider, _
                      Me.cboType, _
                      Me.numTB1ClosingRate, _
                      Me.TabDetails, _
                      Me.numTB1AvrRate, _
                      Me.numTB2ClosingRate, _
                      Me.numTB2AvrRate, _
                      Me.numTB3ClosingRate, _
                      Me.numTB3AvrRate _
                      ) = False Then
        Exit Sub
      End If

      'validation for trade data
      If Not .gf_Validate(fMdiForm.ErrorProvider, Me.dgTB1, Me.dgTB2, dgTB3, Me.TabDetails) Then
        Exit Sub
      End If
      ' The wait cursor is set only after every check has passed, and it is reset after the totals
      ' call at the end.
      Me.Cursor = Cursors.WaitCursor
      ' Clears error marks left on controls by an earlier failed attempt, now that this attempt
      ' has passed validation.
      fMdiForm.ErrorProvider.Clear()

      ' The code column of the type combo decides the branch. A code that matches no case skips
      ' generation but still reaches the totals call below.
      Dim lvType As String = cboType.Text("code")
      Select Case lvType
        Case "W_AcquisitionGoodwill", "W_AssociatedGoodwill", "W_ComputationMinorityInterest", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
          ' The shareholding is typed as a percentage and passed as a fraction, so 60 becomes 0.6.
          ' The type code is passed as well because five types share this routine.
          .gf_generateresult(Me.dgResult1, Me.dgTB1, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, lvType)
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabGoodwillResult")
        Case "W_PiecemealAcquisitionGoodwill"
          .gf_generateresult_PiecemealGW(Me.dgResult1, Me.dgTB1, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100)
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabGoodwillResult")
        Case "W_MinorityInterestDisposal"
          ' Disposal also needs the second TB grid, the transaction date and the entity main code.
          .gf_generateresult3(Me.dgResult1, Me.dgTB1, Me.dgTB2, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, Me.dtpDate, Me.cboEntity.Text("Fin_Entity_Main_Code"))
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabGoodwillResult")
        Case "W_ComputationMinorityInterestPL"
          ' Passes two fractions, shareholding and investment percentage: entries of 80 and 20
          ' give 0.8 and 0.2. The output goes to dgResult8 on the NCI tab.
          .gf_generateresult2(Me.dgResult8, Me.dgTB1, Me.dgTB2, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, IsDBNumberNull(Me.cboPercentageInv.Text) / 100, "W_ComputationMinorityInterestPL")
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabNCI")
        Case "W_ComputationMIPnLForPMAcqTB"
          ' Uses the same routine as the previous case, told apart by the type string, but writes
          ' to dgResult1 on the goodwill result tab.
          .gf_generateresult2(Me.dgResult1, Me.dgTB1, Me.dgTB2, _
                              IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, _
                              IsDBNumberNull(Me.cboPercentageInv.Text) / 100, "W_ComputationMIPnLForPMAcqTB")
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabGoodwillResult")

        Case "W_MinorityInterestForexExchangeReserve"
          ' Fills two grids, dgResult3 and dgResult4, which are shown on the MI exchange tab.
          .gf_generateresult4(Me.dgResult3, Me.dgResult4, Me.dgTB1, Me.dgTB2, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100)
          Me.dgResult3.Focus()
          Me.TabDetails.SelectTab("TabMIEx")
        Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"
          ' Both piecemeal disposal types share this routine, and lvType tells them apart.
          .gf_generateresult5(Me.dgResult1, Me.dgTB1, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, Me.dtpDate, Me.cboEntity.Text("Fin_Entity_Main_Code"), lvType)
          Me.dgResult1.Focus()
          Me.TabDetails.SelectTab("TabGoodwillResult")
        Case "W_ComputationMIExchangeReservePMAcqTB"
          ' This is the only branch that reads all three TB grids.
          .gf_generateresult7(Me.dgResult3, Me.dgResult4, Me.dgTB1, Me.dgTB2, Me.dgTB3, IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100)
          Me.dgResult3.Focus()
          Me.TabDetails.SelectTab("TabMIEx")
        Case "W_PiecemealAssociatedDisposal"
          ' Fills result grids 5 to 7 and the OCI box, using the associates option and two account
          ' combos. Focus then moves to the disposal proceeds box for the next entry.
          .gf_generateresult8(Me.dgResult5, _
                              Me.dgResult6, _
                              Me.dgResult7, _
                              Me.dgTB1, _
                              Me.dgTB2, _
                              IsDBNumberNull(Me.cboPerentageShareHolding.Text) / 100, _
                              Me.rbtnAssociates, _
                              Me.cboGainRossAssociates, _
                              Me.cboInvestmentAssociatesJVEquity, _
                              Me.txtResultOCI)
          Me.txtPiecemealDisposalProceed.Focus()
          Me.TabDetails.SelectTab("TabPiecemealAssResult")

      End Select
      ' Recomputes the totals from every result grid and entry box after any generation. The same
      ' argument list appears in two Validated handlers, so a change here must be made in all
      ' three places.
      .gf_TotalDebitCredit(Me.txtGoodwill, _
                           Me.txtLocalInvestment, _
                           Me.txtMI, Me.cboType, _
                           Me.txtMIEx, Me.txtEx, Me.txtInvAss, _
                           Me.dgResult1, Me.dgResult3, Me.dgResult4, _
                           Me.txtMIMeasuredFairValue, Me.txtGoodwillArising, Me.txtPieAcqNetAmount, _
                           Me.chkEnable, Me.rbtnOptionOne, Me.rbtnOptionTwo, _
                           Me.cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(Me.dtpDate.Value), _
                           Me.cboPerentageShareHolding, Me.dgResult5, Me.dgResult6, _
                           Me.txtPAcquisition, Me.txtPiecemealAcquisition, Me.txtPiecemealCostofInvestment, _
                           Me.txtPiecemealDisposalCompany, Me.txtPiecemealDisposalProceed, Me.txtPiecemealDisposalGroup, _
                           Me.numPMDispGoodwillImpairmentAmt, Me.dgResult8, Me.txtResult5Total, _
                           Me.txtResult5Percentage, Me.txtResult5Compute, Me.txtResult5Rate, _
                           Me.txtResult5MI, Me.txtResultOCI, Me.rbtnAssociates)
      Me.Cursor = Cursors.Default
    End With
  End Sub

  Private Sub numTB1ClosingRate_TextChanged(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles numTB1ClosingRate.TextChanged
    ' For these acquisition types, the average rate is set to follow the closing rate.
    Select Case Me.cboType.Text("Code")
      Case "W_AcquisitionGoodwill", "W_PiecemealAcquisitionGoodwill", "W_AcquisitionGoodwill_PreSubsiShares"
        Me.numTB1AvrRate.Text = IsDBNumberNull(Me.numTB1ClosingRate.Text)
    End Select
    With dgTB1
      If .Rows.Count > 0 Then
        ' Every TB1 row's column 4 is overwritten with the raw closing-rate text, so any per-row
        ' rate is replaced on each edit.
        For i As Integer = 0 To .Rows.Count - 1
          With .Rows(i)
            .Cells(4).Value = Me.numTB1ClosingRate.Text
          End With
        Next
      End If
    End With
  End Sub

  Private Sub txtControllingStakePremium_Validated(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) Handles txtControllingStakePremium.Validated
    ' Rewrites the entry in number format when the user leaves the box.
    Me.txtControllingStakePremium.Text = FormatNumber(IsDBNumberNull(Me.txtControllingStakePremium.Text))

  End Sub

  Private Sub txtGoodwillArising_Validated(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) Handles txtGoodwillArising.Validated
    ' Reformats first and then recomputes the totals, because the totals call reads this box.
    Me.txtGoodwillArising.Text = FormatNumber(IsDBNumberNull(Me.txtGoodwillArising.Text))
    With pclsTrxGoodwillScheduleMain
      .gf_TotalDebitCredit(Me.txtGoodwill, _
                          Me.txtLocalInvestment, _
                          Me.txtMI, Me.cboType, _
                          Me.txtMIEx, Me.txtEx, Me.txtInvAss, _
                          Me.dgResult1, Me.dgResult3, Me.dgResult4, _
                          Me.txtMIMeasuredFairValue, Me.txtGoodwillArising, Me.txtPieAcqNetAmount, _
                          Me.chkEnable, Me.rbtnOptionOne, Me.rbtnOptionTwo, _
                          Me.cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(Me.dtpDate.Value), _
                          Me.cboPerentageShareHolding, Me.dgResult5, Me.dgResult6, _
                          Me.txtPAcquisition, Me.txtPiecemealAcquisition, Me.txtPiecemealCostofInvestment, _
                          Me.txtPiecemealDisposalCompany, Me.txtPiecemealDisposalProceed, Me.txtPiecemealDisposalGroup, _
                          Me.numPMDispGoodwillImpairmentAmt, Me.dgResult8, Me.txtResult5Total, _
                          Me.txtResult5Percentage, Me.txtResult5Compute, Me.txtResult5Rate, _
                          Me.txtResult5MI, Me.txtResultOCI, Me.rbtnAssociates)
    End With
  End Sub

  ''' <summary>
  ''' Balance equals purchased shares minus the size of the disposal, whatever sign the disposal was
  ''' typed with. For example, a purchase of 1000 with a disposal of -300 or 300 gives 700.
  ''' </summary>
  Private Sub pf_ComputeAvailableShares(ByVal sender As Object, ByVal e As EventArgs) _
          Handles numShareDisposal.TextChanged, _
          numSharePurchase.TextChanged
    ' Any exception is swallowed, so the balance box keeps its previous value.
    Try

      Dim lvBalance As Double = 0
      Dim lvShareDisposal As Double = IsDBNumberNull(Me.numShareDisposal.Text)
      If lvShareDisposal < 0 Then lvShareDisposal = lvShareDisposal * -1
      lvBalance = (IsDBNumberNull(Me.numSharePurchase.Text)) - lvShareDisposal
      Me.numBalance.Text = FormatNumber(lvBalance)

    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Four entry boxes share this handler and recompute the totals when the user leaves any of them.
  ''' Unlike the goodwill-arising handler, it does not reformat the text.
  ''' </summary>
  Private Sub textbox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPiecemealCostofInvestment.Validated, txtPiecemealDisposalProceed.Validated, txtLocalInvestment.Validated, numPMDispGoodwillImpairmentAmt.Validated
    With pclsTrxGoodwillScheduleMain
      .gf_TotalDebitCredit(Me.txtGoodwill, _
                           Me.txtLocalInvestment, _
                           Me.txtMI, Me.cboType, _
                           Me.txtMIEx, Me.txtEx, Me.txtInvAss, _
                           Me.dgResult1, Me.dgResult3, Me.dgResult4, _
                           Me.txtMIMeasuredFairValue, Me.txtGoodwillArising, Me.txtPieAcqNetAmount, _
                           Me.chkEnable, Me.rbtnOptionOne, Me.rbtnOptionTwo, _
                           Me.cboEntity.Text("Fin_Entity_Main_Code"), gf_Period(Me.dtpDate.Value), _
                           Me.cboPerentageShareHolding, Me.dgResult5, Me.dgResult6, _
                           Me.txtPAcquisition, Me.txtPiecemealAcquisition, Me.txtPiecemealCostofInvestment, _
                           Me.txtPiecemealDisposalCompany, Me.txtPiecemealDisposalProceed, Me.txtPiecemealDisposalGroup, _
                           Me.numPMDispGoodwillImpairmentAmt, Me.dgResult8, Me.txtResult5Total, _
                           Me.txtResult5Percentage, Me.txtResult5Compute, Me.txtResult5Rate, _
                           Me.txtResult5MI, Me.txtResultOCI, Me.rbtnAssociates)
    End With
  End Sub
End Class
