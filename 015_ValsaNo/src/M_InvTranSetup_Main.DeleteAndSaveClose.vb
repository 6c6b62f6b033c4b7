' Handles the toolbar Delete and Save-and-Close actions for a transaction setup record, handing
' validation, deletion and saving to the shared pclsMInvTranSetupMain object. Each handler is a
' chain of nested checks, and any check that returns False ends the handler with nothing changed.
' After a successful delete the form is reset to a blank entry state. A successful save shows a
' busy indicator while it runs, then saves the header and the detail and closes the form. Both
' handlers rely on form-level state such as sFinCode, blnTransactionSave and the dirty flags.
Imports FMergeBusiness

Partial Public Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

#Region " Global Variables "

    'True if GENERATE button is clicked else false.

    'Added on 20130409 - to store the generated amortized
    'schedule. Used when saving header and details of
    'amortization schedule.
    'Added on 20130509 - used to get the max useful life allowed

    'Added on 20130613 - to store Edited amortization adjustment

    'Added on 20130613 - to store dispose amortization adjustment

    'Added on 20130604

#End Region

    ''' <summary>
    ''' User rights are checked first, with False, so only permitted users see the delete prompt.
    ''' The record is removed only after the prompt is confirmed and both delete validations pass.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMInvTranSetupMain
            If .gf_ValidateUserSecurities(False) Then
                ' iDeleteDirty is cast to clsData.Modified for the prompt, and the handler goes on
                ' only when the answer is Yes.
                If clsData.gf_DeleteTrans(CType(iDeleteDirty, clsData.Modified)) = DialogResult.Yes Then
                    If .gf_ValidateDelete(sFinCode, blnTransactionSave) Then
                        If .gf_ValidateYLRecord(ErrorProvider, sFinCode, True, cboPeriod) Then
                            If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                                ' The reset runs in a fixed order: the shared object clears the
                                ' form, then the local ClearForm runs, then the grids, combos and
                                ' year buttons are set up again, then the Details tab is selected
                                ' and the tab data cleared.
                                .gf_ClearForm(Me)
                                iDeleteDirty = 0
                                ClearForm()
                                .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dtUsefulLife, dtEditAdjMain, dtEditAdjDetail, cboInvestingCo, cboYear, Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)
                                tabInfomation.SelectTab("tabpDetails")
                                clearTabControlData()
                                Me.ps_rbtnCheckedChanged_Details(True)
                                txtCode.Focus()
                                ' The dirty, detail and load flags are set after all the clearing,
                                ' so any flag set while the controls were being cleared is
                                ' overwritten. iDeleteDirty is cleared here a second time for the
                                ' same reason.
                                mblnDirty = clsData.Modified.NotModified
                                iDeleteDirty = 0
                                ' The buttons go back to the new-entry state: Generate is shown
                                ' and the two edit buttons are hidden.
                                btnEditAmo.Visible = False
                                btnEditUP.Visible = False
                                btnGenerate.Visible = True
                                blnDetailDirty = False
                                blnLoadForm = False
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save-and-Close runs the validations in order: rights, fields, useful life, amortization
    ''' schedule, disposal useful life, generate state, and last-period amounts. A failed step stops
    ''' the save and leaves the form open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim blnUnrealProf As Boolean
        Dim dblUnrealProf As Double
        Dim thrdProcess As System.Threading.Thread

        With pclsMInvTranSetupMain
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, cboSellingEntity, cboBuyingEntity, rbtnInvToPPE, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, txtUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, txtTotalDebit, txtTotalCredit, txtVariance, txtRemainUsefulLife, tabAdvanceInterco, cboInvestingCo, cboTaxExpRealisation, blnTransactionSave, cboRevisePeriod) Then
                    If .gf_ValidateUsefulLife(ErrorProvider, sFinCode, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, tabAdvanceInterco, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, chkInfiniteUsefulLife) Then
                        If .gf_ValidateAmortizeSchedule(sFinCode, ErrorProvider, txtOpening, tabAdvanceInterco, txtAmoPerPeriod, txtAmoLastPeriod, blnTransactionSave, True, chkInfiniteUsefulLife) Then
                            If .gf_ValidateUsefulLifeDisp(ErrorProvider, dtDispAdjMain, dtDispSchedule, iPeriodLapsed, iRemainUsefulLife, sFinCode, txtRemainUsefulLife, tabAdvanceInterco, blnTransactionSave, txtExistUsefulLife, txtRevisedUsefulLife, cboRevisePeriod, chkInfiniteUsefulLife) Then
                                ' SaveGenerateValidate is tested with Not and leaves through Exit
                                ' Sub, unlike the nested checks around it.
                                If Not .SaveGenerateValidate(blnSaveGenerateValidate, blnTransactionSave, sFinCode, btnGenerate, btnEditAmo, ErrorProvider, chkInfiniteUsefulLife, tabAdvanceInterco) Then
                                    Exit Sub
                                End If

                                ' Both values start at zero and False before the helper is called,
                                ' so they hold known values if it sets nothing. They are then
                                ' passed to gf_ValidateEachLastPeriodAmt.
                                dblUnrealProf = 0
                                blnUnrealProf = False
                                ps_GetUnrealProfValidatedData(dblUnrealProf, blnUnrealProf)

                                If .gf_ValidateEachLastPeriodAmt(ErrorProvider, sFinCode, True, txtOpening, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, tabAdvanceInterco, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave, txtAmoPerPeriod, txtAmoLastPeriod, chkManualAmt, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, dblUnrealProf, btnEditAmo, blnGenerateAmortized, blnUnrealProf, chkInfiniteUsefulLife) Then
                                    Me.Cursor = Cursors.WaitCursor
                                    thrdProcess = Nothing
                                    ' The progress display runs on its own thread at Highest
                                    ' priority so it can keep moving while the save blocks the UI
                                    ' thread. IsBackground stops that thread from keeping the
                                    ' process alive.
                                    thrdProcess = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                                    thrdProcess.Priority = System.Threading.ThreadPriority.Highest
                                    thrdProcess.IsBackground = True
                                    thrdProcess.Start()

                                    If .gf_SaveRecord(sFinCode, dgvJournalEntry, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboOriAccDepn, txtOriAccDepn, cboUnrealProf, txtUnrealProf, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboDepn, cboAccDepn, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, txtOpening, ErrorProvider, chkHistoricalRecord, dsAmortize, dtUsefulLife, blnTransactionSave, numUnrealProfOpeningBal, dtEditAdjMain, dtEditAdjDetail, cboRevisePeriod, txtAmoLastPeriod, txtAmoPerPeriod, txtOpeningDeferTax, numDTAOpeningBal, cboInvestingCo, Me.Name, chkInfiniteUsefulLife, cboTaxExpRealisation, dtDispAdjMain, dtDispAdjDetail) Then
                                        ' The detail is saved only after the header save returns
                                        ' True. The dirty flag is cleared before Close so the form
                                        ' closes as unmodified.
                                        ps_SaveDetail()
                                        mblnDirty = clsData.Modified.NotModified
                                        Close()
                                    End If

                                    ' The cursor and the loading circle are reset whether the save
                                    ' worked or not. DoEvents lets the UI repaint between these
                                    ' steps.
                                    Me.Cursor = Cursors.Default
                                    Application.DoEvents()
                                    GlobalModule.SplashFrom.LoadingCircle1.Active = False
                                    Application.DoEvents()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

End Class
