' Saves and moves between records in the summary grid, and tracks edits through shared state
' flags. The down-arrow toolbar handler first asks clsData.gf_NavigateRecord whether to save. If
' the answer is Yes, it runs a chain of validations, saves, clears and reinitialises the form,
' then steps to the next row; otherwise it steps down straight away. NavigateUp and NavigateDown
' load the code held in a neighbouring row's first cell through RetrieveFormData, and only then
' move iCurRow. The TextChanged and tab handlers set mblnDirty, blnDetailDirty and
' blnSaveGenerateValidate, which the save, navigation and tab-leave code later read and reset.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports DrateTix

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm

#Region "GLOBAL DATA DECLARATIONS"
    ''' <summary>
    ''' The validations are nested, so each runs only after every earlier one passed. Any failure
    ''' ends the handler with the form contents and iCurRow unchanged, so the user stays on the
    ''' record to correct it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim blnIsGenerateEveryTime As Boolean
        Dim dblUnrealProfOpeningBal As Double
        With pclsMInvTranSetupMain
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, _
                    cboSellingEntity, cboBuyingEntity, rbtnInvToPPE, cboSales, cboPurchaseOriCost, _
                    cboOriAccDepn, cboUnrealProf, txtUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, _
                    cboDepn, cboAccDepn, txtTotalDebit, txtTotalCredit, txtVariance, txtRemainUsefulLife, tabAdvanceInterco, cboInvestingCo, cboTaxExpRealisation, _
                    blnTransactionSave, cboRevisePeriod) Then
                        'Check if user have fill and pass tab 3 validation
                        If .gf_ValidateUsefulLife(ErrorProvider, sFinCode, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, _
                            tabAdvanceInterco, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, chkInfiniteUsefulLife) Then
                            'Then only check if saveGenerate validate have to throw or not
                            If .gf_ValidateAmortizeSchedule(sFinCode, ErrorProvider, txtOpening, tabAdvanceInterco, txtAmoPerPeriod, txtAmoLastPeriod, blnTransactionSave, True, chkInfiniteUsefulLife) Then
                                If .gf_ValidateUsefulLifeDisp(ErrorProvider, dtDispAdjMain, dtDispSchedule, iPeriodLapsed, iRemainUsefulLife, sFinCode, _
                                    txtRemainUsefulLife, tabAdvanceInterco, blnTransactionSave, txtExistUsefulLife, txtRevisedUsefulLife, cboRevisePeriod, chkInfiniteUsefulLife) Then
                                    If .SaveGenerateValidate(blnSaveGenerateValidate, blnTransactionSave, sFinCode, btnGenerate, btnEditAmo, ErrorProvider, chkInfiniteUsefulLife, tabAdvanceInterco) Then
                                        ' Starts at 0 and False before
                                        ' ps_GetUnrealProfValidatedData is called, and both values
                                        ' are then handed to gf_ValidateEachLastPeriodAmt.
                                        dblUnrealProfOpeningBal = 0
                                        blnIsGenerateEveryTime = False
                                        Call ps_GetUnrealProfValidatedData(dblUnrealProfOpeningBal, blnIsGenerateEveryTime)
                                        'Check if amount each period and last period is correct'
                                        If .gf_ValidateEachLastPeriodAmt(ErrorProvider, sFinCode, True, txtOpening, iPeriodLapsed, iRemainUsefulLife, _
                                            txtRemainUsefulLife, tabAdvanceInterco, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, txtAmoPerPeriod, _
                                            txtAmoLastPeriod, chkManualAmt, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, dblUnrealProfOpeningBal, btnEditAmo, blnGenerateAmortized, blnIsGenerateEveryTime, chkInfiniteUsefulLife) Then
                                            ' The form is saved only after all six validations
                                            ' pass.
                                            If .gf_SaveRecord(sFinCode, dgvJournalEntry, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, _
                                                        rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboOriAccDepn, txtOriAccDepn, _
                                                        cboUnrealProf, txtUnrealProf, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboDepn, cboAccDepn, _
                                                        iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, txtOpening, ErrorProvider, chkHistoricalRecord, dsAmortize, dtUsefulLife, blnTransactionSave, _
                                                        numUnrealProfOpeningBal, dtEditAdjMain, dtEditAdjDetail, cboRevisePeriod, txtAmoLastPeriod, txtAmoPerPeriod, _
                                                        txtOpeningDeferTax, numDTAOpeningBal, cboInvestingCo, Me.Name, chkInfiniteUsefulLife, cboTaxExpRealisation, dtDispAdjMain, dtDispAdjDetail) Then
                                                ' ps_SaveDetail runs after gf_SaveRecord succeeds
                                                ' and before the form is cleared below, while the
                                                ' controls still hold the saved record.
                                                Call ps_SaveDetail()
                                                'Clears screen
                                                .gf_ClearForm(Me)
                                                Call Me.ClearForm()
                                                'Intialize screen'

                                                .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dtUsefulLife, dtEditAdjMain, _
                                                                        dtEditAdjDetail, cboInvestingCo, cboYear, Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)

                                                ' Returns the user to the details tab in its initial
                                                ' enabled and disabled state.
                                                tabInfomation.SelectTab("tabpDetails")
                                                Me.clearTabControlData()
                                                ps_rbtnCheckedChanged_Details(True) 'Enable and disable certain object'
                                                txtCode.Focus()

                                                ' Puts the flags back to the clean state a freshly
                                                ' cleared form starts in, and resets
                                                ' blnSaveGenerateValidate so the next record needs
                                                ' its own tab 3 edits before that check is raised
                                                ' again.
                                                iDeleteDirty = 0
                                                mblnDirty = Modified.NotModified
                                                btnEditAmo.Visible = False
                                                btnEditUP.Visible = False
                                                btnGenerate.Visible = True

                                                blnDetailDirty = False
                                                blnLoadForm = False
                                                blnSaveGenerateValidate = False

                                                ' Example with 5 rows (Count 5): a saved record at
                                                ' iCurRow 4 meets 4 >= 4, so iCurRow becomes 3 and
                                                ' NavigateDown loads row 4 again, leaving iCurRow at
                                                ' 4. At iCurRow 2 the test fails and NavigateDown
                                                ' moves on to row 3.
                                                If iCurRow >= dgvSummary.dgvData.Rows.Count - 1 Then
                                                    ' On the last row, step back one so the saved row itself is reloaded.
                                                    iCurRow = dgvSummary.dgvData.Rows.Count - 2
                                                End If
                                                Call NavigateDown()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Reached when gf_NavigateRecord answers anything other than Yes. The record moves
                ' down without being saved, so edits on screen are replaced by the next row's
                ' data.
                Call NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Does nothing on the first row (iCurRow = 0). iCurRow changes only after RetrieveFormData
    ''' returns, so a failed load keeps the old position, with sFinCode put back.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try

            If iCurRow > 0 Then
                ' Column 0 of the summary grid supplies the record code that RetrieveFormData
                ' loads.
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                ' blnLoadForm is True only while RetrieveFormData runs and is cleared on both the
                ' failure and the success paths.
                blnLoadForm = True
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    blnLoadForm = False
                    Exit Sub
                End If
                blnLoadForm = False
                blnDetailDirty = False
                ' iDeleteDirty is 1 after an existing record has been loaded and 0 after the form
                ' is cleared for a new entry.
                iDeleteDirty = 1
                mblnDirty = Modified.NotModified
                iCurRow = iCurRow - 1
            End If

        Catch ex As Exception
            ' An exception is routed to gclsError. Because iCurRow is changed last, an error
            ' raised before that point leaves the row position where it was.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the mirror of NavigateUp. The guard lets it move only from rows below Count - 1, so
    ''' with Count 5 it moves only from rows 0 to 3, and on the last row it does nothing.
    ''' </summary>
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try

            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                blnLoadForm = True
                ' On a failed load, sFinCode is restored and iCurRow is left as it was.
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    blnLoadForm = False
                    Exit Sub
                End If
                blnLoadForm = False
                blnDetailDirty = False
                iDeleteDirty = 1
                mblnDirty = Modified.NotModified
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

#Region "Event Handler"

    ''' <summary>
    ''' With inventory-to-PPE checked, accumulated depreciation and net value are forced to 0 and
    ''' profit = proceeds − cost. Otherwise, with proceeds 1000, cost 800 and accumulated
    ''' depreciation 300, net value = 800 − 300 = 500 and profit = 1000 − 500 = 500.
    ''' </summary>
    Private Sub ps_ComputeUnrealisedProfit()
        If rbtnInvToPPE.Checked Then
            txtOriAccDepn.Text = "0"
            txtNetVal.Text = "0"
            txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtSalesDisposalProceed.Text) - clsExtended.IsDBNumberNull(txtPurchaseOriCost.Text), False)
        Else
            txtNetVal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtPurchaseOriCost.Text) - clsExtended.IsDBNumberNull(txtOriAccDepn.Text), False)
            ' This reads back the net value just formatted into txtNetVal, so it must run after
            ' the line above.
            txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtSalesDisposalProceed.Text) - clsExtended.IsDBNumberNull(txtNetVal.Text), False)
        End If
    End Sub

    ''' <summary>
    ''' Deferred tax = unrealised profit × rate / 100. For example, 500 × 17 / 100 = 85. It reads
    ''' txtUnrealProf, so it gives a current figure only after ps_ComputeUnrealisedProfit has run.
    ''' </summary>
    Private Sub ps_ComputeDTA()
        txtDeferTax.Text = "0"
        txtDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnrealProf.Text) * ((clsExtended.IsDBNumberNull(txtTaxRateCategory.Text) / 100)), False)
    End Sub

    ''' <summary>
    ''' Detail edits set only blnDetailDirty. tabpDetails_Leave later folds it into mblnDirty.
    ''' txtOpening and the two amortisation amount boxes are also handled by Tab3FieldTextChange, so
    ''' one edit to them raises both flags.
    ''' </summary>
    Private Sub DetailDataTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDepn.TextChanged, cboUnrealProf.TextChanged, txtOpening.TextChanged, txtAmoLastPeriod.TextChanged, txtAmoPerPeriod.TextChanged, _
    cboTaxExp.TextChanged, cboDeferTax.TextChanged, cboAccDepn.TextChanged, cboPurchaseOriCost.TextChanged, cboOriAccDepn.TextChanged, txtDeferTax.TextChanged, cboSales.TextChanged, cboTaxExpRealisation.TextChanged, cboReviseYear.TextChanged
        blnDetailDirty = True
        ErrorProvider.Clear()
    End Sub

    Private Sub Tab3FieldTextChange(ByVal sender As Object, ByVal e As EventArgs) Handles txtRemainUsefulLife.TextChanged, txtAmoLastPeriod.TextChanged, txtAmoPerPeriod.TextChanged, _
    txtOpening.TextChanged, txtRevisedUsefulLife.TextChanged, txtOpeningDeferTax.TextChanged
        ' This flag is passed to SaveGenerateValidate during the save chain and is cleared after a
        ' successful save.
        blnSaveGenerateValidate = True
    End Sub

    ''' <summary>
    ''' Header edits mark mblnDirty directly, which is the value gf_NavigateRecord and gf_CloseForm
    ''' receive.
    ''' </summary>
    Private Sub MainDataTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCode.TextChanged, cboBuyingEntity.TextChanged, cboSellingEntity.TextChanged, cboPeriod.TextChanged, txtDesc.TextChanged, cboYear.TextChanged
        mblnDirty = Modified.Modified
        ErrorProvider.Clear()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking the first tab clears and reinitialises the whole form without any save prompt,
        ' so unsaved edits are discarded.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsMInvTranSetupMain
                'Clear screen and reintialize screen'
                blnLoadForm = True
                .gf_ClearForm(Me)
                Call Me.ClearForm()
                'Intialize screen'

                .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dtUsefulLife, dtEditAdjMain, _
                                        dtEditAdjDetail, cboInvestingCo, cboYear, Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)

                Me.clearTabControlData()
                ps_rbtnCheckedChanged_Details(True) 'Enable and disable certain object'
                blnLoadForm = False
                blnDetailDirty = False

                ' The inner tab control always reopens on TabAccAmtSetup after a reset.
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
            End With
            ErrorProvider.Clear()
            mblnDirty = Modified.NotModified
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            ' Selecting any other tab marks the header as not modified, so header edits made
            ' before the click are no longer flagged.
            mblnDirty = Modified.NotModified

        End If
    End Sub
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()

        ' When iClickTime is 1, leaving the tab does nothing beyond clearing the error marks.
        If iClickTime = 1 Then Exit Sub

        ' The save prompt and reset run only when focus has moved to tabInfomation itself.
        If tabInfomation.Focused Then
            With pclsMInvTranSetupMain
                ' Detail edits count as a change only at this point, where they are folded into
                ' mblnDirty before gf_CloseForm is asked.
                If blnDetailDirty Then mblnDirty = Modified.Modified
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    ' A Yes answer hands over to tlbBsForm_ToolBarbtnSaveNNew_Click instead of
                    ' clearing the form here.
                    Call tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    ' Any other answer discards the record with the same clear-and-reinitialise
                    ' steps as TabInfomation_Click, but leaves the inner tab where it is.
                    blnLoadForm = True
                    .gf_ClearForm(Me)
                    Call Me.ClearForm()
                    'Intialize screen'

                    .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dtUsefulLife, dtEditAdjMain, _
                                            dtEditAdjDetail, cboInvestingCo, cboYear, Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)

                    Me.clearTabControlData()
                    ps_rbtnCheckedChanged_Details(True) 'Enable and disable certain object'
                    blnLoadForm = False
                    blnDetailDirty = False

                    mblnDirty = Modified.NotModified
                    iDeleteDirty = 0
                End If
            End With
        End If

    End Sub

#End Region

End Class
