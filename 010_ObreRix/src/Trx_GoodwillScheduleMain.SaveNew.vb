' Handles the save-and-new toolbar action on the goodwill schedule form. A security check and four
' validation passes run in order, and the first failure abandons the action. For one schedule type
' a result grid is regenerated. ps_SaveDetail then fills the local figures, and those figures go
' with the form's controls to gf_SaveGoodwill. Only a successful save clears and re-initialises
' the form for the next entry and marks it unmodified.
Imports FMergeControl.FMerge_DataGridView_Ext
Imports FMergeBusiness

Imports DrateTix

Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        ' The security check runs before any validation or save work, and a False result ends the
        ' action with nothing changed.
        If Not pclsTrxGoodwillScheduleMain.gf_ValidateUserSecurities(True) Then
            Exit Sub
        End If

        ' Checks the header fields: entity, type, shareholding percentage, aggregate code, date
        ' and goodwill code. Errors are shown through the MDI form's ErrorProvider.
        If Not pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode) Then
            Exit Sub
        End If

        ' Checks the details-tab controls (option buttons, result grids, and the amount, tax and
        ' OCI fields) together with the type combo and the tab control.
        If Not pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, cboType, rbtnOptionOne, rbtnOptionTwo, TabDetails, cboGoodwill, dgResult1, cboMIArising, cboInvComp, cboMI, cboMIMeasureFairValue, cboPercentageInv, cboMIEx, dgResult3, dgResult4, cboEx, _
                                                             cboInvAss, numSharePurchase, numShareDisposal, numBalance, cboGainRossAssociates, cboInvestmentAssociatesJVEquity, dgResult5, dgResult6, numPMDispGoodwillImpairmentAmt, _
                                                             cboPMDispGoodwill, cboResult5MI, dgResult8, numWriteOff, numWriteOffTax, cboWriteOff, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, _
                                                             numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub, txtOCIAggregateCode) Then
            Exit Sub
        End If

        ' Checks the three pairs of closing and average rate fields.
        If Not pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, cboType, numTB1ClosingRate, TabDetails, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB3ClosingRate, numTB3AvrRate) Then
            Exit Sub
        End If

        ' Checks the three TB grids last, after all the single-value fields have passed.
        If Not pclsTrxGoodwillScheduleMain.gf_Validate(fMdiForm.ErrorProvider, dgTB1, dgTB2, dgTB3, TabDetails) Then
            Exit Sub
        End If

        ' Compares against the code column of the selected type, not its display text.
        Dim strType As String = cboType.Text("code")

        If strType = "W_PiecemealAssociatedDisposal" Then

            ' The shareholding percentage is scaled to a fraction before the call, so an entry of
            ' 40 is passed as 0.4.
            pclsTrxGoodwillScheduleMain.gf_generateresult8(dgResult5, dgResult6, dgResult7, dgTB1, dgTB2, IsDBNumberNull(cboPerentageShareHolding.Text) / 100, rbtnAssociates, cboGainRossAssociates, cboInvestmentAssociatesJVEquity, txtResultOCI)

        End If

        ' Each local starts at zero, or at "0" or False. Uninitialised numeric locals take zero by
        ' VB default. Eight of them are never passed to ps_SaveDetail: strOtherReserveBs,
        ' strRetainedNonControlling, strRetainedNonControllingMI, dblWriteOffOCIGross,
        ' bReserveOCINetOfTax, dblWriteOffOCINetOfTax, dblOtherGoodwillControl and
        ' dblOtherGoodwillNonControl. They reach gf_SaveGoodwill with these starting values.
        Dim dblShareCapitalBeginingCL As Double
        Dim dblShareCapitalBeginingMI As Double
        Dim intShareCapitalBeginingBS As Integer
        Dim dblShareCapitalBeginingAR As Double
        Dim dblShareCapitalBeginingJV As Double
        Dim decSharepercentagePurchaseCL As Decimal
        Dim dblShareCapitalPurchaseCL As Double = 0
        Dim strShareCapitalPurchasedMI As String = "0"
        Dim dblShareCapitalPurchaseJV As Double = 0
        Dim dblShareCapitalPurchaseMI As Double = 0
        Dim strShareCapitalPurchaseBs As String = "0"
        Dim dblShareCapitalPurchaseAR As Double = 0
        Dim dblShareCapitalDisposalBsAR As Double = 0
        Dim dblShareCapitalDisposalBsJV As Double = 0
        Dim dblShareCapitalDisposalMI As Double = 0
        Dim dblShareCapitalDisposalCL As Double = 0
        Dim decSharepercentageDisposalCL As Decimal = 0
        Dim dblRetainedCL As Double = 0
        Dim dblRetainedMI As Double = 0
        Dim strRetainedBs As String = "0"
        Dim strRetainedMI As String = "0"
        Dim strShareCapitalDisposalBS As String = "0"
        Dim dblOtherReserveCL As Double = 0
        Dim strShareCapitalDisposalMI As String = "0"
        Dim strOtherReserveBs As String = "0"
        Dim dblOtherReserveMI As Double = 0
        Dim strOtherReserveMI As String = "0"
        Dim strRetainedNonControlling As String = "0"
        Dim dblReserveOCIGross As Double = 0
        Dim strOtherReserveNonControlling As String = "0"
        Dim strRetainedNonControllingMI As String = "0"
        Dim dblReserveOCINetOfTax As Double = 0
        Dim dblWriteOffOCIGross As Double = 0
        Dim bReserveOCINetOfTax As Boolean = False
        Dim dblWriteOffOCINetOfTax As Double = 0
        Dim dblOtherGoodwillControl As Double = 0
        Dim dblOtherGoodwillNonControl As Double = 0
        Dim dblOtherGoodwillAtt As Double = 0

        ' A False result stops before anything is saved. Most arguments share the Double type, so
        ' a swapped position would still compile. The order must therefore be kept exactly in line
        ' with ps_SaveDetail's parameter list.
        If Not ps_SaveDetail(dblShareCapitalBeginingCL, dblShareCapitalBeginingMI, intShareCapitalBeginingBS, dblShareCapitalBeginingAR, dblShareCapitalBeginingJV, decSharepercentagePurchaseCL, _
                      dblShareCapitalPurchaseCL, strShareCapitalPurchasedMI, dblShareCapitalPurchaseJV, dblShareCapitalPurchaseMI, strShareCapitalPurchaseBs, dblShareCapitalPurchaseAR, _
                      dblShareCapitalDisposalBsAR, dblShareCapitalDisposalBsJV, dblShareCapitalDisposalMI, dblShareCapitalDisposalCL, decSharepercentageDisposalCL, _
                      dblRetainedCL, dblRetainedMI, strRetainedBs, strRetainedMI, strShareCapitalDisposalBS, dblOtherReserveCL, strShareCapitalDisposalMI, dblOtherReserveMI, strOtherReserveMI, _
                      dblReserveOCIGross, strOtherReserveNonControlling, dblReserveOCINetOfTax, dblOtherGoodwillAtt) Then Exit Sub

        ' The save receives the controls, the figures gathered above, the TB1 closing rate passed
        ' through IsDBNumberNull, and the form's name. On a False result nothing is cleared, so
        ' the user's entries stay on screen for correction.
        If pclsTrxGoodwillScheduleMain.gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, cboInvComp, _
                                                       dblShareCapitalBeginingCL, dblShareCapitalBeginingMI, decSharepercentagePurchaseCL, intShareCapitalBeginingBS, dblShareCapitalBeginingAR, IsDBNumberNull(numTB1ClosingRate.Text), dblShareCapitalBeginingJV, _
                                                       txtRemarks.Text, txtAggregateCode2.Text, dgTB1, dgResult1, dgTB2, dgResult3, dgResult4, dgTB3, dgResult7, _
                                                       dblShareCapitalPurchaseCL, strShareCapitalPurchaseBs, dblShareCapitalPurchaseAR, strShareCapitalPurchasedMI, dblShareCapitalPurchaseJV, dblShareCapitalPurchaseMI, chkEnable.Checked, rbtnOptionOne, rbtnOptionTwo, _
                                                       dblShareCapitalDisposalBsAR, dblShareCapitalDisposalBsJV, dblShareCapitalDisposalMI, rbtnAssociates, rbtnJVEquity, dblShareCapitalDisposalCL, decSharepercentageDisposalCL, Me.Name, dgResult8, _
                                                       dblRetainedCL, dblRetainedMI, strRetainedBs, strRetainedMI, strShareCapitalDisposalBS, dblOtherReserveCL, txtOCIAggregateCode.Text, strShareCapitalDisposalMI, strOtherReserveBs, dblOtherReserveMI, strOtherReserveMI, strRetainedNonControlling, _
                                                       dblReserveOCIGross, strOtherReserveNonControlling, strRetainedNonControllingMI, dblReserveOCINetOfTax, dblWriteOffOCIGross, bReserveOCINetOfTax, dblWriteOffOCINetOfTax, dblOtherGoodwillControl, dblOtherGoodwillNonControl, dblOtherGoodwillAtt, 0) Then

            ' The shared helper clears the form first, then the form's own ClearForm runs, and
            ' only then are the combos and the summary grid handed to gf_IntializeForm.
            pclsTrxGoodwillScheduleMain.gf_ClearForm(Me)

            ClearForm()

            Call pclsTrxGoodwillScheduleMain.gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)
            ' Returns the user to the details tab, ready for the next entry.
            tabInfomation.SelectTab("tabpDetails")
            ' The form is marked unmodified only after clearing and initialisation, so the blank
            ' form left behind does not count as pending changes.
            mblnDirty = clsData.Modified.NO

        End If

    End Sub

End Class
