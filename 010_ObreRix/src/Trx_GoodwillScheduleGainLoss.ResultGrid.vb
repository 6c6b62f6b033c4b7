' Handles the grids and toolbar buttons of the goodwill gain and loss form. Edits in the trial
' balance grid dgTB2 and the result grid dgResult1 are reformatted and then recomputed through
' pclsTrxGoodwillScheduleMain, and CellLeave repeats the CellEndEdit work. Every value change,
' including the handlers' own reformatting, sets mblnDirty. Delete and Save-and-Close both check
' user security and validation first and only then act. Save-and-Close collects many debit and
' credit totals through pf_SaveDetail and pf_SaveDetailExtra, hands them to gf_SaveGoodwill, and
' closes the form only when that save succeeds.
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits bsForm

#Region "NEW CODE"
    ''' <summary>
    ''' The whole handler is skipped when nothing is selected, so no formatting or recomputation
    ''' happens then. The error text cleared is on the first selected cell, which need not be the
    ''' cell in e.
    ''' </summary>
    Private Sub dgTB2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellEndEdit
        With dgTB2
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' A RowIndex of -1 is the header row, so no cell value is rewritten for it.
                If e.RowIndex > -1 Then
                    ' Columns 2, 3, 5 and 6 are shown as whole numbers with group separators. For
                    ' example, 1234.56 becomes "1,235" under a culture that uses comma grouping.
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If
                    ' Column 4 keeps thirteen decimals before gf_NumBoxFormatNumber formats it.
                    ' For example, 0.5 first becomes "0.5000000000000".
                    If e.ColumnIndex = 4 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N13"))
                    End If
                End If

                ' From here on the row and column come from e, so the edited or left cell is
                ' recomputed whatever the selection.
                pclsTrxGoodwillScheduleMain.gf_GetChartOfAccDesc(dgTB2, e.ColumnIndex, False)

                ' The totals controls numTB2TotalDebit and numTB2TotalCredit are passed in here,
                ' while the type is passed as cboType.Text("code") rather than as the combo
                ' itself.
                pclsTrxGoodwillScheduleMain.ForexComputationTB(dgTB2, e.RowIndex, cboType.Text("code"), numTB2TotalDebit, numTB2TotalCredit)

                ' The numeric result is tested as a Boolean, so column 4 is reformatted again only
                ' when its value converts to a non-zero number.
                If clsExtended.IsDBNumberNull(.Item(4, e.RowIndex).Value) Then
                    .Item(4, e.RowIndex).Value = clsExtend.gf_NumBoxFormatNumber(.Item(4, e.RowIndex).Value)
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the full end-edit logic when focus moves off a cell, even if nothing was edited. As a
    ''' result, the same cell can be reformatted and recomputed more than once.
    ''' </summary>
    Private Sub dgTB2_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellLeave
        dgTB2_CellEndEdit(sender, e)
    End Sub

    Private Sub dgTB2_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellValueChanged
        ' Writing a reformatted value back into a cell raises this event too, so merely visiting
        ' and reformatting a cell marks the form as modified.
        mblnDirty = clsData.Modified.Yes 'doing so to force the saving of data
    End Sub

    ''' <summary>
    ''' The lookup uses the column of the first selected cell, not the column in e. When nothing is
    ''' selected, the edit is cancelled.
    ''' </summary>
    Private Sub dgResult1_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult1.CellBeginEdit
        Try
            If dgResult1.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnResult(dgResult1, dgResult1.SelectedCells(0).ColumnIndex, cboType, True)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Four steps run in a fixed order: the account description, the forex computation for the
    ''' edited row, the debit and credit totals, and the re-workings. Nothing runs when no cell is
    ''' selected.
    ''' </summary>
    Private Sub dgResult1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellEndEdit
        If dgResult1.SelectedCells.Count > 0 Then
            dgResult1.SelectedCells(0).ErrorText = ""
            With pclsTrxGoodwillScheduleMain
                .gf_GetChartOfAccDesc(dgResult1, e.ColumnIndex, False)

                ' Unlike the trial balance variant, this call receives the cboType control itself
                ' along with the flag True.
                .ForexComputationResult(dgResult1, e.RowIndex, cboType, True)

                'Total Debit and Credit
                .gf_TotalDebitCredit(cboType, cboPerentageShareHolding, dgResult1, txtPAcquisition, txtAcquisition, _
                                    txtCostofInvestment, txtDisposalCompany, txtDisposalProceed, txtDisposalGroup, _
                                    txtAmortised, txtOCIItem, txtRemeasurement, txtPostAcqReserveEquity, txtPiecemealAcquisition, _
                                    txtPiecemealCostofInvestment, txtPiecemealDisposalCompany, txtPiecemealDisposalProceed, txtPiecemealDisposalGroup, _
                                    txtAcceretion, txtEquityResultGoodwill, rbtnOptionOne, rbtnOptionTwo, numGoodwillImpairmentAmt, txtPiecemealAmortised, _
                                    txtRemainRsltGainRemeasurement, txtEquityResultRemeasureGainLoss, numRemeasureGainLossAmt)

                'result re-working
                .gf_InitializeGainLossREWorking(cboType, txtAcquisition, numRemainPostAcqReserve, dgTB1, numOCIPercentage, txtPostAcqReserveEquity, _
                                 numRemainPostAcqEquity, txtOCIItem, numOCINCITotal, txtREWorkingsPostAcq, txtREWorkingsPostAcqRemainShares, txtREWorkingCurPL, _
                                 txtREWorkingPostAcqPriorSubsi, txtREWorkingPostAcqPriorSubsiRemainShares, txtREWorkingrecyclingOCIitems, txtREworkingsTotal, cboPerentageShareHolding, cboOriPerentageShareHolding)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Gives dgResult1 the same leave behaviour as dgTB2, so totals and re-workings are rebuilt
    ''' whenever a cell loses focus.
    ''' </summary>
    Private Sub dgResult1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellLeave
        dgResult1_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResult1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellValueChanged
        mblnDirty = clsData.Modified.Yes 'doing so to force the saving of data
    End Sub

    ''' <summary>
    ''' Each gate must pass before the next one runs: security, the delete confirmation using
    ''' iDeleteDirty, record validation for sFinGoodwillCode and dtpDate, and then the delete
    ''' itself. If any gate fails, the form and its flags are left as they were.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxGoodwillScheduleMain
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                    If .gf_validateRecord(fMdiForm.ErrorProvider, sFinGoodwillCode, True, dtpDate) Then
                        If .gf_DeleteRecord(sFinGoodwillCode, Me.Name) Then
                            ' After a successful delete the form is cleared twice, by
                            ' gf_ClearForm(Me) and by ClearForm. The lookup combos are then
                            ' reinitialised before the flags are reset and the details tab is
                            ' shown.
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboPiecemealGoodwill, _
                                                cboInvestmentAssociates, cboMI_PL, cboPMDispInvestmentSubsi, cboRemainRemeasureGainLoss)
                            iDeleteDirty = 0
                            mblnDirty = clsData.Modified.No
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Every accumulator starts at zero, whether explicitly or by default. The values the variables
    ''' hold when gf_SaveGoodwill is called are what the save receives.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'debit
        Dim dblTotDebitAmountExtFrom As Double
        Dim dblTotDebitCostExtFrom As Double = 0.000000000
        ' This variable is a Decimal, although the debit accumulators around it are Doubles.
        Dim dblTotDebitGoodwillImpairmentAmt As Decimal = 0.000000000
        Dim dblTotDebitDisposalCompany As Double = 0.000000000
        Dim dblTotDebitDisposalGroup As Double = 0.000000000
        Dim dblTotDebitBS As Double = 0.000000000
        Dim dblTotDebitTotal As Double = 0.000000000
        Dim dblTotDebitAcquisitionAmt As Double
        Dim dblTotDebitOCIItem As Double
        Dim dblTotDebitRemeasurement As Double = 0
        Dim dblTotDebitAmortised As Double = 0

        'credit

        Dim dblTotCreditAmountExtFrom As Double = 0.000000000
        Dim dblTotCreditCostExtFrom As Double = 0.000000000
        Dim dblTotCreditOCIItem As Double = 0.000000000
        Dim dblTotCreditAmountExtTo As Double = 0.000000000
        Dim dblTotCreditBs As Double = 0.000000000
        Dim dblTotCreditAcquisitionAmt As Double = 0.000000000
        Dim dblTotCreditOverallTotal As Double = 0.000000000
        Dim strRemainPostAcqReserve As String = "0"
        Dim strRemainPostAcqEquity As String = "0"
        ' The integer 0 is converted implicitly, so this string starts as "0" like its neighbours.
        Dim strRemainPostAcqReserveexcludeOCI As String = 0
        Dim dblTotCreditRemeasurement As Double = 0.00000
        Dim strTotCreditEquityFrom As String = "0"
        Dim strTotCreditDisposalCompanyFrom As String = "0"
        Dim strTotCreditDisposalProceedFrom As String = "0"
        Dim strTotCreditNetGainLossFrom As String = "0"
        Dim strTotCreditEquityTo As String = "0"
        Dim strTotCreditMoveMIFrom As String = "0"
        Dim strTotCreditTransferCCRFrom As String = "0"
        Dim strTotCreditPostAcqReserveEquityFrom As String = "0"
        Dim strTotCreditTotalFrom As String = "0"
        Dim strTotCreditTotalTo As String = "0"
        ' This variable is typed as Object but starts as the string "0".
        Dim objTotCreditRecognisedFXNOCIFrom As Object = "0"
        'on disposal
        Dim dblReserveUnrealisedResult As Double = 0.000000000
        Dim dblPLUnrealisedResult As Double = 0.000000000
        Dim dblShareofFroexResult As Double = 0.000000000
        Dim dblShareofEquityResult As Double = 0.000000000
        Dim dblGoodwillOnDisposal As Double = 0.000000000
        Dim dblBoughtExtendedFrom As Double = 0.000000000
        Dim dblBoughtExtendedTo As Double = 0.000000000
        Dim dblBalanceAfter As Double = 0.000000000
        Dim blnAbsorbIntoDisposalGroup As Boolean = False
        Dim dblTotCreditAmountExtFromOtherEquity As Double = 0
        Dim dblTotCreditCostExtFromOtherEquity As Double = 0
        Dim dblTotCreditOCIItemOtherEquity As Double = 0
        Dim dbltotcreditAmortisedOthEquity As Double = 0
        Dim dblTotCreditAmortised As Double = 0
        Dim ldblOtherequitygwilltemp1 As Double = 0
        Dim dblTotCreditEquityTo As Double = 0
        ' The variable is declared as a Double and starts at 0.
        Dim lintAutoTransferOCI1 As Double


        With pclsTrxGoodwillScheduleMain
            ' Three validation passes run in turn: the header fields, then the detail options and
            ' accounts, then the two trial balance grids. A failure at any point returns without
            ' saving and leaves the form open.
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboType, txtOCIAggregateCode, TabDetails, txtGoodwillOnAcquisition, rbtnOptionOne, rbtnOptionTwo, numWriteOff, numWriteOffTax, _
                                   cboWriteOff, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub, numOCIPercentage, _
                                   dgResult1, numGoodwillImpairmentAmt, cboPiecemealGoodwill, numRemainTotalGainRemeasurementAmt, cboInvestmentAssociates, cboMI_PL, cboPMDispInvestmentSubsi, numRemeasureGainLossAmt, cboRemainRemeasureGainLoss, cboOriPerentageShareHolding) Then
                        If .gf_Validate(fMdiForm.ErrorProvider, dgTB1, dgTB2, Nothing, TabDetails) Then
                            'debit
                            dblTotDebitAmountExtFrom = 0.0000000000
                            ' The goodwill on acquisition is stored with its sign flipped. For
                            ' example, a text of "1,000" gives -1000, provided IsDBNumberNull
                            ' reads it as 1000.
                            dblTotDebitAmountExtFrom = clsExtended.IsDBNumberNull(txtGoodwillOnAcquisition.Text) * -1

                            ' A shareholding typed as "60" gives 0.6.
                            Dim dblPercentageShareHolding As Double = clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100
                            ' pf_SaveDetail receives nearly every accumulator declared above,
                            ' ahead of the save call that uses them.
                            Call pf_SaveDetail(dblTotDebitOCIItem, dblTotDebitAcquisitionAmt, dblTotDebitRemeasurement, dblTotDebitAmortised, dblTotDebitCostExtFrom _
                                                     , dblTotDebitGoodwillImpairmentAmt, dblTotDebitDisposalGroup, dblTotDebitBS, strTotCreditEquityFrom, strTotCreditDisposalCompanyFrom _
                                                     , strTotCreditDisposalProceedFrom, dblTotDebitDisposalCompany, strTotCreditNetGainLossFrom, dblTotDebitTotal _
                                                     , strTotCreditMoveMIFrom, dblTotCreditAmountExtFrom, strTotCreditPostAcqReserveEquityFrom, dblTotCreditCostExtFrom, dblTotCreditAcquisitionAmt, blnAbsorbIntoDisposalGroup, dblTotCreditOCIItem, dblTotCreditAmountExtTo, dblTotCreditBs, strRemainPostAcqReserve, dblTotCreditRemeasurement, strTotCreditTotalTo _
                                                     , dblReserveUnrealisedResult, dblPLUnrealisedResult, dblShareofFroexResult, dblShareofEquityResult, dblGoodwillOnDisposal, dblBoughtExtendedFrom, _
                                                     dblBoughtExtendedTo, dblBalanceAfter, strRemainPostAcqEquity, strRemainPostAcqReserveexcludeOCI, objTotCreditRecognisedFXNOCIFrom, dblTotCreditOverallTotal, lintAutoTransferOCI1)

                            ' This call receives the other-equity, amortised and equity-to
                            ' accumulators, which are passed to gf_SaveGoodwill together with
                            ' those from pf_SaveDetail.
                            Call pf_SaveDetailExtra(dblTotCreditAmountExtFromOtherEquity, dblTotCreditCostExtFromOtherEquity, dblTotCreditOCIItemOtherEquity, dbltotcreditAmortisedOthEquity, dblTotCreditAmortised, ldblOtherequitygwilltemp1, dblTotCreditEquityTo)


                            ' Besides the totals, the save receives the code, date, type, entity,
                            ' remarks, both aggregate codes, all three grids and Me.Name. When it
                            ' fails, the form stays open and mblnDirty is left unchanged.
                            If .gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, dblPercentageShareHolding, dblTotDebitAcquisitionAmt, dblTotDebitOCIItem, dblTotDebitRemeasurement, dblTotDebitAmortised, dblTotDebitCostExtFrom, dblTotDebitGoodwillImpairmentAmt, dblTotDebitAmountExtFrom _
                                  , txtRemarks.Text, txtAggregateCode2.Text, dgTB1, dgResult1, dgTB2, strRemainPostAcqReserve, dblTotCreditRemeasurement, rbtnOptionOne, rbtnOptionTwo _
                                  , dblTotDebitDisposalGroup, dblTotDebitBS, strTotCreditEquityFrom, strTotCreditDisposalCompanyFrom, strTotCreditDisposalProceedFrom, dblTotDebitDisposalCompany, strRemainPostAcqReserveexcludeOCI, txtOCIAggregateCode.Text _
                                  , strTotCreditNetGainLossFrom, strTotCreditEquityTo, dblTotDebitTotal, strTotCreditMoveMIFrom, strTotCreditTransferCCRFrom, dblTotCreditAmountExtFrom, strTotCreditPostAcqReserveEquityFrom, strTotCreditTotalFrom _
                                  , dblTotCreditCostExtFrom, dblTotCreditAcquisitionAmt, blnAbsorbIntoDisposalGroup, dblTotCreditOCIItem, dblTotCreditAmountExtTo, dblTotCreditBs, strTotCreditTotalTo _
                                  , dblReserveUnrealisedResult, dblPLUnrealisedResult, dblShareofFroexResult, dblShareofEquityResult, dblGoodwillOnDisposal, dblBoughtExtendedFrom, dblBoughtExtendedTo, dblBalanceAfter, strRemainPostAcqEquity _
                                  , Me.Name, objTotCreditRecognisedFXNOCIFrom, dblTotCreditAmountExtFromOtherEquity, dblTotCreditCostExtFromOtherEquity, dblTotCreditOCIItemOtherEquity, dbltotcreditAmortisedOthEquity, dblTotCreditAmortised, _
                                  ldblOtherequitygwilltemp1, dblTotCreditEquityTo, dblTotCreditOverallTotal, lintAutoTransferOCI1) Then
                                'If Saving success
                                mblnDirty = clsData.Modified.No
                                ' The dirty flag is cleared just before the form closes, so the
                                ' form closes marked as having no unsaved changes.
                                Me.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub


#End Region
End Class
