' Saves the figures from the last wizard page and posts them, and handles the buttons that open
' account reports or work out a remaining fair value. On Next, the form checks the user's rights
' and reverses earlier journals. It then saves the goodwill, OCI and remeasurement figures from
' its controls in one database transaction. Last, it passes the result grids to journal forms
' loaded by reflection from other assemblies. State lives in the form's controls, its pcls
' business objects and the GoodWillCode member.
Imports DrateTix
Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

#Region " Cutoff Section "

#Region " Next Button "

    ''' <summary>
    ''' Every path that stops early, including the Catch, sets WizardProgress.IsValidating to False
    ''' before leaving. The path that reaches the journal-entry form closes this form instead.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' blnInTrans is True only between gf_BeginTrans and gf_CommitTrans, so the Catch calls
        ' gf_RollbackTrans only when an exception arises inside that window.
        Dim blnInTrans As Boolean = False
        Try
            If Not FMergeBusiness.clsData.gf_ValidateAllowProcessForm("GrpRestructuring", FMergeBusiness.clsData.UserGroupId) Then
                Me.WizardProgress.IsValidating = False
                Exit Sub
            End If

            Dim strGoodwillAsRef As String = ""
            Dim strGoodwillAs As String = ""
            Dim strWriteOffAs As String = ""
            Dim strReserveAs As String = ""
            Dim booCheckPoint As Boolean
            ' GoodWillCode is reset to 0 before the saves. The first gf_SaveGoodwill call receives
            ' it, and every later save call passes the same member as its first argument.
            GoodWillCode = 0
            ' An unchecked CheckBox used only to carry a flag. The same instance goes to both
            ' reversal calls.
            Dim chkResult As New CheckBox
            chkResult.Checked = False
            ' Reverses the previously posted journal before anything new is saved. strGoodwillAs
            ' and strReserveAs go in here and are later handed to the journal-entry form. This
            ' call and the next run before gf_BeginTrans, so an exception in either is handled
            ' without a rollback call.
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtJournal.Text, cboPeriod, chkResult, Me.Name, strGoodwillAs, False, strReserveAs)

            ' Read right after the first reversal and fed into the OCI reversal, so the two
            ' reversal calls must keep this order.
            booCheckPoint = pclsWMIForeignExchangeReserve.blnGotOverWriteJr

            ' strGoodwillAsRef and strWriteOffAs passed here are later given to the OCI form.
            pclsWOCIMinorityShareofProfit.gs_ReversePreviousOCIJournal(chkResult, cboEntity, cboGroup, cboPeriod, txtOCIEntry.Text, strGoodwillAsRef, strWriteOffAs, dgOCIResult, dgResult, booCheckPoint)

            FMergeBusiness.clsConnection.gf_BeginTrans()
            blnInTrans = True

            ' Local alias of pclsWPiecemealAcquisitionGoodwill. Setting it to Nothing below clears
            ' only this alias, not the member.
            Dim pclsSaveGoodWillObj As FMergeBusiness.clsWPiecemealAcquisitionGoodwill = pclsWPiecemealAcquisitionGoodwill
            ' Saves the result grid and the header figures. Numeric text and combo codes go
            ' through IsDBNumberNull, and literal zeros and empty strings fill the arguments this
            ' form supplies no value for.
            pclsSaveGoodWillObj.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                               GoodWillCode, dtpDate, 0, 0, 0, 0, 0, FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOff.Text), 0, _
                                              FMergeBusiness.clsExtended.IsDBNumberNull(numReserve.Text), 0, 0, CInt(cboGroup.Text("Fin_Entity_Main_Code")), _
                                              txtJournal.Text, False, "", 0)
            ' Saves the chosen goodwill, reserve and other-goodwill account codes and the
            ' other-goodwill amount under GoodWillCode.
            pclsSaveGoodWillObj.gf_SaveGoodwill(GoodWillCode, 0, False, False, CStr(0), 0, CStr(0), 0, 0, False, 0, 0, FMergeBusiness.clsExtended.IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(cboReserve.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code")), FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwill.Text), "0", 0, 0, 0)
            ' Saves the OCI journal number with the OCI sub-category codes and tax amounts for
            ' write-off, reserve and other goodwill.
            pclsSaveGoodWillObj.gf_SaveGoodwillOCI(GoodWillCode, _
                                              txtOCIEntry.Text, _
                                             FMergeBusiness.clsExtended.IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")), 0, FMergeBusiness.clsExtended.IsDBNumberNull(numWriteOffTax.Text), _
                                             FMergeBusiness.clsExtended.IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode")), 0, FMergeBusiness.clsExtended.IsDBNumberNull(numReserveTax.Text), _
                                             FMergeBusiness.clsExtended.IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")), "0", FMergeBusiness.clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text), 0, False, 0, 0, 0)
            ' Saves the remeasurement amounts with the other-income, investment-in-associates and
            ' investment-in-subsidiary account codes and the company-level recognised checkbox.
            pclsSaveGoodWillObj.gf_SaveGoodwillRemeasueGainLossPreSubsi(GoodWillCode, FMergeBusiness.clsExtended.IsDBNumberNull(cboOthOtherIncome.Text("Fin_COA_Code")), "0", FMergeBusiness.clsExtended.IsDBNumberNull(cboOthInvestmentAssociates.Text("Fin_COA_Code")), 0, 0, FMergeBusiness.clsExtended.IsDBNumberNull(numOthFairValueResult.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultCOI.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultFVTPLCompBF.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultFVTPLCompCurYear.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultTotalRemeasurementCompany.Text), 0, 0, 0, 0, FMergeBusiness.clsExtended.IsDBNumberNull(numOthRemainTotalRemeasurementOCI.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultOtherCI.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultRemeasurementShareHeldPriorSubsi.Text), "0", FMergeBusiness.clsExtended.IsDBNumberNull(numOthResultFVReserveCompLvl.Text), FMergeBusiness.clsExtended.IsDBNumberNull(numOthRecognisedCompLvl.Text), chkOthRecognisedCompLvl.Checked, FMergeBusiness.clsExtended.IsDBNumberNull(numOthAdjRemeasurementBeforeOCIGrp.Text), FMergeBusiness.clsExtended.IsDBNumberNull(cboOthInvestmentSubsidiary.Text("Fin_COA_Code")), 0)
            pclsSaveGoodWillObj = Nothing
            ' Committing before the follow-on forms open keeps the saved rows even if loading
            ' those forms fails later. Clearing blnInTrans stops the Catch from rolling back after
            ' the commit.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' Save type "1" and booIsNormalProcess True are passed to the OCI form's
            ' gf_LoadWizardResult.
            Dim numSaveType As New FMerge_NumberBox
            numSaveType.Text = "1"
            Dim booIsNormalProcess As Boolean = True

            Dim strAssemblyName As String
            Dim strClassName As String

            ' The OCI form is loaded only when the OCI result grid has rows. Its two late-bound
            ' calls run in order: load the wizard result, then the batch step.
            If dgOCIResult.RowCount > 0 Then
                strAssemblyName = "ValsaNo"
                strClassName = "Trx_OthersComprehensiveIcome"
                Dim clsAssemblyName As System.Reflection.AssemblyName = New System.Reflection.AssemblyName
                ' Loaded by file path from ValsaNo.dll in the application's startup
                ' folder.
                clsAssemblyName.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".dll"
                Dim clsAssembly As System.Reflection.Assembly = System.Reflection.Assembly.Load(clsAssemblyName)
                Dim clsForm As Form = Nothing
                ' GetType is called with throwOnError and ignoreCase both True. A missing type
                ' therefore raises an exception that reaches the Catch, and the name match ignores
                ' case.
                Dim clsType As Type = clsAssembly.GetType(strAssemblyName & "." & strClassName, True, True)
                If Not clsType Is Nothing Then
                    clsForm = Activator.CreateInstance(clsType)
                    clsForm.StartPosition = FormStartPosition.CenterScreen
                    ' CallByName binds by name at run time. The method name and this argument list
                    ' must match a public method on the loaded form, or an exception reaches the
                    ' Catch.
                    CallByName(clsForm, "gf_LoadWizardResult", CallType.Method, dgOCIResult, cboEntity, cboGroup, cboPeriod, 0, txtOCIEntry.Text, False, False, "", strGoodwillAsRef, strWriteOffAs, numSaveType, "OCI", booIsNormalProcess)
                    CallByName(clsForm, "gf_LoadWizardResultBatch", CallType.Method)
                End If
            End If
            ' The journal-entry path runs only when the main result grid has rows, and it is the
            ' only path that closes this form.
            If dgResult.RowCount > 0 Then
                Dim strMID As String = ""
                Dim strMIC As String = ""
                ' Fills strMIC and strMID from the selected period code; both go into the audit
                ' trail record.
                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(CStr(cboPeriod.Text("Fin_Period_Code")), strMIC, strMID)
                ' A failed audit insert stops here after the commit, so the saved data stays but
                ' no journal-entry form opens.
                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtJournal.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", strMIC, strMID, "", "Process Data", False, "") Then
                    Me.WizardProgress.IsValidating = False
                    Exit Sub
                End If

                strAssemblyName = "ObreRix"
                strClassName = "Trx_JournalEntry"
                Dim clsAssemblyName As System.Reflection.AssemblyName = New System.Reflection.AssemblyName
                ' Unlike the OCI form, this one is loaded from an .exe in the startup folder.
                clsAssemblyName.CodeBase = Application.StartupPath & "\" & strAssemblyName & ".exe"
                Dim clsAssembly As System.Reflection.Assembly = System.Reflection.Assembly.Load(clsAssemblyName)
                Dim clsForm As Form = Nothing
                Dim clsType As Type = clsAssembly.GetType(strAssemblyName & "." & strClassName, True, True)
                If Not clsType Is Nothing Then
                    clsForm = Activator.CreateInstance(clsType)
                    clsForm.StartPosition = FormStartPosition.CenterScreen
                    ' The journal-entry form receives strGoodwillAs and strReserveAs as filled by
                    ' the reversal step. This wizard then closes.
                    CallByName(clsForm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtJournal.Text, False, False, False, True, "", strGoodwillAs, False, strReserveAs)
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            Me.WizardProgress.IsValidating = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens an account report for the chosen goodwill account after the report-only security check
    ''' for "GoodwillGrp". With no account chosen, it flags the combo with the "NoLevelFourCOA"
    ''' message instead.
    ''' </summary>
    Private Sub btnWriteOff_Click(ByVal sender As System.Object) Handles btnWriteOff.Click
        ' Clearing first removes any earlier error, so only the outcome of this click shows.
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then
            If Not cboGoodwill.Text.Trim = "" Then
                pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboGoodwill, 1)
            Else
                ErrorProvider.SetError(cboGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the write-off button, reporting on the reserve account.
    ''' </summary>
    Private Sub btnReserve_Click(ByVal sender As System.Object) Handles btnReserve.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then
            If Not cboReserve.Text.Trim = "" Then
                pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboReserve, 1)
            Else
                ErrorProvider.SetError(cboReserve, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps again, reporting on the other-goodwill account.
    ''' </summary>
    Private Sub btnOtherGoodwill_Click(ByVal sender As System.Object) Handles btnOtherGoodwill.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") Then
            If Not cboOtherGoodwill.Text.Trim = "" Then
                pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboOtherGoodwill, 1)
            Else
                ErrorProvider.SetError(cboOtherGoodwill, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the remaining fair value after a batch-process security check for "GrpRestructuring".
    ''' It divides the net consideration by the acquisition goodwill percentage and scales the
    ''' result by the share of the holding purchased.
    ''' </summary>
    Private Sub btnOthFairValueRemain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOthFairValueRemain.Click
        Try
            If pclsWPiecemealAcquisitionGoodwill.gf_ValidateBatchProcessUserSecurities("GrpRestructuring") Then
                Dim dblRetrieveValue As Double = 0, dblPercent As Double = 0, dblInvestPurchased As Double = 0, dblShareValue As Double = 0, dblGoodwill As Double = 0
                Dim pclsSavePurchaseCalc As FMergeBusiness.clsWComputationMinorityInterest = pclsWComputationMinorityInterest
                With pclsSavePurchaseCalc
                    dblGoodwill = .gf_RetrieveAcqGoodwillPercentage(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
                    dblInvestPurchased = .gf_RetrieveNetConsiderationAmount(cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
                End With

                dblShareValue = FMergeBusiness.clsExtended.IsDBNumberNull(numSharePurchase.Text)
                ' A negative purchase is made positive, so -20,000 counts as 20,000.
                If dblShareValue < 0 Then
                    dblShareValue = dblShareValue * -1
                End If
                ' Example: 20,000 purchased of a 100,000 holding gives 0.2.
                dblPercent = dblShareValue / FMergeBusiness.clsExtended.IsDBNumberNull(numShareholding.Text)

                ' With a zero percentage the division is skipped and the result stays 0. Example:
                ' 600,000 over 0.6 gives 1,000,000, and times 0.2 gives 200,000.
                If dblGoodwill <> 0 Then
                    dblRetrieveValue = dblInvestPurchased / dblGoodwill
                End If
                dblRetrieveValue = dblRetrieveValue * dblPercent
                numOthFairValueRemain.Text = FMergeBusiness.clsExtended.FormatNumber(dblRetrieveValue, False)
                ' Clears only the local alias, not the pclsWComputationMinorityInterest member.
                pclsSavePurchaseCalc = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
