' When the wizard finishes, the close handler checks group permission, reverses earlier
' support-schedule and OCI journals, then saves goodwill grids and settings inside one database
' transaction and commits. After the commit it loads an OCI screen and a journal entry screen,
' each created at run time from an assembly in the startup folder, and passes them the form's
' grids, combos and the error and journal strings that the reversals filled. The button handlers
' either recompute one amount through pclsWDisposalGainLoss and write it, formatted, into a box
' that the finish step later saves, or run a report for the chosen account. All of these handlers
' share state only through the form's controls.
Imports System.Reflection
Imports FMergeBusiness

Partial Public Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the wizard's final step. Each early exit and the error path set
    ''' WizardProgress.IsValidating to False before leaving.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' Marks whether a transaction is open, so the catch block rolls back only for errors
        ' between BeginTrans and CommitTrans; an error after the commit, such as while loading the
        ' OCI screen, leaves the saved rows in place.
        Dim blnInTrans As Boolean = False
        Try
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Return
            End If

            'Reverse the previous journal entry done for such subsi and support schedule
            Dim strError, strJournal, strOCIError, strOCIJournal As String

            strOCIError = ""
            strOCIJournal = ""
            strError = ""
            strJournal = ""

            Dim dblShareSold As Double = 0
            ' A new, unchecked CheckBox passed to both reversal calls in place of a form control,
            ' so they always see it unchecked.
            Dim chx As New CheckBox
            chx.Checked = False
            Dim blnEliminateDividend As Boolean

            ' The reversal runs before the transaction begins, so a later failure in the saves
            ' does not undo it; strError and strJournal filled here are handed on to the journal
            ' entry screen.
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtJournal.Text, cboPeriod, chx, Me.Name, strError, False, strJournal)
            ' The flag set by the support-schedule reversal is passed as the last argument of the
            ' OCI reversal, so the two reversals must run in this order.
            blnEliminateDividend = pclsWMIForeignExchangeReserve.blnGotOverWriteJr


            pclsWOCIMinorityShareofProfit.gs_ReversePreviousOCIJournal(chx, cboEntity, cboGroup, cboPeriod, txtOCIEntry.Text, strOCIError, strOCIJournal, dgOCIResult, dgResult, blnEliminateDividend)

            clsConnection.gf_BeginTrans()
            blnInTrans = True

            ' The sold fraction is computed only for a form with this exact Name; for any other
            ' form dblShareSold stays 0 when passed to the Result save.
            If Me.Name = "W_DisposalGainLoss_SubsiToAss" Then
                ' Share of the holding that was sold, made positive: -300 / 1000 gives -0.3, which
                ' the sign flip turns into 0.3.
                dblShareSold = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) / clsExtended.IsDBNumberNull(numShareholding.Text)
                If dblShareSold < 0 Then
                    dblShareSold = dblShareSold * -1
                End If
            End If


            ' The Result grid save is the only one that carries disposal proceeds, write-off,
            ' amortised, reserve, the gain or loss box, the journal number and the sold fraction.
            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, MyClass.Name, numInvestmentCost, numPercentage, _
                                                                    0, GoodWillCode, dtpDate, 0, 0, 0, 0, numDisposalProceed.Text, clsExtended.IsDBNumberNull(numWriteOff.Text), _
                                                                    clsExtended.IsDBNumberNull(numAmortised.Text), clsExtended.IsDBNumberNull(numReserve.Text), _
                                                                    numGainLossDisposal, numGoodwillAcquisition, 0, txtJournal.Text, False, , dblShareSold)


            ' The NewAcq, NewDisposal and DisposalExtra grids are each saved with the same period,
            ' entity, cost and percentage arguments, told apart only by their label.
            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgAcquisitionII, "NewAcq", cboPeriod, cboEntity, MyClass.Name, numInvestmentCost, numPercentage, _
                                                                  0, GoodWillCode)


            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgDisposalII, "NewDisposal", cboPeriod, cboEntity, MyClass.Name, numInvestmentCost, numPercentage, _
                                                                 0, GoodWillCode)

            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgDisposalIII, "DisposalExtra", cboPeriod, cboEntity, MyClass.Name, numInvestmentCost, numPercentage, _
                                                                0, GoodWillCode)

            ' This overload, keyed by GoodWillCode, stores the auto or manual choice and account
            ' codes read from each combo's Fin_COA_Code column, together with the remeasurement,
            ' post-acquisition equity and other goodwill amounts.
            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(GoodWillCode, 0, rbtnAuto.Checked, rbtnManual.Checked, 0, 0, clsExtended.IsDBNumberNull(cboMI_PL.Text("Fin_COA_Code")), 0, 0, False, clsExtended.IsDBNumberNull(txtGainLossRemeaurement.Text), _
                                                                                clsExtended.IsDBNumberNull(txtPostAcqEquityInterest.Text), clsExtended.IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code")), clsExtended.IsDBNumberNull(cboReserve.Text("Fin_COA_Code")), clsExtended.IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code")), clsExtended.IsDBNumberNull(numOtherGoodwill.Text), "0", 0, 0, 0)

            ' OCI sub-category codes come from the Fin_OtherSubCategoryCode column; the OCI
            ' percentage is typed as a whole number and divided by 100, so 25 is stored as 0.25.
            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwillOCI(GoodWillCode, txtOCIEntry.Text, clsExtended.IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")), 0, clsExtended.IsDBNumberNull(numWriteOffTax.Text), clsExtended.IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode")), 0, clsExtended.IsDBNumberNull(numReserveTax.Text), clsExtended.IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")), 0, clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text), clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100, chkOCINCIManualInput.Checked, clsExtended.IsDBNumberNull(numWriteOffNCI.Text), clsExtended.IsDBNumberNull(numReserveNCI.Text), clsExtended.IsDBNumberNull(numOtherGoodwillNCI.Text))

            ' Remaining-share figures are saved only when the remaining remeasurement gain is
            ' nonzero.
            If clsExtended.IsDBNumberNull(txtRemainRsltGainRemeasurement.Text) <> 0 Then
                Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwillRemainShares(GoodWillCode, cboInvestmentAssociates.Text("Fin_COA_Code"), clsExtended.IsDBNumberNull(numFairValueRemain.Text), _
                                                                     clsExtended.IsDBNumberNull(numRemainCOI.Text), clsExtended.IsDBNumberNull(numRemainPostAcqReserve.Text), clsExtended.IsDBNumberNull(numRemainImpairmentGoodwill.Text), clsExtended.IsDBNumberNull(numRemainGainRemeasurement.Text), clsExtended.IsDBNumberNull(numRemainPostAcqEquity.Text), clsExtended.IsDBNumberNull(numRemainTotalCarryAmt.Text), clsExtended.IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text), cboRemainRemeasureGainLoss.Text("Fin_COA_Code"), clsExtended.IsDBNumberNull(numRemainGainRecognised.Text))
            End If
            Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwillGainLossREWorking(GoodWillCode, numREWorkPostAcq, numREWorkPsotAcqRemainShares, numREWorkCurYrProfit, numREWorkPostAcqPriorSubsi, numREWorkPostAcqPriorSubsiRemainShares, numREWorkRErecyclingOCIitems, numREWorkWorkingtotal)

            ' Everything after the commit, including a failed audit insert, is outside the
            ' rollback.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' A number box holding 1, passed to the OCI screen as its result count.
            Dim clsnumUserDefinedScheduleResultCount As DrateTix.FMerge_NumberBox = New DrateTix.FMerge_NumberBox
            clsnumUserDefinedScheduleResultCount.Text = "1"

            Dim chkAddDefaultDataToBeReplaced As Boolean
            ' Default data is added only when NCI amounts are not entered by hand: manual input
            ' checked gives False.
            If chkOCINCIManualInput.Checked = True Then
                chkAddDefaultDataToBeReplaced = False
            Else
                chkAddDefaultDataToBeReplaced = True
            End If

            ' The OCI screen is only opened when there are OCI result rows. It is late-bound from
            ' ValsaNo.dll in the startup folder.
            If dgOCIResult.RowCount > 0 Then
                ' GetType is called with throwOnError and ignoreCase both True, so a missing type
                ' raises an exception that reaches the catch block instead of returning Nothing.
                Dim strAssemblyName As String = "ValsaNo"
                Dim strTheForm As String = "Trx_OthersComprehensiveIcome"
                Dim an As New AssemblyName()
                an.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".dll"
                Dim AsmName As [Assembly] = System.Reflection.Assembly.Load(an)
                Dim theForm As Form = Nothing
                Dim frmType As Type = AsmName.[GetType](strAssemblyName & "." & strTheForm, True, True)

                If Not (frmType Is Nothing) Then
                    theForm = DirectCast(Activator.CreateInstance(frmType), Form)
                    theForm.StartPosition = FormStartPosition.CenterScreen
                    ' The OCI form's methods are invoked by name at run time: first
                    ' gf_LoadWizardResult with the OCI grid and the strings from the OCI reversal,
                    ' then gf_LoadWizardResultBatch with no arguments. The form itself is never
                    ' shown here.
                    CallByName(theForm, "gf_LoadWizardResult", CallType.Method, dgOCIResult, cboEntity, cboGroup, cboPeriod, clsExtended.IsDBNumberNull(numOCIPercentage.Text), txtOCIEntry.Text, False, False, "", strOCIError, strOCIJournal, clsnumUserDefinedScheduleResultCount, "OCI", chkAddDefaultDataToBeReplaced)
                    CallByName(theForm, "gf_LoadWizardResultBatch", CallType.Method)
                End If
            End If


            ' The audit record and the journal entry screen are produced only when the result grid
            ' has rows.
            If dgResult.RowCount > 0 Then
                Dim strFinacialYear, strFinancialPeriod As String
                strFinacialYear = ""
                strFinancialPeriod = ""
                ' Splits the Fin_Period_Code of the chosen period into the year and period that
                ' the audit record stores.
                Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinacialYear, strFinancialPeriod)

                ' If the audit insert fails, the handler returns without opening the journal
                ' screen, while the saves are already committed.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtJournal.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", strFinacialYear, strFinancialPeriod, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Return
                End If

                Dim strAssemblyName As String = "ObreRix"
                Dim strTheForm As String = "Trx_JournalEntry"
                Dim an As New AssemblyName()
                ' The journal entry form is loaded from an .exe in the startup folder, unlike the
                ' OCI form, which comes from a .dll.
                an.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".exe"
                Dim AsmName As [Assembly] = System.Reflection.Assembly.Load(an)
                Dim theForm As Form = Nothing
                Dim frmType As Type = AsmName.[GetType](strAssemblyName & "." & strTheForm, True, True)

                If Not (frmType Is Nothing) Then
                    theForm = DirectCast(Activator.CreateInstance(frmType), Form)
                    theForm.StartPosition = FormStartPosition.CenterScreen
                    ' Hands over the journal grid, date, journal number and the error and journal
                    ' strings filled by the support-schedule reversal.
                    CallByName(theForm, "gf_LoadWizardResult", CallType.Method, dgJournalEntry, cboEntity, cboGroup, dtpDate, txtJournal.Text, False, False, False, True, "", strError, False, strJournal)
                    ' The wizard closes only once the journal form type was found and its load
                    ' method has returned.
                    Call Me.Close()
                End If
            End If
        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mode 0 of gf_ComputeAddAccAmt fills the remeasurement gain or loss box and mode 1 fills the
    ''' post-acquisition equity box; both modes use the same share and subsidiary purchase amounts,
    ''' and the finish step saves both boxes.
    ''' </summary>
    Private Sub btnUpdateGainRemeasurement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateGainRemeasurement.Click

        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
            Exit Sub
        End If

        Dim dblTotal As Double = 0

        dblTotal = pclsWDisposalGainLoss.gf_ComputeAddAccAmt(0, cboEntity, cboGroup, cboPeriod, clsExtended.IsDBNumberNull(numSharePurchase.Text), clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text))
        txtGainLossRemeaurement.Text = clsExtended.FormatNumber(dblTotal)
    End Sub

    Private Sub btnUpdatePostAcqIncome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdatePostAcqIncome.Click

        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
            Exit Sub
        End If

        Dim dblTotal As Double = 0

        dblTotal = pclsWDisposalGainLoss.gf_ComputeAddAccAmt(1, cboEntity, cboGroup, cboPeriod, clsExtended.IsDBNumberNull(numSharePurchase.Text), clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text))
        txtPostAcqEquityInterest.Text = clsExtended.FormatNumber(dblTotal)

    End Sub

    ''' <summary>
    ''' Each account report button first clears earlier errors, requires report-only permission for
    ''' GoodwillGrp and a chosen account, shows the error beside that combo when none is chosen, and
    ''' then runs the report in a new container with mode 0.
    ''' </summary>
    Private Sub btnWriteOff_Click(ByVal sender As Object) Handles btnWriteOff.Click

        ErrorProvider.Clear()


        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then
            Exit Sub
        End If

        If cboGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        Call pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container(), cboGroup, cboEntity, cboPeriod, cboGoodwill, 0)

    End Sub

    Private Sub btnReserve_Click(ByVal sender As Object) Handles btnReserve.Click

        ErrorProvider.Clear()


        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then
            Exit Sub
        End If

        If cboReserve.Text.Trim = "" Then
            ErrorProvider.SetError(cboReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        Call pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container(), cboGroup, cboEntity, cboPeriod, cboReserve, 0)

    End Sub

    Private Sub btnOtherGoodwill_Click(ByVal sender As Object) Handles btnOtherGoodwill.Click

        ErrorProvider.Clear()


        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then
            Exit Sub
        End If

        If cboOtherGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboOtherGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        Call pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container(), cboGroup, cboEntity, cboPeriod, cboOtherGoodwill, 0)

    End Sub

    ''' <summary>
    ''' Fills the remaining fair value box from pf_ComputeFairValueRemain; the finish step saves
    ''' this box only when the remaining remeasurement gain is nonzero.
    ''' </summary>
    Private Sub btnFairValueRemain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFairValueRemain.Click
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = False Then
                Exit Sub
            End If


            Dim dblTotal As Double = 0

            dblTotal = pf_ComputeFairValueRemain()

            numFairValueRemain.Text = clsExtended.FormatNumber(dblTotal)

        Catch ex As Exception

        End Try
    End Sub

End Class
