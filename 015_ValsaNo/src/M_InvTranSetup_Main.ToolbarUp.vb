' Handles the toolbar navigate-up button by deciding whether the current record must be saved
' before NavigateUp runs. When gf_NavigateRecord answers Yes, a chain of validators on
' pclsMInvTranSetupMain runs in a fixed order: security, main tab, useful life, amortization
' schedule, disposal useful life, save-and-generate state, then per-period amounts. Each check is
' nested inside the one before it, and gf_SaveRecord writes the record only after all of them
' pass. After a successful save the form is cleared, reinitialised and its dirty flags reset, then
' NavigateUp moves on. Any failed check ends the handler with no save and no navigation, leaving
' the user on the current record.
Option Explicit On

Imports FMergeBusiness.clsModule
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsControl
Imports FMergeBusiness.clsConstant
Imports RalviRel.clsTools
Imports FmergeReport.clsReport
Imports Microsoft.Office.Interop.Excel

Partial Public Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

#Region " Declaration "

#End Region

#Region " Event Handler "

#Region " ToolStripNavigateUp Event "

    ''' <summary>
    ''' Navigation happens on exactly two paths: after a successful save, or when the navigation
    ''' check does not answer Yes. Every other path leaves the current record in place.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        ' Every call written with a leading dot goes to pclsMInvTranSetupMain, which holds the
        ' validation, save, clear and initialise logic. Form-level helpers such as
        ' ps_GetUnrealProfValidatedData, ClearForm and NavigateUp are called without the dot.
        With pclsMInvTranSetupMain


            ' The form's modified state mblnDirty is handed to gf_NavigateRecord. Only a
            ' DialogResult of Yes enters the save path; any other result jumps straight to the
            ' Else branch, which navigates without validating or saving.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then

                ' Security is checked before any field is validated, so a user who fails it sees
                ' no field errors, and the record is neither saved nor left.
                If .gf_ValidateUserSecurities(True) = True Then

                    'main tab validate
                    If .gf_Validate(ErrorProvider,
                                    txtCode,
                                    txtDesc,
                                    sFinCode,
                                    cboPeriod,
                                    cboSellingEntity,
                                    cboBuyingEntity,
                                    rbtnInvToPPE,
                                    cboSales,
                                    cboPurchaseOriCost,
                                    cboOriAccDepn,
                                    cboUnrealProf,
                                    txtUnrealProf,
                                    cboTaxRateCategory,
                                    cboDeferTax,
                                    cboTaxExp,
                                    cboDepn,
                                    cboAccDepn,
                                    txtTotalDebit,
                                    txtTotalCredit,
                                    txtVariance,
                                    txtRemainUsefulLife,
                                    tabAdvanceInterco,
                                    cboInvestingCo,
                                    cboTaxExpRealisation,
                                    blnTransactionSave,
                                    cboRevisePeriod) Then


                        ' Runs only after the main tab passes. iPeriodLapsed and iRemainUsefulLife
                        ' are form fields that are also passed to the disposal and last-period
                        ' checks further down, so all three validators work from the same values.
                        If .gf_ValidateUsefulLife(ErrorProvider,
                                                  sFinCode,
                                                  iPeriodLapsed,
                                                  iRemainUsefulLife,
                                                  txtRemainUsefulLife,
                                                  tabAdvanceInterco,
                                                  cboRevisePeriod,
                                                  txtExistUsefulLife,
                                                  txtRevisedUsefulLife,
                                                  blnTransactionSave,
                                                  chkInfiniteUsefulLife) Then


                            ' Checks the opening, per-period and last-period amortization amounts
                            ' against the advanced intercompany tab; a literal True is passed here
                            ' and again to gf_ValidateEachLastPeriodAmt. chkInfiniteUsefulLife
                            ' goes to this check, to every later check and to the save, but not to
                            ' the main-tab validation.
                            If .gf_ValidateAmortizeSchedule(sFinCode,
                                                        ErrorProvider,
                                                        txtOpening,
                                                        tabAdvanceInterco,
                                                        txtAmoPerPeriod,
                                                        txtAmoLastPeriod,
                                                        blnTransactionSave,
                                                        True,
                                                        chkInfiniteUsefulLife) Then


                                ' Repeats the useful-life check for the disposal side. It reads
                                ' the dtDispAdjMain and dtDispSchedule tables together with the
                                ' same period and useful-life fields used by the checks above.
                                If .gf_ValidateUsefulLifeDisp(ErrorProvider,
                                                              dtDispAdjMain,
                                                               dtDispSchedule,
                                                               iPeriodLapsed,
                                                               iRemainUsefulLife,
                                                               sFinCode,
                                                               txtRemainUsefulLife,
                                                               tabAdvanceInterco,
                                                               blnTransactionSave,
                                                               txtExistUsefulLife,
                                                               txtRevisedUsefulLife,
                                                               cboRevisePeriod,
                                                               chkInfiniteUsefulLife) Then

                                    ' Unlike the nested gates around it, this check is written as
                                    ' an early exit: a False result leaves the handler at once.
                                    ' blnSaveGenerateValidate is passed in here and is set back to
                                    ' False only after a successful save further down.
                                    If .SaveGenerateValidate(blnSaveGenerateValidate,
                                                            blnTransactionSave,
                                                            sFinCode,
                                                            btnGenerate,
                                                            btnEditAmo,
                                                            ErrorProvider,
                                                            chkInfiniteUsefulLife,
                                                            tabAdvanceInterco) = False Then
                                        ' Leaving here skips the save and NavigateUp, so the user
                                        ' stays on the record with whatever the check reported.
                                        Exit Sub
                                    End If

                                    ' Both values start at 0 and False and are handed to
                                    ' ps_GetUnrealProfValidatedData so it can fill them. Whatever
                                    ' they hold afterwards, including these defaults if left
                                    ' unchanged, is what the per-period amount check receives.
                                    Dim dUnrealProfOpeningBal As Double = 0
                                    Dim blnUnrealProfViewToTraverse As Boolean = False
                                    ps_GetUnrealProfValidatedData(dUnrealProfOpeningBal, blnUnrealProfViewToTraverse)


                                    ' Last validation before the save. It combines the
                                    ' amortization amounts, the manual-amount checkbox, the two
                                    ' latest-change indexes, blnGenerateAmortized, and the
                                    ' unrealised profit opening balance and view flag filled just
                                    ' above. The local opening balance is used only here; the save
                                    ' below reads numUnrealProfOpeningBal instead.
                                    If .gf_ValidateEachLastPeriodAmt(ErrorProvider,
                                                                    sFinCode,
                                                                    True,
                                                                    txtOpening,
                                                                    iPeriodLapsed,
                                                                    iRemainUsefulLife,
                                                                    txtRemainUsefulLife,
                                                                    tabAdvanceInterco,
                                                                    cboRevisePeriod,
                                                                    txtExistUsefulLife,
                                                                    txtRevisedUsefulLife,
                                                                    blnTransactionSave,
                                                                    txtAmoPerPeriod,
                                                                    txtAmoLastPeriod,
                                                                    chkManualAmt,
                                                                    iLatestChangeEachPeriodAmt,
                                                                    iLatestChangeLastPeriodAmt,
                                                                    dUnrealProfOpeningBal,
                                                                    btnEditAmo,
                                                                    blnGenerateAmortized,
                                                                    blnUnrealProfViewToTraverse,
                                                                    chkInfiniteUsefulLife) Then

                                        ' Writes the record from the form's controls, the journal
                                        ' entry grid, the amortization dataset, the useful-life
                                        ' table and the edit and disposal adjustment tables;
                                        ' Me.Name is also passed. The reset steps below run only
                                        ' when this returns True. On False the handler ends with
                                        ' no clearing and no navigation.
                                        If .gf_SaveRecord(sFinCode,
                                                          dgvJournalEntry,
                                                          cboSellingEntity,
                                                          cboBuyingEntity,
                                                          cboPeriod,
                                                          txtCode,
                                                          txtDesc,
                                                          rbtnInvToPPE,
                                                          cboSales,
                                                          txtSalesDisposalProceed,
                                                          cboPurchaseOriCost,
                                                          txtPurchaseOriCost,
                                                          cboOriAccDepn,
                                                          txtOriAccDepn,
                                                          cboUnrealProf,
                                                          txtUnrealProf,
                                                          cboTaxRateCategory,
                                                          txtTaxRateCategory,
                                                          cboDeferTax,
                                                          txtDeferTax,
                                                          cboTaxExp,
                                                          cboDepn,
                                                          cboAccDepn,
                                                          iLatestChangeEachPeriodAmt,
                                                          iLatestChangeLastPeriodAmt,
                                                          txtOpening,
                                                          ErrorProvider,
                                                          chkHistoricalRecord,
                                                          dsAmortize,
                                                          dtUsefulLife,
                                                          blnTransactionSave,
                                                          numUnrealProfOpeningBal,
                                                          dtEditAdjMain,
                                                          dtEditAdjDetail,
                                                          cboRevisePeriod,
                                                          txtAmoLastPeriod,
                                                          txtAmoPerPeriod,
                                                          txtOpeningDeferTax,
                                                          numDTAOpeningBal,
                                                          cboInvestingCo,
                                                          Me.Name,
                                                          chkInfiniteUsefulLife,
                                                          cboTaxExpRealisation,
                                                         dtDispAdjMain,
                                                         dtDispAdjDetail) Then


                                            ' ps_SaveDetail runs after the main save and before
                                            ' any clearing, while the controls still hold the
                                            ' record just saved.
                                            ps_SaveDetail()
                                            ' Two clears run in turn: the business object's
                                            ' gf_ClearForm over the whole form, then the form's
                                            ' own ClearForm.
                                            .gf_ClearForm(Me)
                                            ClearForm()

                                            ' Rebuilds the summary, journal and schedule grids,
                                            ' the period, entity and investing company combos, and
                                            ' the year filters with their first, previous, next
                                            ' and last buttons for both the amortization and
                                            ' disposal schedules. It also rebuilds the working
                                            ' tables, so the form is back in its starting layout
                                            ' before NavigateUp runs.
                                            .gf_IntializeForm(dgvSummary,
                                                               dgvJournalEntry,
                                                               dgvAmoSchedule,
                                                               cboPeriod,
                                                               cboSellingEntity,
                                                               cboBuyingEntity,
                                                               cboRevisePeriod,
                                                               cboReviseYear,
                                                               cboYearFilter,
                                                               btnNextYear,
                                                               btnPrevYear,
                                                               btnFirstYear,
                                                               btnLastYear,
                                                               dtUsefulLife,
                                                               dtEditAdjMain,
                                                               dtEditAdjDetail,
                                                               cboInvestingCo,
                                                               cboYear,
                                                               Me.Name,
                                                               dgvDispSchedule,
                                                               cboDispYearFilter,
                                                               btnDispNextYear,
                                                               btnDispPrevYear,
                                                               btnDispFirstYear,
                                                               btnDispLastYear,
                                                               dtDispAdjMain,
                                                               dtDispAdjDetail,
                                                               dtDispSchedule)

                                            ' Returns the user to the details tab and clears the
                                            ' tab data. It then applies the details radio-button
                                            ' state with True and puts focus on the code box.
                                            tabInfomation.SelectTab("tabpDetails")
                                            clearTabControlData()
                                            ps_rbtnCheckedChanged_Details(True)
                                            txtCode.Focus()
                                            ' Resets the delete counter and the modified state, so
                                            ' the cleared form is not treated as holding unsaved
                                            ' changes.
                                            iDeleteDirty = 0
                                            mblnDirty = FMergeBusiness.clsData.Modified.No

                                            ' Puts the buttons back in their starting layout:
                                            ' Generate shown, the amortization and unrealised
                                            ' profit edit buttons hidden.
                                            btnEditAmo.Visible = False
                                            btnEditUP.Visible = False
                                            btnGenerate.Visible = True

                                            ' These flags are reset before NavigateUp is called,
                                            ' so the move starts with no pending detail changes
                                            ' and no pending save-and-generate check.
                                            blnDetailDirty = False
                                            blnLoadForm = False
                                            blnSaveGenerateValidate = False
                                            NavigateUp()

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Else

                ' Any answer other than Yes from gf_NavigateRecord lands here: the record is left
                ' unsaved and the move happens straight away, with no validation.
                NavigateUp()

            End If

        End With

    End Sub

#End Region

#End Region

End Class
