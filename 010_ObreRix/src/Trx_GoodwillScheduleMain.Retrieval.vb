' Loads a saved goodwill schedule into the form. RetrieveFormData passes sFinGoodwillCode and the
' form's grids, combo boxes, text boxes, numeric fields, check boxes and radio buttons to
' pclsTrxGoodwillScheduleMain.gf_RetrieveRecord. Only when that call returns True does it pass a
' second set of controls to gf_TotalDebitCredit. An exception from either call ends the load and
' is shown to the user rather than passed to the caller.
#Region "Imports"

Imports FMergeBusiness
Imports ObreRix.ObreRixCmn
Imports ObreRix.ObreRixModule
Imports FMergeControl.FMerge_DatePicker
Imports FMergeWizard


#End Region
Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm


#Region "Methods"

    ''' <summary>
    ''' This function is used to load all the user defined queries in from the back-end database
    ''' for retrieving of record
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RetrieveFormData()
        ' Errors are caught here so a failed load does not propagate out of the form; no rollback
        ' is done, so controls filled before the failure stay as they are.
        Try
            With pclsTrxGoodwillScheduleMain
                ' Totals are worked out only when this call returns True; on False the method ends
                ' with no message.
                If .gf_RetrieveRecord(sFinGoodwillCode, dgResult1, cboEntity, cboType, txtLocalInvestment, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, _
                                      cboInvComp, cboPerentageShareHolding, cboPercentageInv, txtRemarks, txtAggregateCode2, dtpDate, txtControllingStakePremium, cboMIMeasureFairValue, _
                                      chkEnable, rbtnOptionOne, rbtnOptionTwo, cboMIArising, txtGoodwillArising, dgTB1, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, _
                                      dgTB2, numTB2ClosingRate, numTB2AvrRate, numTB2TotalDebit, numTB2TotalCredit, dgResult3, dgResult4, dgTB3, numTB3ClosingRate, numTB3AvrRate, _
                                      numTB3TotalDebit, numTB3TotalCredit, numSharePurchase, numShareDisposal, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, txtPiecemealDisposalProceed, txtPiecemealCostofInvestment, _
                                      rbtnAssociates, rbtnJVEquity, dgResult5, dgResult6, dgResult7, numPMDispGoodwillImpairmentAmt, cboPMDispGoodwill, dgResult8, cboResult5MI, _
                                      numWriteOff, numReserve, cboWriteOff, cboReserve, cboOtherGoodwill, numOtherGoodwill, txtOCIAggregateCode, cboWriteOffOCISub, numWriteOffTax, cboReserveOCISub, numReserveTax, cboOtherGoodwillOCISub, numOtherGoodwillTax, numOCIPercentage, chkOCINCIManualInput, _
                                      numWriteOffNCI, numReserveNCI, numOtherGoodwillNCI, txtResultOCI) Then

                    ' These arguments are evaluated only after retrieval returns, so the entity
                    ' code read from cboEntity and the period that clsExtended.gf_Period derives
                    ' from dtpDate.Value reflect the controls' state after retrieval.
                    .gf_TotalDebitCredit(txtGoodwill, txtLocalInvestment, txtMI, cboType, txtMIEx, txtEx, txtInvAss, dgResult1, dgResult3, dgResult4, txtMIMeasuredFairValue, txtGoodwillArising, txtPieAcqNetAmount, chkEnable, rbtnOptionOne, rbtnOptionTwo, cboEntity.Text("Fin_Entity_Main_Code"), _
                                         clsExtended.gf_Period(dtpDate.Value), cboPerentageShareHolding, dgResult5, dgResult6, txtPAcquisition, txtPiecemealAcquisition, txtPiecemealCostofInvestment, _
                                         txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, numPMDispGoodwillImpairmentAmt, dgResult8, txtResult5Total, txtResult5Percentage, txtResult5Compute, txtResult5Rate, txtResult5MI, txtResultOCI, rbtnAssociates)
                End If
            End With
        Catch ex As Exception
            ' Only the exception's message is shown, with the critical icon.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
