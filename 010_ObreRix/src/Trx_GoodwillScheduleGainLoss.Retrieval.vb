' Retrieval and generation handlers for the goodwill gain/loss schedule form, all of which work
' through the shared pclsTrxGoodwillScheduleMain object. Switching back to the first tab, or
' leaving the details tab while the tab strip has focus, resets the form with the same
' clear-and-initialize sequence and returns the dirty flags to no action. RetrieveFormData loads
' the record keyed by sFinGoodwillCode into the controls. Only when that load reports success does
' it recompute the debit/credit totals and then the RE workings. The Generate button checks
' security and input, builds the result grid for the disposal types, and ends with that same
' totals-then-workings recalculation.
Imports FMergeBusiness
Imports FMergeSecurity
Imports MelbeTor

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits bsForm


#Region "bsForm's TabInformation Section"

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        With pclsTrxGoodwillScheduleMain

            ' Index 0 is the first tab. The form is cleared both in the shared class and locally,
            ' and then the summary grid and the account combo boxes are initialized again.
            If tabInfomation.SelectedIndex = 0 Then

                'clear form data         
                .gf_ClearForm(Me)
                Call ClearForm()
                .gf_IntializeGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboPiecemealGoodwill, cboInvestmentAssociates, cboMI_PL, cboPMDispInvestmentSubsi, cboRemainRemeasureGainLoss)

                'set dirty flag
                fMdiForm.ErrorProvider.Clear()
                ' Both dirty indicators return to their neutral values, so a later gf_CloseForm
                ' check on mblnDirty sees no pending change in the freshly cleared form.
                Me.mblnDirty = FMergeBusiness.clsData.Modified.NoAction
                Me.iDeleteDirty = 0
            Else

                'shareholding is only editable when an entity is selected
                If cboEntity.Text.Trim <> "" Then
                    cboPerentageShareHolding.Enabled = True
                Else
                    cboPerentageShareHolding.Enabled = False
                End If

                Me.mblnDirty = FMergeBusiness.clsData.Modified.NoAction ' need to set back NoAction coz... save n new button will change the mblnDirty to modified.
            End If
        End With

    End Sub


    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        'binding event when click on Control
        fMdiForm.ErrorProvider.Clear()

        ' When iClickTime is 1, the handler stops after clearing errors, with no save prompt and
        ' no reset.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' The user is asked about unsaved changes only when focus has moved onto the tab strip
        ' itself. Yes goes through the Save-and-New handler. Any other answer discards edits with
        ' the same reset used on the tab click.
        If Me.tabInfomation.Focused Then
            With pclsTrxGoodwillScheduleMain
                If FMergeBusiness.clsData.gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    Call tlbBsForm_ToolBarbtnSaveNNew_Click()              'to see the save n new's menu click
                Else
                    'clear form data          
                    .gf_ClearForm(Me)
                    Call ClearForm()
                    .gf_IntializeGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboPiecemealGoodwill, cboInvestmentAssociates, cboMI_PL, cboPMDispInvestmentSubsi, cboRemainRemeasureGainLoss)

                    'set dirty flag
                    Me.mblnDirty = FMergeBusiness.clsData.Modified.NoAction
                    Me.iDeleteDirty = 0
                End If
            End With
        End If


    End Sub

#End Region

