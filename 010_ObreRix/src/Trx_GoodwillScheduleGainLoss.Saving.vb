' Handles the save, close, print and copy toolbar actions of a goodwill gain/loss schedule form.
' Saving runs a permission check and three validation passes, then `pf_SaveDetail` and
' `pf_SaveDetailExtra` fill the handler's locals through ByRef parameters, and the whole set goes
' to `gf_SaveGoodwill` in a single call. The selected type code decides which form fields are
' read, so any value a type does not use keeps its initial zero or "0". Closing relies on the
' `mblnDirty` flag, which a successful save and a confirmed copy both reset. Printing and copying
' each check their own user rights before doing anything.
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Saves the current entry. The order is fixed: every check must pass before any value is read,
    ''' and the values must all be gathered before the single `gf_SaveGoodwill` call.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' The amount and code locals start at 0 or "0". When the selected type or option skips a
        ' value, that default goes to `gf_SaveGoodwill` unchanged.
        Dim numWriteOffAmt As Double
        Dim numPercentageShareHolding As Double
        Dim numDisposalProceed As Double
        Dim numCostOfInvestment As Double
        Dim numGoodwillAmortised As Double = 0
        Dim numWrittenOff As Double = 0
        Dim numGoodwillReserve As Double = 0
        Dim numGainLossDisposal As Decimal = 0
        Dim numGoodwillOther As Double = 0
        Dim numGainLossRemeasurement As Double = 0
        Dim numPostAcqReserveEquity As Double = 0
        Dim numWrittenOffTax As Double = 0
        Dim numGoodwillReserveTax As Double = 0
        Dim numGoodwillOtherTax As Double = 0
        Dim numWrittenOffNCI As Double = 0
        Dim numGoodwillReserveNCI As Double = 0
        Dim numGoodwillOtherNCI As Double = 0
        Dim numOCIPercentageShareHolding As Double = 0
        Dim numOriPerentageShareHolding As Double = 0
        Dim sFinExtraGoodwillCode As String = "0"
        Dim sFinExtraGoodwillCode2 As String = 0
        Dim sFinExtraNCICode As String = "0"
        Dim numExtraGoodwillAmt As Double = 0
        Dim sFinWriteOffCode As String = "0"
        Dim sFinReserveCode As String = "0"
        Dim sFinOtherGoodwill As String = "0"
        Dim sFinWriteOffOCISub As String = "0"
        Dim sFinWriteOffOCIItem As String = "0"
        Dim sFinReserveOCISub As String = "0"
        Dim sFinReserveOCIItem As String = "0"
        Dim sFinOtherGoodwillOCISub As String = "0"
        Dim sFinOtherGoodwillOCIItem As String = "0"
        Dim sFinInvestmentAssociates As String = "0"
        Dim sFinRemeasureGainLossCOACode As String = "0"
        Dim numFVRemain As Double = 0
        Dim numCOIRemain As Double = 0
        Dim numGainRecognisedRemain As Double = 0
        Dim numPostAcqReserveRemain As Double = 0
        Dim numImpairGDWRemain As Double = 0
        Dim numGRemeasurementRemain As Double = 0
        Dim numPostAcqEquityRemain As Double = 0
        Dim numTotalCarryAmtRemain As Double = 0
        Dim numTotalRemainShares As Double = 0
        Dim blnOCINCIManualInput As Boolean = False
        ' These retained-earnings working values are set only by `pf_SaveDetailExtra`, and only
        ' for the two disposal type codes.
        Dim numREWorkingPostAcq As Double = 0
        Dim numREWorkingPostAcqRemainShares As Double = 0
        Dim numREWorkingCurYrPandL As Double = 0
        Dim numREWorkingPostAcqPriorSubsi As Double = 0
        Dim numREWorkingPostAcqPriorSubsiRemainShares As Double = 0
        Dim numREWorkingRErecyclingOCIitems As Double = 0
        Dim numREWorkingTotal As Double = 0

        ' Every member called with a leading dot below belongs to `pclsTrxGoodwillScheduleMain`.
        With pclsTrxGoodwillScheduleMain
            ' Each check returns early, so nothing is read from the form or saved unless all of
            ' them pass.
            If .gf_ValidateUserSecurities = False Then Exit Sub

            ' The first pass covers the header: entity, type, share holding, aggregate code, date
            ' and the current record code.
            If Not .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode) Then
                Exit Sub
            End If

            ' The second pass covers the detail controls for both disposal layouts: write-off,
            ' reserve and other-goodwill amounts with their tax, accounts and OCI sub-categories,
            ' the option buttons, the piecemeal and remaining-interest fields, and the original
            ' share holding.
            If Not .gf_Validate(fMdiForm.ErrorProvider, cboType, txtOCIAggregateCode, TabDetails, txtGoodwillOnAcquisition, rbtnOptionOne, rbtnOptionTwo, numWriteOff, numWriteOffTax, cboWriteOff, _
                 cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, _
                 cboOtherGoodwillOCISub, numOCIPercentage, dgResult1, numGoodwillImpairmentAmt, cboPiecemealGoodwill, numRemainTotalGainRemeasurementAmt, _
                 cboInvestmentAssociates, cboMI_PL, cboPMDispInvestmentSubsi, numRemeasureGainLossAmt, cboRemainRemeasureGainLoss, cboOriPerentageShareHolding) Then
                Exit Sub
            End If

            ' The third pass checks the two grids against the details tab.
            If .gf_Validate(fMdiForm.ErrorProvider, dgTB1, dgTB2, Nothing, TabDetails) = False Then
                Exit Sub
            End If

            numWriteOffAmt = 0
            ' The goodwill on acquisition is stored with its sign flipped. An entry of 1,500
            ' becomes -1,500.
            numWriteOffAmt = FMergeBusiness.clsExtended.IsDBNumberNull(txtGoodwillOnAcquisition.Text) * -1
            ' The share holding is entered as a percentage and stored as a fraction. "60" becomes
            ' 0.6.
            numPercentageShareHolding = FMergeBusiness.clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100
            ' All arguments are ByRef, so this call overwrites the caller's locals with values
            ' read for the selected type.
            Call pf_SaveDetail(numDisposalProceed, numCostOfInvestment, numWrittenOff, numGoodwillAmortised, numGoodwillReserve, _
                            numGainLossDisposal, numGainLossRemeasurement, numPostAcqReserveEquity, _
                            sFinWriteOffCode, sFinReserveCode, sFinOtherGoodwill, numGoodwillOther, _
                            sFinWriteOffOCISub, numWrittenOffTax, sFinReserveOCISub, numGoodwillReserveTax, _
                            sFinOtherGoodwillOCISub, numGoodwillOtherTax, numOCIPercentageShareHolding, blnOCINCIManualInput, _
                            numWrittenOffNCI, numGoodwillReserveNCI, numGoodwillOtherNCI, sFinExtraGoodwillCode, numExtraGoodwillAmt, _
                            sFinInvestmentAssociates, numFVRemain, numCOIRemain, numPostAcqReserveRemain, numImpairGDWRemain, _
                            numGRemeasurementRemain, numPostAcqEquityRemain, numTotalCarryAmtRemain, numTotalRemainShares, _
                            sFinExtraNCICode, sFinExtraGoodwillCode2, sFinRemeasureGainLossCOACode, numOriPerentageShareHolding, numGainRecognisedRemain)

            ' Fills the seven retained-earnings working locals. They stay 0 unless the type is one
            ' of the two disposal codes.
            Call pf_SaveDetailExtra(numREWorkingPostAcq, numREWorkingPostAcqRemainShares, numREWorkingCurYrPandL, _
                                    numREWorkingPostAcqPriorSubsi, numREWorkingPostAcqPriorSubsiRemainShares, _
                                        numREWorkingRErecyclingOCIitems, numREWorkingTotal)

            ' One call persists the header, the grids, the detail amounts, the account codes and
            ' the working values. On failure nothing below runs: the form keeps its entries and
            ' `mblnDirty` keeps its state, so closing will still prompt.
            If .gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, numPercentageShareHolding, numCostOfInvestment, numDisposalProceed, _
                numWrittenOff, numGoodwillAmortised, numGoodwillReserve, numGainLossDisposal, numWriteOffAmt, txtRemarks.Text, txtAggregateCode2.Text, dgTB1, _
                dgResult1, dgTB2, sFinExtraGoodwillCode, numExtraGoodwillAmt, rbtnOptionOne, rbtnOptionTwo, numGainLossRemeasurement, _
                numPostAcqReserveEquity, sFinWriteOffCode, sFinReserveCode, sFinOtherGoodwill, numGoodwillOther, sFinExtraGoodwillCode2, txtOCIAggregateCode.Text, _
                sFinWriteOffOCISub, sFinWriteOffOCIItem, numWrittenOffTax, sFinReserveOCISub, sFinReserveOCIItem, numGoodwillReserveTax, _
                sFinOtherGoodwillOCISub, sFinOtherGoodwillOCIItem, numGoodwillOtherTax, numOCIPercentageShareHolding, blnOCINCIManualInput, _
                numWrittenOffNCI, numGoodwillReserveNCI, numGoodwillOtherNCI, sFinInvestmentAssociates, numFVRemain, numCOIRemain, _
                numPostAcqReserveRemain, numImpairGDWRemain, numGRemeasurementRemain, numPostAcqEquityRemain, numTotalCarryAmtRemain, _
                numTotalRemainShares, sFinExtraNCICode, Me.Name, sFinRemeasureGainLossCOACode, _
                numREWorkingPostAcq, numREWorkingPostAcqRemainShares, numREWorkingCurYrPandL, numREWorkingPostAcqPriorSubsi, numREWorkingPostAcqPriorSubsiRemainShares, numREWorkingRErecyclingOCIitems, numREWorkingTotal, _
                numOriPerentageShareHolding, numGainRecognisedRemain) = True Then
                ' After a save the form is cleared first. The combos are then reinitialised,
                ' because clearing alone would leave them without their lists.
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboPiecemealGoodwill, cboInvestmentAssociates, cboMI_PL, _
                                                cboPMDispInvestmentSubsi, cboRemainRemeasureGainLoss)
                ' The details tab is brought forward so the next entry starts there.
                tabInfomation.SelectTab("tabpDetails")
                ' The form is marked unchanged so that closing right after a save raises no
                ' unsaved-changes prompt.
                mblnDirty = clsData.Modified.unchange
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the detail amounts and account codes for the selected type into the caller's
    ''' variables. If the type code matches neither branch, every parameter keeps the value the
    ''' caller passed in.
    ''' </summary>
    Private Sub pf_SaveDetail(ByRef numDisposalProceed As Double, ByRef numCostOfInvestment As Double, ByRef numWrittenOff As Double, ByRef numGoodwillAmortised As Double, ByRef numGoodwillReserve As Double, _
                            ByRef numGainLossDisposal As Double, ByRef numGainLossRemeasurement As Double, ByRef numPostAcqReserveEquity As Double, _
                            ByRef sFinWriteOffCode As String, ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String, ByRef numGoodwillOther As Double, _
                            ByRef sFinWriteOffOCISub As String, ByRef numWrittenOffTax As Double, ByRef sFinReserveOCISub As String, ByRef numGoodwillReserveTax As Double, _
                            ByRef sFinOtherGoodwillOCISub As String, ByRef numGoodwillOtherTax As Double, ByRef numOCIPercentageShareHolding As Double, _
                            ByRef blnOCINCIManualInput As Boolean, ByRef numWrittenOffNCI As Double, ByRef numGoodwillReserveNCI As Double, _
                            ByRef numGoodwillOtherNCI As Double, ByRef sFinExtraGoodwillCode As String, ByRef numExtraGoodwillAmt As Double, _
            ByRef sFinInvestmentAssociates As String, ByRef numFVRemain As Double, ByRef numCOIRemain As Double, ByRef numPostAcqReserveRemain As Double, _
            ByRef numImpairGDWRemain As Double, ByRef numGRemeasurementRemain As Double, ByRef numPostAcqEquityRemain As Double, ByRef numTotalCarryAmtRemain As Double, _
            ByRef numTotalRemainShares As Double, ByRef sFinExtraNCICode As String, ByRef sFinExtraGoodwillCode2 As String, ByRef sFinRemeasureGainLossCOACode As String, _
            ByRef numOriPerentageShareHolding As Double, ByRef numGainRecognisedRemain As Double)

        ' The type code is read once and reused for the subsidiary-to-associate check further
        ' down.
        Dim sTypeCode As String = cboType.Text("code")
        Select Case sTypeCode
            ' Both disposal codes share this branch. Only the original share holding, handled at
            ' the end of the branch, differs between them.
            Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss" ' Disposal of Goodwill 
                numDisposalProceed = clsExtended.IsDBNumberNull(txtDisposalProceed.Text)
                ' The cost of investment is negated, so an entry of 2,000 is saved as -2,000. The
                ' disposal proceed keeps its entered sign.
                numCostOfInvestment = clsExtended.IsDBNumberNull(txtCostofInvestment.Text) * -1
                numWrittenOff = clsExtended.IsDBNumberNull(numWriteOff.Text)
                numGoodwillAmortised = clsExtended.IsDBNumberNull(txtAmortised.Text)
                numGoodwillReserve = clsExtended.IsDBNumberNull(numReserve.Text)
                numGainLossDisposal = clsExtended.IsDBNumberNull(txtDisposalGroup.Text)
                numGainLossRemeasurement = clsExtended.IsDBNumberNull(txtRemeasurement.Text)
                numPostAcqReserveEquity = clsExtended.IsDBNumberNull(txtPostAcqReserveEquity.Text)
                ' Account combos give up their `Fin_COA_Code` column. The OCI combos below use
                ' `Fin_OtherSubCategoryCode` instead.
                sFinWriteOffCode = cboWriteOff.Text("Fin_COA_Code")
                sFinReserveCode = cboReserve.Text("Fin_COA_Code")
                sFinOtherGoodwill = cboOtherGoodwill.Text("Fin_COA_Code")
                numGoodwillOther = clsExtended.IsDBNumberNull(numOtherGoodwill.Text)
                sFinWriteOffOCISub = cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")
                numWrittenOffTax = clsExtended.IsDBNumberNull(numWriteOffTax.Text)
                sFinReserveOCISub = cboReserveOCISub.Text("Fin_OtherSubCategoryCode")
                numGoodwillReserveTax = clsExtended.IsDBNumberNull(numReserveTax.Text)
                sFinOtherGoodwillOCISub = cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")
                numGoodwillOtherTax = clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
                ' The OCI percentage is also stored as a fraction. An entry of 40 becomes 0.4.
                numOCIPercentageShareHolding = clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100
                blnOCINCIManualInput = chkOCINCIManualInput.Checked()
                numWrittenOffNCI = clsExtended.IsDBNumberNull(numWriteOffNCI.Text)
                numGoodwillReserveNCI = clsExtended.IsDBNumberNull(numReserveNCI.Text)
                numGoodwillOtherNCI = clsExtended.IsDBNumberNull(numOtherGoodwillNCI.Text)

                '   Disposal Associates
                If clsExtended.IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) <> 0 Then
                    sFinInvestmentAssociates = cboInvestmentAssociates.Text("Fin_COA_Code")
                    sFinRemeasureGainLossCOACode = cboRemainRemeasureGainLoss.Text("Fin_COA_Code")
                    numFVRemain = clsExtended.IsDBNumberNull(numFairValueRemain.Text)
                    numCOIRemain = clsExtended.IsDBNumberNull(numRemainCOI.Text)
                    numGainRecognisedRemain = clsExtended.IsDBNumberNull(numRemainGainRecognised.Text)
                    numPostAcqReserveRemain = clsExtended.IsDBNumberNull(numRemainPostAcqReserve.Text)
                    numImpairGDWRemain = clsExtended.IsDBNumberNull(numRemainImpairmentGoodwill.Text)
                    numGRemeasurementRemain = clsExtended.IsDBNumberNull(numRemainGainRemeasurement.Text)
                    numPostAcqEquityRemain = clsExtended.IsDBNumberNull(numRemainPostAcqEquity.Text)
                    numTotalCarryAmtRemain = clsExtended.IsDBNumberNull(numRemainTotalCarryAmt.Text)
                    ' The total remaining shares takes the same field that the guard above tests,
                    ' so inside this block it is never 0.
                    numTotalRemainShares = clsExtended.IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text)
                End If

                'NCI COA
                sFinExtraNCICode = cboMI_PL.Text("Fin_COA_Code")
                ' OriPercentageShareHoldling - FSA2-921.
                If sTypeCode = "W_DisposalGainLoss_SubsiToAss" Then
                    numOriPerentageShareHolding = clsExtended.IsDBNumberNull(cboOriPerentageShareHolding.Text) / 100
                Else
                    numOriPerentageShareHolding = 0
                End If

            ' Piecemeal disposal reads its own proceed and cost fields. The cost keeps its entered
            ' sign, unlike in the disposal branch.
            Case "W_PiecemealDisposalGainLoss" ' Piecemeal Disposal of Subisdiary
                numDisposalProceed = clsExtended.IsDBNumberNull(txtPiecemealDisposalProceed.Text)
                numCostOfInvestment = clsExtended.IsDBNumberNull(txtPiecemealCostofInvestment.Text)
                ' The piecemeal acquisition amount is negated into the post-acquisition reserve
                ' value. An entry of 300 becomes -300.
                numPostAcqReserveEquity = clsExtended.IsDBNumberNull(txtPiecemealAcquisition.Text) * -1
                ' Option one saves amortisation as 0 and supplies the extra goodwill code and
                ' amount, the second extra code, the other goodwill amount and the remeasurement
                ' amount.
                If rbtnOptionOne.Checked = True Then
                    numGoodwillAmortised = 0
                    sFinExtraGoodwillCode = cboPiecemealGoodwill.Text("Fin_COA_Code")
                    numExtraGoodwillAmt = clsExtended.IsDBNumberNull(numGoodwillImpairmentAmt.Text)
                    sFinExtraGoodwillCode2 = cboPMDispInvestmentSubsi.Text("Fin_COA_Code")
                    numGoodwillOther = clsExtended.IsDBNumberNull(numRemeasureGainLossAmt.Text)
                    numGainLossRemeasurement = clsExtended.IsDBNumberNull(txtAcceretion.Text)
                End If
                ' This is tested separately from option one. If neither option is checked,
                ' amortisation stays at the caller's 0 and the option-one values stay at their
                ' defaults.
                If rbtnOptionTwo.Checked = True Then
                    numGoodwillAmortised = clsExtended.IsDBNumberNull(txtAmortised.Text)
                End If
                numOriPerentageShareHolding = 0 ' Piece meal no original percentage share holding to be used.
        End Select
    End Sub

    ''' <summary>
    ''' Reads the retained-earnings working fields into the caller's variables. For any type other
    ''' than the two disposal codes it leaves them untouched.
    ''' </summary>
    Private Sub pf_SaveDetailExtra(ByRef numREWorkPostAcq As Double, ByRef numREWorkPsotAcqRemainShares As Double, _
                             ByRef numREWorkCurYrProfit As Double, ByRef numREWorkPostAcqPriorSubsi As Double, _
                             ByRef numREWorkPostAcqPriorSubsiRemainShares As Double, ByRef numREWorkRErecyclingOCIitems As Double, ByRef numREWorkWorkingtotal As Double)

        Select Case cboType.Text("code")
            Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss" ' Disposal of Goodwill
                numREWorkPostAcq = clsExtended.IsDBNumberNull(txtREWorkingsPostAcq.Text)
                numREWorkPsotAcqRemainShares = clsExtended.IsDBNumberNull(txtREWorkingsPostAcqRemainShares.Text)
                numREWorkCurYrProfit = clsExtended.IsDBNumberNull(txtREWorkingCurPL.Text)
                numREWorkPostAcqPriorSubsi = clsExtended.IsDBNumberNull(txtREWorkingPostAcqPriorSubsi.Text)
                numREWorkPostAcqPriorSubsiRemainShares = clsExtended.IsDBNumberNull(txtREWorkingPostAcqPriorSubsiRemainShares.Text)
                numREWorkRErecyclingOCIitems = clsExtended.IsDBNumberNull(txtREWorkingrecyclingOCIitems.Text)
                numREWorkWorkingtotal = clsExtended.IsDBNumberNull(txtREworkingsTotal.Text)
        End Select
    End Sub

    ''' <summary>
    ''' While the close prompt and any save it triggers are running, `iClickTime` is 1. It is set
    ''' back to 0 afterwards.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' The current dirty flag is passed in. The returned answer decides whether to save, to
        ' discard the edits, or to do nothing.
        Dim dlgAnswer As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = Windows.Forms.DialogResult.Yes Then
            ' Yes runs the save-and-close handler, so the close depends on that save.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = Windows.Forms.DialogResult.No Then
            ' Reset only after No. After Cancel or a failed save the form stays open with its
            ' edits, so the prompt is raised again.
            mblnDirty = clsData.Modified.unchange
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Builds and shows the report for the current entry, provided the user has view-report rights.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Try
            With pclsTrxGoodwillScheduleMain

                ' UserSecurities Checking
                If .gf_ValidateViewReportUserSecurities() = True Then
                    ' The result grid and the detail controls from both the disposal and the
                    ' piecemeal layouts are handed over. The report takes its values from those
                    ' controls.
                    .GenerateReport(dgResult1, cboType, cboPerentageShareHolding, txtDisposalProceed, txtCostofInvestment, txtDisposalCompany, txtAmortised, _
                                    txtRemeasurement, txtPostAcqReserveEquity, txtOCIItem, txtDisposalGroup, txtPiecemealDisposalProceed, txtPiecemealCostofInvestment, _
                                    txtPiecemealDisposalCompany, rbtnOptionOne, rbtnOptionTwo, txtPiecemealAmortised, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, _
                                    txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss)

                    ' The report is processed into a new report container under the main MDI
                    ' window, using the type, entity and date.
                    .gf_ProcessReport(fMdiForm.ErrorProvider, My.Forms.mdiMain, New MelbeTor.Rpt_Container, cboType, cboEntity, dtpDate)
                End If
            End With
        Catch ex As Exception
            ' Any failure while building or showing the report ends here. The main window's
            ' cursor is set back to default and the error message is shown.
            My.Forms.mdiMain.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the form from its loaded record after the user confirms, so the entries stay on
    ''' screen but no longer carry a record code.
    ''' </summary>
    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim msg As DialogResult

        ' Copying needs batch-process rights. Without them the handler returns before any prompt
        ' appears.
        If pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        ' In VB a Nothing string compares equal to an empty one, so the prompt appears only when a
        ' record code is actually held.
        If sFinGoodwillCode <> Nothing Then
            msg = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
            If msg = Windows.Forms.DialogResult.Yes Then
                ' With the code cleared, the delete flag and dirty flag are reset and any
                ' validation marks are removed. The copied values stay in the controls.
                sFinGoodwillCode = Nothing
                iDeleteDirty = 0
                mblnDirty = clsData.Modified.unchange
                fMdiForm.ErrorProvider.Clear()
            End If
        End If
    End Sub

End Class
