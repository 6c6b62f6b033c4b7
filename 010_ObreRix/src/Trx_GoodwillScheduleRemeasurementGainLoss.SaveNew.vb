' Saves the goodwill remeasurement gain/loss entry from the "save and new" toolbar button, then
' resets the form for the next entry. Control runs through a chain of checks: user securities, two
' header and detail validations, and a reversal-journal grid validation. For the two remeasurement
' types it builds a read-only journal grid, and after computing the shareholding fraction it
' passes a large set of local values first to pf_SaveDetail and then to gf_SaveGoodwill, in that
' order. Every step depends on the shared blnOK flag, so any failure stops the rest and leaves the
' user's input in place.
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

#Region "Save"

    ''' <summary>
    ''' Runs on the ToolBarbtnSaveNNew_Click event of tlbBsForm. pclsTrxGoodwillScheduleMain is used
    ''' for validation, saving and form reset, while separate objects handle the reversal-journal
    ''' check and journal generation.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        ' The string amounts start as "0" and are handed through pf_SaveDetail to gf_SaveGoodwill,
        ' so anything pf_SaveDetail does not set reaches the save as "0".
        Dim strGoodwillCode As String = "0"
        Dim strRelatedToCode As String = ""
        Dim strscrRemainPostAcqReserveCurYr As String = "0"
        Dim strscrRemainFVTPLCompCurYear As String = "0"
        Dim strscrRemainImpairmentGoodwill As String = "0"
        Dim strscrResultOthercI As String = "0"
        Dim strscrResultImpairmentGoodwill As String = "0"
        Dim strscrResultPostAcqReserveCurYr As String = "0"
        Dim strscrResultPostAcqReserve As String = "0"
        Dim strscrResultTotalRemeasurementCompany As String = "0"
        Dim strscrResultFVTPLCompCurYear As String = "0"
        Dim strscrResultFVTPLCompBF As String = "0"
        Dim strscrRemainFVReserveCompLvl As String = "0"
        Dim strscrAdjRemeasurementBeforeOCIGrp As String = "0"
        Dim strscrRecognisedCompLvl As String = "0"
        Dim strscrResultFVReserveCompLvl As String = "0"
        Dim strscrResult2ShareofResultDebit As String = "0"
        Dim strscrResult2ShareofResultCredit As String = "0"
        Dim strscrResult2ShareofTaxDebit As String = "0"
        ' Despite the dec prefix, these are Double values starting at 0, and they travel the same
        ' path as the string amounts.
        Dim decPercentageShareHolding As Double = 0
        Dim decWriteOff As Double = 0 'numWriteOff
        Dim decReserve As Double = 0 'numReserve
        Dim decWriteOffTax As Double = 0 'writeofftax
        Dim decReserveTax As Double = 0 'reservetax
        Dim decGainOnGoodwillImp As Double = 0
        Dim decFVTPLCompCurYear As Double = 0
        Dim decFVReserveCompLvl As Double = 0
        Dim decPostAcqReserve As Double = 0
        Dim decPostAcqReserveCurYr As Double = 0
        Dim decOtherGoodwill As Double = 0
        Dim decOtherGoodwillTax As Double = 0
        Dim decResultOtherCI As Double = 0
        Dim decResultPostAcqReserve As Double = 0
        Dim decResultPostAcqReserveCurYr As Double = 0
        Dim decResultTotalRemeasurementCompany As Double = 0
        Dim decResultFVTPLCompCurYear As Double = 0
        Dim decResultFVTPLCompBF As Double = 0
        Dim decResultImpairmentGoodwill As Double = 0
        Dim decResultFVReserveCompLvl As Double = 0
        Dim decRemainFVReserveCompLvl As Double = 0
        Dim decAdjRemeasurementBeforeOCIGrp As Double = 0
        Dim decRecognisedCompLvl As Double = 0
        Dim decResult2ShareofResultCredit As Double = 0
        Dim decResult2ShareofResultDebit As Double = 0
        Dim decResult2ShareofTaxCredit As Double = 0
        ' bol26 goes to both pf_SaveDetail and gf_SaveGoodwill, while bol24 goes only to
        ' gf_SaveGoodwill.
        Dim bol24 As Boolean = False
        Dim bol26 As Boolean = False
        ' dec31 and dec32 stay 0 unless the type is W_ReMeasurementGainLossPreSubsi, the only case
        ' that reads them.
        Dim dec31 As Double = 0 ' Impact result Live Column 3 number1
        Dim dec32 As Double = 0
        Dim strType As String
        Dim blnOK As Boolean

        With pclsTrxGoodwillScheduleMain
            ' The security check runs first; each later step runs only while blnOK is still True.
            blnOK = .gf_ValidateUserSecurities(True)
            If blnOK Then
                ' This first validation covers the header inputs: entity, type, shareholding,
                ' aggregate code, date and the goodwill code.
                blnOK = .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode)
            End If
            If blnOK Then
                ' This second gf_Validate call receives the account combos and amount fields for
                ' every type. It also gets TabDetails, likely so it can point the ErrorProvider at
                ' the right tab.
                blnOK = .gf_Validate(fMdiForm.ErrorProvider, cboType, txtOCIAggregateCode, cboInvComp, cboOtherIncome, TabDetails, cboInvestmentAssociates, numRemainImpairmentGoodwill, cboAccImpairment, numRemainFVTPLCompCurYear, cboFairValueGainLoss, numRemainPostAcqReserveCurYr, cboShareOfResult, numWriteOff, numWriteOffTax, cboWriteOff, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub, numRemainFVReserveCompLvl, cboOCIAccCode, cboInvestmentSubsidiary, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
            End If
            If blnOK Then
                ' The reversal journal grid dgTB1 is checked by a different object,
                ' pclsTrxReversalJournalScheduleMain, before anything is generated or saved.
                blnOK = pclsTrxReversalJournalScheduleMain.gf_Validate(fMdiForm.ErrorProvider, dgTB1, TabDetails)
            End If
            If blnOK Then
                ' The branch is chosen by the type's code column, not its display text.
                strType = cboType.Text("code")

                ' Any other type code skips journal generation here, but it still goes on to the
                ' percentage calculation and the save.
                Select Case strType
                    Case "W_ReMeasurementGainLossPreSubsi"
                        ' This is net share of result, debit minus credit; for example, a debit of
                        ' 500 and a credit of 200 give dec31 = 300.
                        dec31 = clsExtended.IsDBNumberNull(numResult2ShareofResultDebit.Text) - _
                                    clsExtended.IsDBNumberNull(numResult2ShareofResultCredit.Text) 'total number in aforementioned table increased by this amount
                        ' The same net figure for tax: debit minus credit gives dec32.
                        dec32 = clsExtended.IsDBNumberNull(numResult2ShareofTaxDebit.Text) - _
                                    clsExtended.IsDBNumberNull(numResult2ShareofTaxCredit.Text)

                        ' dgResult3 is initialised for the selected entity before the journal
                        ' lines are written into it, and it is made read-only so the generated
                        ' lines cannot be edited.
                        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult3, cboEntity, Nothing, Nothing, 1, "", "")
                        dgResult3.ReadOnly = True
                        ' The journal is built from the result amount fields paired with their
                        ' account combos, plus the two net figures above; the filled dgResult3 is
                        ' passed to gf_SaveGoodwill afterwards.
                        pclsReMeasurementGainLossPreSubsi.gf_Generate_Journal(dgResult3, numResultFVTPLCompBF, cboOtherIncome, _
                                                                              numResultFVTPLCompCurYear, cboFairValueGainLoss, numResultFVReserveCompLvl, _
                                                                              cboOCIAccCode, numResultPostAcqReserve, numResultPostAcqReserveCurYr, cboShareOfResult, _
                                                                              numResultImpairmentGoodwill, cboAccImpairment, numResultTotalRemeasurementCompany, _
                                                                              numRecognisedCompLvl, numAdjRemeasurementBeforeOCIGrp, numResultOtherCI, _
                                                                              cboInvestmentSubsidiary, _
                                                                              dec31, dec32)


                    Case "W_ReMeasureGainLossOthInvPreSubsi"
                        ' The other-investment type uses its own grid, dgResult4, initialised the
                        ' same way and also locked.
                        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult4, cboEntity, Nothing, Nothing, 1, "", "")
                        dgResult4.ReadOnly = True
                        ' Only the Oth-prefixed total, recognised, adjustment and other-CI amounts
                        ' and their accounts feed this journal.
                        pclsReMeasureGainLossOthInvPreSubsi.gf_Generate_Journal(dgResult4, numOthResultTotalRemeasurementCompany, numOthRecognisedCompLvl, _
                            cboOthInvestmentSubsidiary, numOthAdjRemeasurementBeforeOCIGrp, cboOthOtherIncome, numOthResultOtherCI)

                End Select
                ' The shareholding percentage is stored as a fraction, so a combo value of 45
                ' becomes 0.45. This runs for every type.
                decPercentageShareHolding = clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100

                ' pf_SaveDetail receives the same locals that gf_SaveGoodwill gets next, so it
                ' must run before the save call.
                pf_SaveDetail(strGoodwillCode, strRelatedToCode, _
                              decWriteOff, decReserve, decWriteOffTax, strscrRemainPostAcqReserveCurYr, strscrRemainFVTPLCompCurYear, _
                              strscrRemainImpairmentGoodwill, decReserveTax, strscrResultOthercI, decGainOnGoodwillImp, _
                              strscrResultPostAcqReserveCurYr, decFVTPLCompCurYear, strscrResultTotalRemeasurementCompany, decFVReserveCompLvl, _
                              strscrResultFVTPLCompBF, strscrRemainFVReserveCompLvl, strscrAdjRemeasurementBeforeOCIGrp, _
                              strscrRecognisedCompLvl, strscrResultFVReserveCompLvl, _
                              decResultOtherCI, decResultPostAcqReserve, decResultPostAcqReserveCurYr, decResultTotalRemeasurementCompany, _
                              decResultFVTPLCompCurYear, decResultFVTPLCompBF, decResultImpairmentGoodwill, decResultFVReserveCompLvl, _
                              decRemainFVReserveCompLvl, decAdjRemeasurementBeforeOCIGrp, decRecognisedCompLvl, _
                              strscrResult2ShareofResultDebit, decResult2ShareofResultCredit, decResult2ShareofResultDebit, bol26, decResult2ShareofTaxCredit, _
                              strscrResult2ShareofResultCredit, strscrResult2ShareofTaxDebit)

                ' The save receives the header controls, the shareholding fraction, remarks, both
                ' aggregate codes, all five grids (dgResult3, dgTB1, dgResult1, dgResult2,
                ' dgResult4), every local amount and flag, the form's Name and 0. Its result
                ' replaces blnOK.
                blnOK = .gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, strGoodwillCode, _
                                               strRelatedToCode, decPercentageShareHolding, decWriteOff, decReserve, decWriteOffTax, _
                                               txtRemarks.Text, txtAggregateCode2.Text, dgResult3, dgTB1, dgResult1, dgResult2, _
                    strscrRemainPostAcqReserveCurYr, strscrRemainFVTPLCompCurYear, strscrRemainImpairmentGoodwill, decReserveTax, _
                                               txtOCIAggregateCode.Text, _
                                               strscrResultOthercI, strscrResultImpairmentGoodwill, decGainOnGoodwillImp, strscrResultPostAcqReserveCurYr, strscrResultPostAcqReserve, _
                                               decFVTPLCompCurYear, strscrResultTotalRemeasurementCompany, strscrResultFVTPLCompCurYear, decFVReserveCompLvl, _
                                               decPostAcqReserve, bol24, decPostAcqReserveCurYr, decOtherGoodwill, decOtherGoodwillTax, _
                                               strscrResultFVTPLCompBF, strscrRemainFVReserveCompLvl, strscrAdjRemeasurementBeforeOCIGrp, _
                                               strscrRecognisedCompLvl, strscrResultFVReserveCompLvl, _
                                               decResultOtherCI, decResultPostAcqReserve, decResultPostAcqReserveCurYr, decResultTotalRemeasurementCompany, _
                                               decResultFVTPLCompCurYear, decResultFVTPLCompBF, decResultImpairmentGoodwill, decResultFVReserveCompLvl, _
                                               decRemainFVReserveCompLvl, decAdjRemeasurementBeforeOCIGrp, decRecognisedCompLvl, _
                                               strscrResult2ShareofResultDebit, decResult2ShareofResultCredit, decResult2ShareofResultDebit, bol26, decResult2ShareofTaxCredit, _
                                               strscrResult2ShareofResultCredit, strscrResult2ShareofTaxDebit, dgResult4, Name, 0)

                ' If the save fails, nothing is cleared and the entered values stay on screen.
                If blnOK = True Then
                    ' The generic clear runs first, then the form's own ClearForm. The combos and
                    ' summary grid are re-initialised only after both have run.
                    .gf_ClearForm(Me)
                    ClearForm()
                    .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, _
                                                          cboOtherGoodwill, cboMI_PL, cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, cboFairValueGainLoss, _
                                                          cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, cboShareOfTax, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
                    ' Returns to the details tab, ready for a new entry.
                    tabInfomation.SelectTab("tabpDetails")
                    ' Marks the freshly reset form as not modified.
                    mblnDirty = FMergeBusiness.clsData.Modified.NotDirty

                End If

            End If

        End With

    End Sub
#End Region



End Class
