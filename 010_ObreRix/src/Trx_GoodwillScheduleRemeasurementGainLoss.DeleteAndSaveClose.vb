' Toolbar handlers for the goodwill remeasurement gain/loss form: one deletes the current record
' and one saves it and closes the form. Each runs a chain of nested checks on
' pclsTrxGoodwillScheduleMain, and every step runs only if the one before it returns True, or Yes
' for the delete prompt. Saving first rebuilds the journal grid chosen by the selected type. It
' then gathers the detail figures through pf_SaveDetail and passes them, with the grids and form
' fields, to gf_SaveGoodwill.
Option Strict Off
Option Explicit On 

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Deletes only after four gates pass in order: user security, a Yes from the delete prompt,
    ''' record validation against sFinGoodwillCode and dtpDate, and gf_DeleteRecord. If any gate
    ''' fails, the form is left as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxGoodwillScheduleMain
            ' The delete path passes False here, while the save handler passes True to the same
            ' check.
            If .gf_ValidateUserSecurities(False) Then
                ' iDeleteDirty goes to the prompt, and any answer other than Yes stops the delete.
                If FMergeBusiness.clsData.gf_DeleteInfo(iDeleteDirty, False) = System.Windows.Forms.DialogResult.Yes Then
                    If .gf_validateRecord(fMdiForm.ErrorProvider, sFinGoodwillCode, True, dtpDate) Then
                        If .gf_DeleteRecord(sFinGoodwillCode, Name) Then
                            ' Clears the form twice: once through the shared helper with Me, then
                            ' through this form's own ClearForm.
                            .gf_ClearForm(Me) : ClearForm()
                            ' Rebuilds the summary grid and every account combo box so the emptied
                            ' form is ready for a new entry.
                            .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL, cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, cboFairValueGainLoss, cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, cboShareOfTax, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
                            ' Resets iDeleteDirty, the value handed to gf_DeleteInfo on the next
                            ' delete.
                            iDeleteDirty = 0
                            ' Marks the form clean and returns to the details tab.
                            mblnDirty = False : tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Locals start at "0" for strings, 0 for numbers and False for flags, with cAllowSave at "".
    ''' They are passed to pf_SaveDetail and then to gf_SaveGoodwill. cInvCompCode,
    ''' cShareFVReservesBF, cInvComp_BF, dFxGoodwill, bIsRoundToSmall, cReserveExchangeDiff,
    ''' cReserveExchxLoss and cReserveTax never go to pf_SaveDetail, so they reach gf_SaveGoodwill
    ''' with these starting values.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim cCode As String = "0"
        Dim cAllowSave, cResultType, cGWYear As String
        Dim cSubsidiaryCode, cAssociateCode, cInvCompCode As String
        Dim cShareRevReservesBF, cShareFVReservesBF, cSharePostReservesBF, cInvComp_BF, cShareResultAcqRes, cShareGWImpairment As String
        Dim cShareResultTotalRemeasurement, cShareResultPostReserve, cShareResultPostReserveCurYr As String
        Dim cShareResultFVTPLCurYear, cShareResultFVTPLBF, cShareResultFVReserve1 As String
        cAllowSave = "" : cResultType = "0" : cGWYear = "0"
        cSubsidiaryCode = "0" : cAssociateCode = "0" : cInvCompCode = "0"
        cShareRevReservesBF = "0" : cShareFVReservesBF = "0" : cSharePostReservesBF = "0" : cInvComp_BF = "0" : cShareResultAcqRes = "0" : cShareGWImpairment = "0"
        cShareResultTotalRemeasurement = "0" : cShareResultPostReserve = "0" : cShareResultPostReserveCurYr = "0"
        cShareResultFVTPLCurYear = "0" : cShareResultFVTPLBF = "0" : cShareResultFVReserve1 = "0"
        Dim cShareOfEquity, cGWCurrentYear, cReserveOpeningBalance, cReserveCurrentYear, cInvestmentPreAcq, cOtherPostAcquisitionReserve As Double
        cShareOfEquity = 0 : cGWCurrentYear = 0 : cReserveOpeningBalance = 0 : cReserveCurrentYear = 0 : cInvestmentPreAcq = 0 : cOtherPostAcquisitionReserve = 0
        Dim dOpeningBalOfGW, dCurYearAddition, dFxGoodwill As Double
        dOpeningBalOfGW = 0 : dCurYearAddition = 0 : dFxGoodwill = 0
        Dim cReserveExchangeDiff, cReserveExchxLoss, cReserveTax, cReserveOtherAcq As Double
        cReserveExchangeDiff = 0 : cReserveExchxLoss = 0 : cReserveTax = 0 : cReserveOtherAcq = 0
        Dim cWriteOffExchangeGL, cWriteOffRealised, cWriteOffUnRealised, cWriteOffTax, cWriteOffOtherAcq As Double
        cWriteOffExchangeGL = 0 : cWriteOffRealised = 0 : cWriteOffUnRealised = 0 : cWriteOffTax = 0 : cWriteOffOtherAcq = 0
        Dim cCurImpairment, cImpReversal, cSubsidiaryImp, cGoodwillGrossImp, cExchxGL, cAssoImp, cAssoImpaimentTax, cOtherImpAdj As Double
        cCurImpairment = 0 : cImpReversal = 0 : cSubsidiaryImp = 0 : cGoodwillGrossImp = 0 : cExchxGL = 0 : cAssoImp = 0 : cAssoImpaimentTax = 0 : cOtherImpAdj = 0
        Dim bIsRoundToSmall, bIncludeWriteOffInGW As Boolean
        bIsRoundToSmall = False : bIncludeWriteOffInGW = False
        Dim dShareOfInvRevReserveCredit, dShareOfInvRevReserveDebit As Double
        dShareOfInvRevReserveCredit = 0 : dShareOfInvRevReserveDebit = 0
        Dim sType As String
        With pclsTrxGoodwillScheduleMain
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode) Then
                    ' A second gf_Validate call with the OCI, write-off, reserve and other
                    ' goodwill controls. It runs only after the header check on entity, type,
                    ' shareholding, aggregate code and date has passed.
                    If .gf_Validate(fMdiForm.ErrorProvider, cboType, txtOCIAggregateCode, cboInvComp, cboOtherIncome, TabDetails, cboInvestmentAssociates, numRemainImpairmentGoodwill, cboAccImpairment, numRemainFVTPLCompCurYear, cboFairValueGainLoss, numRemainPostAcqReserveCurYr, cboShareOfResult, numWriteOff, numWriteOffTax, cboWriteOff, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub, numRemainFVReserveCompLvl, cboOCIAccCode, cboInvestmentSubsidiary, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary) Then
                        ' Also checks the reversal journal grid dgTB1 before anything is generated
                        ' or saved.
                        If pclsTrxReversalJournalScheduleMain.gf_Validate(fMdiForm.ErrorProvider, dgTB1, TabDetails) Then

                            ' The code of the selected type picks which journal grid is rebuilt.
                            ' Any other code builds no journal, but dgResult3 and dgResult4 are
                            ' still passed to gf_SaveGoodwill.
                            sType = cboType.Text("code")
                            Select Case sType
                                Case "W_ReMeasurementGainLossPreSubsi"
                                    ' Nets each pair as debit minus credit. For example, a
                                    ' share-of-result debit of 500 and credit of 200 gives 300.
                                    ' The share-of-tax pair is netted the same way on the next
                                    ' line. Both values stay 0 for any other type.
                                    dShareOfInvRevReserveCredit = FMergeBusiness.clsExtended.IsDBNumberNull(numResult2ShareofResultDebit.Text) - FMergeBusiness.clsExtended.IsDBNumberNull(numResult2ShareofResultCredit.Text)
                                    dShareOfInvRevReserveDebit = FMergeBusiness.clsExtended.IsDBNumberNull(numResult2ShareofTaxDebit.Text) - FMergeBusiness.clsExtended.IsDBNumberNull(numResult2ShareofTaxCredit.Text)
                                    ' Re-initialises dgResult3 for the entity, then makes it
                                    ' read-only so the generated lines cannot be edited before
                                    ' they are saved.
                                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult3, cboEntity, Nothing, Nothing, 1, "", "")
                                    dgResult3.ReadOnly = True
                                    ' Builds the journal in dgResult3 from the result amounts
                                    ' paired with their account combo boxes, plus the two net
                                    ' figures above.
                                    pclsReMeasurementGainLossPreSubsi.gf_Generate_Journal(dgResult3, numResultFVTPLCompBF, cboOtherIncome, numResultFVTPLCompCurYear, cboFairValueGainLoss, numResultFVReserveCompLvl, cboOCIAccCode, numResultPostAcqReserve, numResultPostAcqReserveCurYr, cboShareOfResult, numResultImpairmentGoodwill, cboAccImpairment, numResultTotalRemeasurementCompany, numRecognisedCompLvl, numAdjRemeasurementBeforeOCIGrp, numResultOtherCI, cboInvestmentSubsidiary, dShareOfInvRevReserveCredit, dShareOfInvRevReserveDebit)
                                Case "W_ReMeasureGainLossOthInvPreSubsi"
                                    ' The other-investment variant fills dgResult4 the same way,
                                    ' from the "Oth" amounts and accounts.
                                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult4, cboEntity, Nothing, Nothing, 1, "", "")
                                    dgResult4.ReadOnly = True
                                    pclsReMeasureGainLossOthInvPreSubsi.gf_Generate_Journal(dgResult4, numOthResultTotalRemeasurementCompany, numOthRecognisedCompLvl, cboOthInvestmentSubsidiary, numOthAdjRemeasurementBeforeOCIGrp, cboOthOtherIncome, numOthResultOtherCI)
                            End Select

                            ' Turns the shareholding percentage into a fraction, so 60 becomes
                            ' 0.6. It is computed here and goes straight to gf_SaveGoodwill
                            ' without passing through pf_SaveDetail.
                            cShareOfEquity = FMergeBusiness.clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100
                            ' Collects the detail figures into the locals named here before the
                            ' save. It has to run before gf_SaveGoodwill, which reads them.
                            pf_SaveDetail(cCode, cAllowSave, cGWCurrentYear, cReserveOpeningBalance, cReserveCurrentYear, cResultType, cGWYear, _
                            cSubsidiaryCode, cInvestmentPreAcq, cAssociateCode, cOtherPostAcquisitionReserve, cShareRevReservesBF, dOpeningBalOfGW, _
                            cSharePostReservesBF, dCurYearAddition, cShareResultAcqRes, cShareGWImpairment, cShareResultTotalRemeasurement, _
                            cShareResultPostReserve, cShareResultPostReserveCurYr, cReserveOtherAcq, cWriteOffExchangeGL, cWriteOffRealised, _
                            cWriteOffUnRealised, cWriteOffTax, cWriteOffOtherAcq, cCurImpairment, cImpReversal, cSubsidiaryImp, cGoodwillGrossImp, _
                            cExchxGL, cShareResultFVTPLCurYear, cAssoImp, cAssoImpaimentTax, bIncludeWriteOffInGW, cOtherImpAdj, cShareResultFVTPLBF, cShareResultFVReserve1)

                            ' Saves the header, the grids dgResult1 to dgResult4 and dgTB1, and
                            ' all the gathered figures under sFinGoodwillCode, using the form's
                            ' Name and 0.
                            If .gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, cCode, cAllowSave, cShareOfEquity, cGWCurrentYear, cReserveOpeningBalance, cReserveCurrentYear, _
                            txtRemarks.Text, txtAggregateCode2.Text, dgResult3, dgTB1, dgResult1, dgResult2, cResultType, cGWYear, cSubsidiaryCode, cInvestmentPreAcq, _
                            txtOCIAggregateCode.Text, cAssociateCode, cInvCompCode, cOtherPostAcquisitionReserve, cShareRevReservesBF, cShareFVReservesBF, dOpeningBalOfGW, _
                            cSharePostReservesBF, cInvComp_BF, dCurYearAddition, dFxGoodwill, bIsRoundToSmall, cReserveExchangeDiff, cReserveExchxLoss, cReserveTax, _
                            cShareResultAcqRes, cShareGWImpairment, cShareResultTotalRemeasurement, cShareResultPostReserve, cShareResultPostReserveCurYr, cReserveOtherAcq, _
                            cWriteOffExchangeGL, cWriteOffRealised, cWriteOffUnRealised, cWriteOffTax, cWriteOffOtherAcq, cCurImpairment, cImpReversal, cSubsidiaryImp, _
                            cGoodwillGrossImp, cExchxGL, cShareResultFVTPLCurYear, cAssoImp, cAssoImpaimentTax, bIncludeWriteOffInGW, cOtherImpAdj, cShareResultFVTPLBF, _
                            cShareResultFVReserve1, dgResult4, Name, 0) Then
                                ' The form is marked clean and closed only after a successful
                                ' save. If the save fails, the form stays open with its data.
                                mblnDirty = False : Me.Close()
                            End If

                        End If
                    End If
                End If
            End If
        End With
    End Sub

End Class
