' Gathers the schedule inputs for saving and handles the form's close, print, copy and tab-change
' toolbar and tab events. ps_SaveDetail reads the controls for the schedule type in cboType into
' the caller's ByRef variables. The close handler sets iClickTime to 1 for its duration, and
' tabpDetails_Leave checks that flag so it does not prompt a second time while a close is running.
' The tab handlers and the copy handler reset the form through pclsTrxGoodwillScheduleMain and
' clear mblnDirty and iDeleteDirty, so switching tabs after a reset does not prompt to save.
Imports FMergeBusiness
Imports MelbeTor

Partial Class Trx_GoodwillScheduleMain
    Inherits bsForm


    ''' <summary>
    ''' Fills the ByRef outputs for the schedule type in cboType. Each case sets only its own
    ''' outputs, and any output a case does not touch keeps the caller's value. An exception ends
    ''' the fill with its message and returns False, so the caller does not save.
    ''' </summary>
    Private Function ps_SaveDetail(ByRef numPerentageShareHolding As Double, ByRef numPercentageInv As Double, ByRef iGoodwillCOACode As Integer, ByRef numGoodwillAmt As Double, ByRef numGoodwillForexAmt As Double, ByRef numCostOfInvestment As Decimal, ByRef numControllingStakePremium As Double, ByRef sFinExtraNCICode As String, ByRef numNCIAmtOne As Double, ByRef numNCIAmtTwo As Double, ByRef sFinExtraGoodwillCode As String, ByRef numExtraGoodwillAmt As Double, ByRef numShareHeldDisposal As Double, ByRef numTotalShareDisposal As Double, ByRef numShareAvailable As Double, ByRef numDisposalProceed As Double, ByRef numGainLossDisposal As Decimal, ByRef numWrittenOff As Double, ByRef numGoodwillReserve As Double, ByRef sFinWriteOffCode As String, ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String, ByRef numGoodwillOther As Double, ByRef sFinWriteOffOCISub As String, ByRef numWrittenOffTax As Double, ByRef sFinReserveOCISub As String, ByRef numGoodwillReserveTax As Double, ByRef sFinOtherGoodwillOCISub As String, ByRef numGoodwillOtherTax As Double, ByRef numGoodwillAmortised As Double) As Boolean
        Dim sType As String
        Dim iIndex As Integer
        Try
            sType = cboType.Text("code")

            ' The percentages are entered as whole numbers and are stored as fractions, so 60
            ' becomes 0.6. They are set for every type, even one that no case below matches.
            numPerentageShareHolding = IsDBNumberNull(cboPerentageShareHolding.Text) / 100
            numPercentageInv = IsDBNumberNull(cboPercentageInv.Text) / 100

            ' There is no Case Else. An unmatched type leaves every output except the two
            ' percentages at the caller's value and still returns True.
            Select Case sType
                Case "W_AcquisitionGoodwill", "W_AssociatedGoodwill", _
                     "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                    iGoodwillCOACode = cboGoodwill.Text("Fin_COA_Code")
                    numGoodwillAmt = IsDBNumberNull(txtGoodwill.Text)
                    ' The goodwill amount and its forex amount are read from the same text box, so
                    ' they are always equal here.
                    numGoodwillForexAmt = IsDBNumberNull(txtGoodwill.Text)
                    numCostOfInvestment = IsDBNumberNull(txtLocalInvestment.Text)

                    ' Only the two acquisition types carry a controlling stake premium. The
                    ' associated types leave that output as the caller passed it.
                    If sType = "W_AcquisitionGoodwill" Or sType = "W_AcquisitionGoodwill_PreSubsiShares" Then
                        numControllingStakePremium = IsDBNumberNull(txtControllingStakePremium.Text)
                    End If
                Case "W_PiecemealAcquisitionGoodwill"
                    numCostOfInvestment = IsDBNumberNull(txtLocalInvestment.Text)
                    ' If neither option button is checked, this case sets only the cost of
                    ' investment.
                    If rbtnOptionOne.Checked = True Then
                        iGoodwillCOACode = cboGoodwill.Text("Fin_COA_Code")
                        numGoodwillAmt = IsDBNumberNull(txtGoodwill.Text)
                        numGoodwillForexAmt = IsDBNumberNull(txtGoodwill.Text)
                    End If

                    ' Option two moves goodwill to the non-controlling interest entries, so the
                    ' main goodwill code and amounts are zeroed.
                    If rbtnOptionTwo.Checked = True Then
                        iGoodwillCOACode = 0
                        numGoodwillAmt = 0
                        numGoodwillForexAmt = 0
                        sFinExtraNCICode = cboMIArising.Text("Fin_COA_Code")
                        With dgResult1
                            If .Rows.Count > 0 Then
                                For iIndex = 0 To .Rows.Count - 1
                                    ' Only rows whose AccCode cell carries a positive tag count
                                    ' toward the total. The loop adds to numNCIAmtOne without
                                    ' resetting it first, so the total builds on the value the
                                    ' caller passed in. For example, rows holding 100 and 250 with
                                    ' positive tags add 350.
                                    If IsDBNumberNothing(.Rows.Item(iIndex).Cells("AccCode").Tag) > 0 Then
                                        numNCIAmtOne = numNCIAmtOne + IsDBNumberNull(.Rows.Item(iIndex).Cells(4).Value)
                                    End If
                                Next iIndex
                            End If
                        End With
                        numNCIAmtTwo = IsDBNumberNull(txtGoodwillArising.Text)


                    End If
                Case "W_ComputationMinorityInterest"
                    If rbtnOptionOne.Checked = True Then
                        iGoodwillCOACode = cboMI.Text("Fin_COA_Code")
                        ' The minority interest is stored with its sign reversed, so 500 entered
                        ' in txtMI is saved as -500.
                        numGoodwillAmt = IsDBNumberNull(txtMI.Text) * -1
                        numGoodwillForexAmt = IsDBNumberNull(txtMI.Text) * -1
                    End If
                    If rbtnOptionTwo.Checked = True Then
                        iGoodwillCOACode = 0
                        numGoodwillAmt = 0
                        numGoodwillForexAmt = 0
                        ' Option two zeroes the main goodwill and instead fills both the extra
                        ' goodwill pair and the non-controlling interest pair. The fair-value
                        ' interest is negated like the option-one amount.
                        sFinExtraGoodwillCode = cboGoodwill.Text("Fin_COA_Code")
                        numExtraGoodwillAmt = IsDBNumberNull(txtGoodwill.Text)
                        sFinExtraNCICode = cboMIMeasureFairValue.Text("Fin_COA_Code")
                        numNCIAmtOne = IsDBNumberNull(txtMIMeasuredFairValue.Text) * -1
                    End If
                Case "W_ComputationMinorityInterestPL"
                    iGoodwillCOACode = cboResult5MI.Text("Fin_COA_Code")
                    numGoodwillAmt = IsDBNumberNull(txtResult5MI.Text)
                    numGoodwillForexAmt = IsDBNumberNull(txtResult5MI.Text)
                ' These four disposal and profit-and-loss types share one mapping from cboMI and
                ' txtMI, kept at the entered sign.
                Case "W_MinorityInterestDisposal", "W_PiecemealMinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB", "W_PiecemealMIDisposalChangeStatus"
                    iGoodwillCOACode = cboMI.Text("Fin_COA_Code")
                    numGoodwillAmt = IsDBNumberNull(txtMI.Text)
                    numGoodwillForexAmt = IsDBNumberNull(txtMI.Text)
                    ' Only the piecemeal disposal type reverses the sign and adds a goodwill
                    ' impairment line from cboPMDispGoodwill.
                    If sType = "W_PiecemealMinorityInterestDisposal" Then
                        numGoodwillAmt = numGoodwillAmt * -1
                        numGoodwillForexAmt = numGoodwillForexAmt * -1
                        sFinExtraGoodwillCode = cboPMDispGoodwill.Text("Fin_COA_Code")
                        numExtraGoodwillAmt = IsDBNumberNull(numPMDispGoodwillImpairmentAmt.Text)
                    End If
                Case "W_MinorityInterestForexExchangeReserve", "W_ComputationMIExchangeReservePMAcqTB"
                    iGoodwillCOACode = cboMIEx.Text("Fin_COA_Code")
                    numGoodwillAmt = IsDBNumberNull(txtMIEx.Text)
                    numGoodwillForexAmt = IsDBNumberNull(txtMIEx.Text)
                Case "W_PiecemealAssociatedDisposal"
                    iGoodwillCOACode = cboInvestmentAssociatesJVEquity.Text("Fin_COA_Code")
                    ' The piecemeal acquisition amount is stored negated as the investment in
                    ' associates, and the gain or loss account goes into the extra goodwill code.
                    numGoodwillAmt = IsDBNumberNull(txtPAcquisition.Text) * -1
                    numGoodwillForexAmt = IsDBNumberNull(txtPAcquisition.Text) * -1
                    sFinExtraGoodwillCode = cboGainRossAssociates.Text("Fin_COA_Code")
                    numDisposalProceed = IsDBNumberNull(txtPiecemealDisposalProceed.Text)

                    numCostOfInvestment = IsDBNumberNull(txtPiecemealCostofInvestment.Text)
                    numShareHeldDisposal = IsDBNumberNull(txtResultOCI.Text)

                    numGainLossDisposal = IsDBNumberNull(txtPiecemealDisposalGroup.Text)

                    ' The write-off, reserve and other-goodwill values each come with an account
                    ' code, an OCI sub-category code and a tax amount. Both numGoodwillReserve and
                    ' numGoodwillOther read numOtherGoodwill, and numGoodwillAmortised reads
                    ' numReserve.
                    numWrittenOff = IsDBNumberNull(numWriteOff.Text)
                    numGoodwillAmortised = IsDBNumberNull(numReserve.Text)
                    numGoodwillReserve = IsDBNumberNull(numOtherGoodwill.Text)
                    ' The account and sub-category codes pass through IsDBNumberNull before they
                    ' are assigned to the String outputs.
                    sFinWriteOffCode = IsDBNumberNull(cboWriteOff.Text("Fin_COA_Code"))
                    sFinReserveCode = IsDBNumberNull(cboReserve.Text("Fin_COA_Code"))
                    sFinOtherGoodwill = IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code"))
                    numGoodwillOther = IsDBNumberNull(numOtherGoodwill.Text)
                    sFinWriteOffOCISub = IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode"))
                    numWrittenOffTax = IsDBNumberNull(numWriteOffTax.Text)
                    sFinReserveOCISub = IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode"))
                    numGoodwillReserveTax = IsDBNumberNull(numReserveTax.Text)
                    sFinOtherGoodwillOCISub = IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode"))
                    numGoodwillOtherTax = IsDBNumberNull(numOtherGoodwillTax.Text)

            End Select
            Return True

        Catch ex As Exception
            ' No Return runs on this path, so the function gives its default value back to the
            ' caller.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' While this flag is 1, tabpDetails_Leave exits early. Focus moving during the close
        ' prompt therefore does not start a second save prompt.
        iClickTime = 1
        Dim dlgAnswer As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = Windows.Forms.DialogResult.Yes Then
            ' Yes saves through the save-and-close handler. Whether the form closes depends on
            ' that handler.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = Windows.Forms.DialogResult.No Then
            ' The dirty flag is cleared only after No; after Cancel or a failed save the form
            ' stays open and a later close prompts again.
            mblnDirty = clsData.Modified.No
        End If
        ' The flag is reset here on every path, so tab leave checks resume after the prompt.
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Try
            With pclsTrxGoodwillScheduleMain
                ' Nothing is generated unless the user passes the view-report security check.
                If .gf_ValidateViewReportUserSecurities = True Then
                    ' The report is built from the current on-screen grids and controls, not from
                    ' a saved record, so unsaved edits appear in it.
                    .GenerateReport(dgResult1, dgResult3, dgResult4, cboType, cboPerentageShareHolding, cboPercentageInv, txtLocalInvestment, txtGoodwill, txtMI, rbtnOptionOne, rbtnOptionTwo, txtGoodwillArising, txtMIMeasuredFairValue, txtMIEx, txtEx, txtInvAss, txtPieAcqNetAmount, txtPiecemealDisposalProceed, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalGroup, dgResult5, dgResult6, numPMDispGoodwillImpairmentAmt, txtResult5MI, dgResult8, txtResult5Percentage, txtResult5Compute, txtResult5Rate, numWriteOff, numReserve, numOtherGoodwill, cboWriteOffOCISub, numWriteOffTax, cboReserveOCISub, numReserveTax, cboOtherGoodwillOCISub, numOtherGoodwillTax)

                    ' The generated report is then shown in a new Rpt_Container, with cboType,
                    ' cboEntity and dtpDate passed along.
                    .gf_ProcessReport(fMdiForm.ErrorProvider, mdiMain, New Rpt_Container, cboType, cboEntity, dtpDate)
                End If
            End With
        Catch ex As Exception
            ' The cursor is reset in case the report step changed it before it failed.
            mdiMain.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click

        ' Copying needs the batch-process security right and stops silently without it.
        If pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities() = False Then Exit Sub

        'Purpose : Copy data

        If sFinGoodwillCode <> 0 Then
            Select Case gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                Case Windows.Forms.DialogResult.Yes
                    ' After the user confirms, records are retrieved for the date in dtpDate. Then
                    ' the loaded code is set to 0 and the dirty markers and error icons are
                    ' cleared.
                    pclsJournal.gf_RetrieveRecord(dtpDate)
                    sFinGoodwillCode = 0
                    iDeleteDirty = 0
                    mblnDirty = False
                    fMdiForm.ErrorProvider.Clear()

            End Select
        End If

    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Selecting the first tab fully resets the detail controls and reloads the entity, type
        ' and account combos.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxGoodwillScheduleMain
                .gf_ClearForm(Me)

                ClearForm()
                .gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)

            End With
            ' The reset is not an edit, so the dirty and delete markers are cleared afterwards.
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = False
            iDeleteDirty = 0
        Else
            ' On other tabs, the percentage combos can be edited only after an entity has been
            ' chosen.
            If cboEntity.Text.Trim <> "" Then
                cboPerentageShareHolding.Enabled = True
                cboPercentageInv.Enabled = True
            Else
                cboPerentageShareHolding.Enabled = False
                cboPercentageInv.Enabled = False
            End If
            ' Enabling or disabling the combos is not treated as an edit.
            mblnDirty = False
        End If

    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Validation icons are cleared every time the details tab is left, even when a close is in
        ' progress.
        fMdiForm.ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        ' The prompt appears only when focus has moved to the tab strip itself, not to another
        ' control on the form.
        If tabInfomation.Focused = True Then
            With pclsTrxGoodwillScheduleMain
                Select Case clsData.gf_CloseForm(mblnDirty)
                    Case Windows.Forms.DialogResult.Yes
                        ' Yes saves through the save-and-new handler. Any other answer discards
                        ' the edits and resets the form as the first-tab selection does.
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Case Else
                        .gf_ClearForm(Me)
                        ClearForm()

                        .gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)

                        mblnDirty = False
                        iDeleteDirty = 0
                End Select

            End With
        End If
    End Sub
End Class
