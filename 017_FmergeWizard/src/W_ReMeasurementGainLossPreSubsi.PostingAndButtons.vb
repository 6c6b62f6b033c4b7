' When the wizard is closed from its last page, this partial form first reverses earlier journals.
' It then saves the goodwill, OCI and remeasurement figures typed into its controls inside one
' database transaction. Finally it passes the OCI and result grids to journal forms loaded by
' reflection from other assemblies. Its other button handlers check user rights, then either run
' an account report for a chosen goodwill, reserve or other-goodwill account, or fill one "remain"
' box from a business-object lookup. All handlers share the form's pcls business objects, combo
' boxes and grids, and the close handler relies on reversal, then save, then launch, in that
' order.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports FMergeBusiness
Imports DrateTix
Imports FMergeControl

Partial Public Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole posting sequence. Any exception goes to the single Catch, which rolls back
    ''' only while the save transaction is still open.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False
        Try
            ' On this single-line If, both setting IsValidating to False and Exit Sub run only
            ' when the group-restructuring permission check fails, which keeps the wizard open.
            If Not clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) Then WizardProgress.IsValidating = False : Exit Sub

            Dim blnOutput As Boolean

            ' Reset to 0 so the first gf_SaveGoodwill below starts from no code. The three saves
            ' after it are all given this same GoodWillCode, so they must stay in this order after
            ' it.
            GoodWillCode = 0
            Dim REPORT_OUT_DIR_OCI = ""
            Dim REPORT_OUT_DIR = ""
            Dim REPORT_Name = ""
            Dim REPORT_ID = ""

            ' A CheckBox is used here only as a flag holder and is never shown. It starts
            ' unchecked, and the same instance is handed to both reversal calls below.
            Dim blnGotSubsideryRemeasurement As New CheckBox
            blnGotSubsideryRemeasurement.Checked = False

            ' Both reversals run before the transaction begins, so a failure in them is not undone
            ' by the rollback in the Catch.
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, _
                                                   txtJournal.Text, cboPeriod, blnGotSubsideryRemeasurement, Me.Name, REPORT_OUT_DIR, False, REPORT_Name)

            ' The flag is read from the reversal object after the call and is passed into the OCI
            ' reversal as its last argument.
            blnOutput = pclsWMIForeignExchangeReserve.blnGotOverWriteJr

            pclsWOCIMinorityShareofProfit.gs_ReversePreviousOCIJournal(blnGotSubsideryRemeasurement, cboEntity, cboGroup, cboPeriod, _
                                                txtOCIEntry.Text, REPORT_OUT_DIR_OCI, REPORT_ID, dgOCIResult, dgResult, blnOutput)

            ' blnInTrans is set right after BeginTrans so the Catch knows a rollback is needed. It
            ' is cleared right after commit so that later errors, such as a failed form launch,
            ' leave the committed save in place.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnInTrans = True

            With pclsWPiecemealAcquisitionGoodwill
                .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, _
                                                         numPercentage, 0, GoodWillCode, dtpDate, 0, _
                                                         0, 0, 0, 0, _
                                                         FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOff.Text), 0, FMergeBusiness.clsExtended.IsDBNumberNull(numReserve.Text), 0, 0, _
                                                         cboGroup.Text("Fin_Entity_Main_Code"), txtJournal.Text, False, "", 0)

                ' Keyed on the investment-in-associates account code and the period code from the
                ' combo boxes, plus the GoodWillCode used by the first save.
                .gf_SaveGoodwillDeemedJE(cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"), cboPeriod.Text("Fin_Period_Code"), GoodWillCode)

                ' This second gf_SaveGoodwill overload takes the goodwill, reserve and
                ' other-goodwill account codes. Each is passed through IsDBNumberNull, as are the
                ' typed amounts.
                .gf_SaveGoodwill(GoodWillCode, 0, False, False, 0, 0, 0, 0, 0, False, 0, 0, _
                                                      FMergeBusiness.clsExtended.IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(cboReserve.Text("Fin_COA_Code")), _
                                                      FMergeBusiness.clsExtended.IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwill.Text), "0", 0, 0, 0)

                ' Stores each OCI sub-category code paired with its tax amount, for write-off,
                ' reserve and other goodwill, against the same GoodWillCode.
                .gf_SaveGoodwillOCI(GoodWillCode, txtOCIEntry.Text, FMergeBusiness.clsExtended.IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")), _
                                                                0, FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOffTax.Text), FMergeBusiness.clsExtended.IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode")), _
                                                                0, FMergeBusiness.clsExtended.IsDBNumberNull(numReserveTax.Text), FMergeBusiness.clsExtended.IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")), _
                                                                0, FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text), 0, False, 0, 0, 0)


                'Write previous record to below function 
                .gf_SaveGoodwillRemeasueGainLossPreSubsi(GoodWillCode, FMergeBusiness.clsExtended.IsDBNumberNull(cboOtherIncome.Text("Fin_COA_Code")), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(cboAccImpairment.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(cboInvestmentAssociates.Text("Fin_COA_Code")), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(cboShareOfResult.Text("Fin_COA_Code")), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(cboFairValueGainLoss.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(numFairValueResult.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numResultCOI.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(numResultFVTPLCompBF.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numResultFVTPLCompCurYear.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(numResultTotalRemeasurementCompany.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numResultPostAcqReserve.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(numResultPostAcqReserveCurYr.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numResultImpairmentGoodwill.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(numResultFVTPL.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numRemainTotalRemeasurementOCI.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(numResultOtherCI.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numResultRemeasurementShareHeldPriorSubsi.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(cboOCIAccCode.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(numResultFVReserveCompLvl.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numRecognisedCompLvl.Text), _
                                                                  chkRecognisedCompLvl.Checked, FMergeBusiness.clsExtended.IsDBNumberNull(numAdjRemeasurementBeforeOCIGrp.Text), _
                                                                  FMergeBusiness.clsExtended.IsDBNumberNull(cboInvestmentSubsidiary.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(cboShareOfTax.Text("Fin_COA_Code")))
            End With

            FMergeBusiness.clsConnection.gf_CommitTrans()
            blnInTrans = False


            'in case when override the previous data , split group transaction into two part , one contain the OCI journal and result journal

            Dim dblgrpNumber As New DrateTix.FMerge_NumberBox
            ' The group number starts at 1 and is passed as a NumberBox control to the OCI loader,
            ' together with the "OCI" label and blnMGT.
            dblgrpNumber.Text = 1
            Dim blnMGT As Boolean = True

            ' The OCI journal form is opened only when the OCI result grid has rows. The result
            ' journal below is decided separately on dgResult.
            If dgOCIResult.RowCount > 0 Then

                'OCI
                Dim strModule As String = "ValsaNo"
                Dim strClassName As String = "Trx_OthersComprehensiveIcome"
                Dim objAssem As AssemblyName
                Dim objEntry As [Assembly]
                Dim objform As Form = Nothing
                Dim clsClass As Type
                objAssem = New AssemblyName()
                ' The assembly path is built from the application start-up folder, so ValsaNo.dll
                ' must sit beside the executable.
                objAssem.CodeBase = Application.StartupPath & "\" + strModule + ".dll"
                objEntry = [Assembly].Load(objAssem)
                ' throwOnError and ignoreCase are both True. A type that cannot be found raises an
                ' exception into the Catch, and the name match ignores case.
                clsClass = objEntry.GetType(strModule & "." & strClassName, True, True)

                If Not clsClass Is Nothing Then

                    ' The form instance is created and centred but not shown here. The late-bound
                    ' calls that follow load the grid data into it.
                    objform = CType(Activator.CreateInstance(clsClass), Form)
                    objform.StartPosition = FormStartPosition.CenterScreen

                    ' This is late-bound. The argument list must match gf_LoadWizardResult in
                    ' ValsaNo, and a mismatch only shows at run time.
                    CallByName(objform, "gf_LoadWizardResult", CallType.Method, dgOCIResult, cboEntity, cboGroup, cboPeriod, 0, txtOCIEntry.Text, False, False, "", REPORT_OUT_DIR_OCI, REPORT_ID, dblgrpNumber, "OCI", blnMGT)
                    ' Called after gf_LoadWizardResult, so the batch step runs on the data that
                    ' call has just loaded.
                    CallByName(objform, "gf_LoadWizardResultBatch", CallType.Method)


                End If
            End If

            ' The journal-entry form is used only when the result grid has rows. If it is empty,
            ' the wizard is not closed by this handler.
            If dgResult.RowCount > 0 Then

                Dim strPeriodCode As String = ""
                Dim strMessage As String = ""

                ' The strPeriodCode and strMessage passed here are the values then written to the
                ' audit trail.
                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strPeriodCode, strMessage)

                ' If the audit insert fails, the wizard is kept open and no journal form is
                ' launched. The goodwill save committed above stays in place.
                If Not (clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtJournal.Text, "", "", cboGroup.Text, _
                        cboEntity.Text, "", "", strPeriodCode, strMessage, "", "Process Data", False, "")) Then
                    WizardProgress.IsValidating = False
                    Exit Sub

                Else
                    Dim strModule As String = "ObreRix"
                    Dim strClassName As String = "Trx_JournalEntry"
                    Dim objAssem As AssemblyName
                    Dim objEntry As Assembly
                    Dim objform As Form = Nothing
                    Dim clsClass As Type

                    objAssem = New AssemblyName()
                    ' Unlike the OCI module, this one is loaded from an .exe in the start-up
                    ' folder.
                    objAssem.CodeBase = Application.StartupPath & "\" + strModule + ".exe"
                    objEntry = Assembly.Load(objAssem)
                    clsClass = objEntry.GetType(strModule & "." & strClassName, True, True)

                    If Not clsClass Is Nothing Then
                        objform = CType(Activator.CreateInstance(clsClass), Form)
                        objform.StartPosition = FormStartPosition.CenterScreen
                        ' Late-bound like the OCI call, so the argument count and types must match
                        ' the target's gf_LoadWizardResult. A mismatch only surfaces at run time,
                        ' through the Catch.
                        CallByName(objform, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtJournal.Text, False, False, False, True, "", REPORT_OUT_DIR, False, REPORT_Name)
                        ' The wizard closes only after the journal form has received the results.
                        Me.Close()

                    End If
                End If

            End If

        Catch ex As Exception
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the next two share one pattern: a report-only permission check on
    ''' "GoodwillGrp", then a required account selection, then a report run for the selected
    ''' account.
    ''' </summary>
    Private Sub btnWriteOff_Click(ByVal sender As System.Object) Handles btnWriteOff.Click
        ErrorProvider.Clear()
        If Not pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then Exit Sub
       
        ' A blank account flags the combo through ErrorProvider and stops before any report is
        ' built.
        If cboGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        ' Each click passes a new Rpt_Container, the group, entity and period combos, and the
        ' chosen account combo, with a fixed 1 as the last argument.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboGoodwill, 1)
    End Sub

    Private Sub btnReserve_Click(ByVal sender As System.Object) Handles btnReserve.Click
        ErrorProvider.Clear()
        If Not pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then Exit Sub
       
        If cboReserve.Text.Trim = "" Then
            ErrorProvider.SetError(cboReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        ' Same report call as the write-off button, but for the reserve account.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboReserve, 1)
    End Sub

    Private Sub btnOtherGoodwill_Click(ByVal sender As System.Object) Handles btnOtherGoodwill.Click
        ErrorProvider.Clear()
        If Not pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then Exit Sub
       
        If cboOtherGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboOtherGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If

        ' Same report call again, this time for the other-goodwill account.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboOtherGoodwill, 1)
    End Sub

    ''' <summary>
    ''' Computes the remaining fair value as (net consideration ÷ acquisition goodwill %) × (|share
    ''' purchase| ÷ shareholding). For example, 1,000,000 ÷ 40 = 25,000, and |-20,000| ÷ 40,000 =
    ''' 0.5, so the box shows 12,500.
    ''' </summary>
    Private Sub btnFairValueRemain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFairValueRemain.Click

        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = True Then

                Dim intNewShareOfEquityAcq As Double = 0
                Dim dblAcqGoodwillPerc As Double = 0, dblTotalNetConsiAmt As Double = 0, dblNetGWIncrement As Double = 0
                Dim dblSharehold As Double = 0

                Dim cls As clsWComputationMinorityInterest

                cls = pclsWComputationMinorityInterest
                '---------------Retrieve the % of acquisition goodwill-----------------------------------
                dblAcqGoodwillPerc = cls.gf_RetrieveAcqGoodwillPercentage(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
                '-----------------Retrieve original Net Consideration Amount--------------------------

                dblTotalNetConsiAmt = cls.gf_RetrieveNetConsiderationAmount(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))

                ' This clears only the local reference. pclsWComputationMinorityInterest itself is
                ' left untouched.
                cls = Nothing
                dblNetGWIncrement = FMergeBusiness.clsExtended.IsDBNumberNull(numSharePurchase.text)
                ' The share purchase amount is made positive, so a negative entry gives the same
                ' result as a positive one.
                If dblNetGWIncrement < 0 Then dblNetGWIncrement = dblNetGWIncrement * -1

                ' This is Double division, so a zero shareholding gives an infinite or NaN value
                ' instead of raising an exception.
                dblSharehold = dblNetGWIncrement / FMergeBusiness.clsExtended.IsDBNumberNull(numShareholding.text)

                ' When the percentage is 0, the quotient is skipped and stays 0, so the final
                ' result is 0.
                If dblAcqGoodwillPerc <> 0 Then
                    intNewShareOfEquityAcq = dblTotalNetConsiAmt / dblAcqGoodwillPerc
                End If

                intNewShareOfEquityAcq = intNewShareOfEquityAcq * dblSharehold

                ' On any exception this box keeps its previous text, whereas the buttons below
                ' reset their boxes to "0".
                numFairValueRemain.Text = FMergeBusiness.clsExtended.FormatNumber(intNewShareOfEquityAcq, False)

            End If
        Catch ex As Exception
            'handle by top control

        End Try

    End Sub

    Private Sub btnRemainPostAcqReserve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqReserve.Click
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = True Then

                Dim dblPostAcqReserve As Double

                ' The same retrieval is shared with the current-year button. This one passes False
                ' as the first argument; that one passes True.
                dblPostAcqReserve = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(False, cboPeriod.Text("Fin_Period_Code"), _
                                                                                               cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))
                numRemainPostAcqReserve.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(dblPostAcqReserve), False)
            End If
        Catch ex As Exception
            'handle by top control
            numRemainPostAcqReserve.Text = "0"
        End Try
    End Sub

    Private Sub btnRemainPostAcqReserveCurYr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainPostAcqReserveCurYr.Click
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = True Then

                Dim dblPostAcqReserveCurYr As Double
                ' Same lookup as btnRemainPostAcqReserve_Click but with True as the first
                ' argument, and the result fills the current-year box.
                dblPostAcqReserveCurYr = pclsReMeasurementGainLossPreSubsi.gf_RetrievePostAcqReserveAmt(True, cboPeriod.Text("Fin_Period_Code"), _
                                                                                                    cboEntity, cboInvestmentAssociates.Text("Fin_COA_Code"))

                numRemainPostAcqReserveCurYr.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(dblPostAcqReserveCurYr), False)
            End If
        Catch ex As Exception
            'handle by top control
            numRemainPostAcqReserveCurYr.Text = "0"
        End Try


    End Sub

    Private Sub btnRemainImpairmentGoodwill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemainImpairmentGoodwill.Click
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") = True Then

                Dim dblImpairmentGoodwill As Double = 0

                ' The accumulated impairment lookup is narrowed by period, entity, group main
                ' code, impairment account code and journal number.
                dblImpairmentGoodwill = pclsReMeasurementGainLossPreSubsi.gf_retrieveAccumulatedImpairmentAmt(cboPeriod.Text("Fin_Period_Code"), cboEntity, cboGroup.Text("Fin_Entity_Main_Code"), _
                                                                                                      cboAccImpairment.Text("Fin_COA_Code"), txtJournal.Text)

                ' The result is passed through IsDBNumberNull before formatting. Any failure sets
                ' the box to "0" in the Catch.
                numRemainImpairmentGoodwill.Text = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(dblImpairmentGoodwill), False)
            End If
        Catch ex As Exception
            'handle by top control
            numRemainImpairmentGoodwill.Text = "0"
        End Try
    End Sub

End Class
