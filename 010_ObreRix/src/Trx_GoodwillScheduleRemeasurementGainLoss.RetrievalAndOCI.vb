' Loads a goodwill schedule record into the form, runs result generation for the selected type,
' and keeps the OCI section consistent as amounts change. Text-change handlers on the write-off,
' reserve and other-goodwill amounts and their taxes drive three calculations. The first is a
' rounded net OCI result. The second is an NCI share derived from numOCIPercentage unless manual
' input is ticked. The third is the amount, tax and NCI column totals. pf_OCITotal is the shared
' end point of the NCI calculation and of manual NCI edits, and it marks the form modified each
' time it runs.
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeControl
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

#Region "Methods, Functions and Procedures"
	''' <summary>
	''' Passes sFinGoodwillCode with the form's input controls, grids and total boxes to
	''' gf_RetrieveRecord. The returned flag is tested but nothing follows either way, so a failed
	''' retrieval leaves the form unchanged. Any exception is shown to the user instead of
	''' propagating.
	''' </summary>
	Private Sub RetrieveFormData()
		Try
			With pclsTrxGoodwillScheduleMain
				If .gf_RetrieveRecord(sFinGoodwillCode, cboEntity, cboType, cboInvComp, cboPerentageShareHolding _
									  , txtRemarks, txtAggregateCode2, dtpDate _
										, numWriteOff, numReserve, cboWriteOff, cboReserve, cboOtherGoodwill, numOtherGoodwill _
										, txtOCIAggregateCode, cboWriteOffOCISub, numWriteOffTax, cboReserveOCISub, numReserveTax _
										, cboOtherGoodwillOCISub, numOtherGoodwillTax, numOCIPercentage, chkOCINCIManualInput _
										  , numWriteOffNCI, numReserveNCI, numOtherGoodwillNCI, cboOtherIncome, cboAccImpairment _
										  , cboInvestmentAssociates, cboShareOfResult, cboFairValueGainLoss, numFairValueRemain _
										  , numRemainCOI, numRemainFVTPLCompBF, numRemainFVTPLCompCurYear, numRemainPostAcqReserve _
										  , numRemainPostAcqReserveCurYr, numRemainImpairmentGoodwill, cboOCIAccCode _
										  , numRemainFVReserveCompLvl, numRecognisedCompLvl, chkRecognisedCompLvl, numAdjRemeasurementBeforeOCIGrp _
										  , dgTB1, dgResult1, dgResult2, numTB1TotalDebit, numTB1TotalCredit, numVariance _
										  , numResult1TotalDebit, numResult1TotalCredit, numResult2TotalDebit, numResult2TotalCredit _
										  , cboInvestmentSubsidiary, cboShareOfTax, numResult2ShareofResultDebit, numResult2ShareofResultCredit _
										  , numResult2ShareofTaxDebit, numResult2ShareofTaxCredit _
										  , cboOthOtherIncome, cboOthInvestmentAssociates _
										  , numOthFairValueRemain, numOthRemainCOI, numOthRemainFVTPLCompBF, numOthRemainFVTPLCompCurYear, numOthRemainFVReserveCompLvl _
										  , chkOthRecognisedCompLvl, numOthRecognisedCompLvl, numOthAdjRemeasurementBeforeOCIGrp, cboOthInvestmentSubsidiary) Then
				End If
			End With
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try

	End Sub

  ''' <summary>
  ''' Checks batch-process user rights, then validates the dgTB1 grid through the reversal journal
  ''' schedule object before any work. Only the W_ReMeasurementGainLossPreSubsi type produces
  ''' results here.
  ''' </summary>
  Private Sub ImgbtnGenerate_Click(ByVal sender As System.Object) Handles ImgbtnGenerate.Click
	Dim strAccountType As String

	With pclsTrxGoodwillScheduleMain
		' Each failed check exits before the wait cursor is set, so these exits need no cursor
		' reset.
		If .gf_ValidateBatchProcessUserSecurities() = False Then Exit Sub
		With pclsTrxReversalJournalScheduleMain
			If .gf_Validate(fMdiForm.ErrorProvider, dgTB1, TabDetails) = False Then Exit Sub
		End With
		Me.Cursor = Cursors.WaitCursor
		fMdiForm.ErrorProvider.Clear()

		' Picks the branch from the type combo's code column rather than its display text.
		strAccountType = cboType.Text("code")
		Select Case strAccountType
			Case "W_ReMeasurementGainLossPreSubsi"
				' Both the investment-in-associates and share-of-result accounts must validate on
				' the account code tab. If either fails, nothing is generated, but the cursor is
				' still restored below.
				If .gf_Validate(fMdiForm.ErrorProvider, cboInvestmentAssociates, TabDetails, "TabAccountCode") = True Then
					If .gf_Validate(fMdiForm.ErrorProvider, cboShareOfResult, TabDetails, "TabAccountCode") = True Then
						.gf_generateresult9(dgTB1, dgResult1, dgResult2, dtpDate, cboInvestmentAssociates _
												  , numResult1TotalDebit, numResult1TotalCredit, numResult2TotalDebit, numResult2TotalCredit _
												  , numRemainPostAcqReserve, numRemainPostAcqReserveCurYr, cboShareOfResult _
												  , cboShareOfTax, numResult2ShareofResultDebit, numResult2ShareofResultCredit _
												  , numResult2ShareofTaxDebit _
															, numResult2ShareofTaxCredit)
						' Called directly with no sender or event arguments once the result grids
						' and their debit and credit totals are filled. The gain result tab is
						' then brought forward.
						Call gf_CurrentYrTotal_TextChanged(Nothing, Nothing)
						TabDetails.SelectTab("TabGainResult")
					End If
				End If
			' For the other-investment type, only the result tab is shown and no generation call
			' is made.
			Case "W_ReMeasureGainLossOthInvPreSubsi"
				TabDetails.SelectTab("TabOthGainResult")

		End Select
		Me.Cursor = Cursors.Default
	End With

  End Sub

  ''' <summary>
  ''' Rebuilds the net OCI figure shown in both numResultOtherCI and numOthResultOtherCI from three
  ''' amount-less-tax pairs, each rounded to a whole number before summing. Example: write-off
  ''' 1000.4 less tax 200 gives 800, and reserve 500.5 less 0 gives 500 because Math.Round rounds
  ''' halves to even. Other goodwill 300 less 50 gives 250, so the result is 1550.
  ''' </summary>
  Private Sub gf_sumtxtOCIItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWriteOff.TextChanged, numReserve.TextChanged _
  , numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged, numReserveTax.TextChanged, numWriteOffTax.TextChanged
  Dim dblWriteOff As Double
  Dim dblReserve As Double
  Dim dblGoodWill As Double
  Try
	' Unlike the NCI handlers below, this one does nothing while blnFormLoad is True.
	If blnFormLoad = True Then Exit Sub
	mblnDirty = clsData.Modified.Yes
	numResultOtherCI.Text = "0"

	dblWriteOff = clsExtended.IsDBNumberNull(numWriteOff.Text) - clsExtended.IsDBNumberNull(numWriteOffTax.Text)
	dblWriteOff = Math.Round(dblWriteOff)

	dblReserve = clsExtended.IsDBNumberNull(numReserve.Text) - clsExtended.IsDBNumberNull(numReserveTax.Text)
	dblReserve = Math.Round(dblReserve)

	dblGoodWill = clsExtended.IsDBNumberNull(numOtherGoodwill.Text) - clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
	dblGoodWill = Math.Round(dblGoodWill)

	' The Double sum is converted to text implicitly, then read back and reformatted through
	' clsExtended.FormatNumber.
	numResultOtherCI.Text = dblWriteOff + dblReserve + dblGoodWill
	numResultOtherCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numResultOtherCI.Text), False)

	numOthResultOtherCI.Text = dblWriteOff + dblReserve + dblGoodWill
	numOthResultOtherCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOthResultOtherCI.Text), False)
  Catch ex As Exception
  End Try


  End Sub

  ''' <summary>
  ''' Unless NCI input is manual, sets the write-off NCI to the net write-off times the OCI
  ''' percentage, without rounding. Example: 1000 less 200 at 25 percent gives 200. Totals are
  ''' refreshed either way.
  ''' </summary>
  Private Sub pf_ComputeWriteOffOCINCIAmtTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWriteOff.TextChanged, numWriteOffTax.TextChanged
	Dim dblComputeAmt As Double
	Try
	  If chkOCINCIManualInput.Checked = False Then
		dblComputeAmt = 0
		dblComputeAmt = clsExtended.IsDBNumberNull(numWriteOff.Text) - clsExtended.IsDBNumberNull(numWriteOffTax.Text)
		dblComputeAmt = dblComputeAmt * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
		numWriteOffNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblComputeAmt), False)
	  End If

	  pf_OCITotal()
	Catch ex As Exception

	End Try
  End Sub

  ''' <summary>
  ''' Applies the write-off rule to the reserve pair: 500 less tax 100 at 40 percent makes
  ''' numReserveNCI 160.
  ''' </summary>
  Private Sub pf_ComputeReserveOCINCIAmtTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numReserve.TextChanged, numReserveTax.TextChanged
	Dim dblComputeAmt As Double
	Try
	  If chkOCINCIManualInput.Checked = False Then
		dblComputeAmt = 0
		dblComputeAmt = clsExtended.IsDBNumberNull(numReserve.Text) - clsExtended.IsDBNumberNull(numReserveTax.Text)
		dblComputeAmt = dblComputeAmt * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
		numReserveNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblComputeAmt), False)
	  End If

	  pf_OCITotal()
	Catch ex As Exception

	End Try

  End Sub

  ''' <summary>
  ''' Applies the same rule to the other-goodwill pair, writing numOtherGoodwillNCI.
  ''' </summary>
  Private Sub pf_ComputeOtherGoodwillOCINCIAmtTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged
	Dim dblComputeAmt As Double
	Try
	  If chkOCINCIManualInput.Checked = False Then
		dblComputeAmt = 0
		dblComputeAmt = clsExtended.IsDBNumberNull(numOtherGoodwill.Text) - clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
		dblComputeAmt = dblComputeAmt * (clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100)
		numOtherGoodwillNCI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblComputeAmt), False)
	  End If
	  pf_OCITotal()
	Catch ex As Exception

	End Try

  End Sub

  ''' <summary>
  ''' A changed percentage is reapplied to all three NCI amounts, and each call ends in pf_OCITotal,
  ''' so the totals are recomputed three times. When manual input is ticked, the NCI boxes keep
  ''' their values and only the totals refresh.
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
  ''' Sums the amount, tax and NCI columns separately into their total boxes without rounding, and
  ''' flags the form as modified.
  ''' </summary>
  Private Sub pf_OCITotal()
	Dim dblAmountTotal As Double
	Dim dblTaxTotal As Double
	Dim dblNCITotal As Double
	mblnDirty = clsData.Modified.Yes
	dblAmountTotal = clsExtended.IsDBNumberNull(numWriteOff.Text) + clsExtended.IsDBNumberNull(numReserve.Text) + clsExtended.IsDBNumberNull(numOtherGoodwill.Text)
	dblTaxTotal = clsExtended.IsDBNumberNull(numWriteOffTax.Text) + clsExtended.IsDBNumberNull(numReserveTax.Text) + clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
	dblNCITotal = clsExtended.IsDBNumberNull(numWriteOffNCI.Text) + clsExtended.IsDBNumberNull(numReserveNCI.Text) + clsExtended.IsDBNumberNull(numOtherGoodwillNCI.Text)

	numOCIAmountTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblAmountTotal), False)
	numOCITaxTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblTaxTotal), False)
	numOCINCITotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblNCITotal), False)
  End Sub

  ''' <summary>
  ''' Totals follow a manually typed NCI amount once focus leaves the box and it validates.
  ''' </summary>
  Private Sub pf_CompitedNCITextValidated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWriteOffNCI.Validated, numReserveNCI.Validated, numOtherGoodwillNCI.Validated
	pf_OCITotal()
  End Sub


#End Region

End Class