#Region "bsForm Function Implemention"


    Private Sub RetrieveFormData()

        Try
            With pclsTrxGoodwillScheduleMain

                ' gf_RetrieveRecord fills the listed controls for the record, so the argument
                ' order must match its parameter list. The derived fields below are computed only
                ' when it returns True.
                If .gf_RetrieveRecord(sFinGoodwillCode, dgResult1, cboEntity, cboType, cboPerentageShareHolding, txtRemarks, txtAggregateCode2, dtpDate, _
                               txtDisposalProceed, txtPiecemealDisposalProceed, txtCostofInvestment, txtPiecemealCostofInvestment, txtAmortised, txtPiecemealAmortised, _
                               txtGoodwillOnAcquisition, numWriteOff, numReserve, rbtnOptionOne, rbtnOptionTwo, txtRemeasurement, txtPostAcqReserveEquity, cboWriteOff, cboReserve, cboOtherGoodwill, _
                               cboPiecemealGoodwill, numGoodwillImpairmentAmt, numOtherGoodwill, txtOCIAggregateCode, cboWriteOffOCISub, numWriteOffTax, cboReserveOCISub, numReserveTax, cboOtherGoodwillOCISub, numOtherGoodwillTax, _
                               chkOCINCIManualInput, numOCIPercentage, numWriteOffNCI, numReserveNCI, numOtherGoodwillNCI, _
                               dgTB1, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, dgTB2, numTB2ClosingRate, numTB2AvrRate, numTB2TotalDebit, numTB2TotalCredit, cboInvestmentAssociates, _
                               numFairValueRemain, numRemainCOI, numRemainPostAcqReserve, numRemainImpairmentGoodwill, numRemainGainRemeasurement, numRemainPostAcqEquity, _
                               cboMI_PL, cboPMDispInvestmentSubsi, numRemeasureGainLossAmt, cboRemainRemeasureGainLoss, cboOriPerentageShareHolding, numRemainGainRecognised) Then

                    ' Totals are computed first and the RE workings second. Both read values that
                    ' the retrieval has just placed in the controls.
                    .gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, _
                     txtPAcquisition, txtAcquisition, txtCostofInvestment, txtDisposalCompany, _
                     txtDisposalProceed, _
                     txtDisposalGroup, txtAmortised, txtOCIItem, txtRemeasurement, _
                     txtPostAcqReserveEquity, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)

                    .gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, numRemainPostAcqEquity, txtOCIItem, numOCINCITotal, txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)

                End If
            End With

        Catch ex As Exception
            ' A failure in retrieval or recalculation is reported in a critical message box, and
            ' controls filled before the failure keep their values.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region "Handling of Generate Button" '----to validate and hide unused control then generate the result

    Private Sub ImgbtnGenerate_Click(ByVal sender As Object) Handles ImgbtnGenerate.Click

        With pclsTrxGoodwillScheduleMain

            ' A failed security check or a failed validation exits before the wait cursor is set,
            ' so the form is left as it was.
            If .gf_ValidateBatchProcessUserSecurities() = False Then
                Exit Sub
            End If

            If .gf_Validate(fMdiForm.ErrorProvider, dgTB1, dgTB2, , TabDetails) = False Then
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            fMdiForm.ErrorProvider.Clear()

            Dim strType As String
            ' The code read from cboType chooses the generation branch below. It is compared
            ' exactly, with case and spelling as written.
            strType = cboType.Text("code")

            ' A type code outside these cases generates nothing, but the totals and workings after
            ' the Select still run.
            Select Case strType

                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"

                    ' The shareholding text passes through IsDBNumberNull and is divided by 100,
                    ' so an entry of 40 reaches the generator as 0.4, together with the entity's
                    ' Fin_Entity_Main_Code.
                    .gf_generateresult3(dgResult1, dgTB1, dgTB2, FMergeBusiness.clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100, dtpDate, cboEntity.Text("Fin_Entity_Main_Code"))
                    txtDisposalProceed.Focus()
                    TabDetails.SelectTab("TabGainResult")

                ' Piecemeal disposal uses the same generator call but moves focus to the piecemeal
                ' proceeds field and its own result tab.
                Case "W_PiecemealDisposalGainLoss"

                    .gf_generateresult3(dgResult1, dgTB1, dgTB2, FMergeBusiness.clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100, dtpDate, cboEntity.Text("Fin_Entity_Main_Code"))
                    txtPiecemealDisposalProceed.Focus()
                    TabDetails.SelectTab("TabPiecemealGainResult")

            End Select

            'to execute it to else it will error....
            .gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, _
                txtPAcquisition, txtAcquisition, txtCostofInvestment, txtDisposalCompany, _
                txtDisposalProceed, _
                txtDisposalGroup, txtAmortised, txtOCIItem, txtRemeasurement, _
                txtPostAcqReserveEquity, txtPiecemealAcquisition, txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, txtAcceretion, txtEquityResultGoodwill, rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)
            ' The workings run after the totals, in the same order used during retrieval, so they
            ' see the freshly generated values.
            .gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, numRemainPostAcqEquity, txtOCIItem, numOCINCITotal, txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)

            ' The cursor goes back to the default only on this path that completes normally.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End With

    End Sub

#End Region

End Class
