' Finishes a piecemeal disposal of an associate or joint venture. The OCI page checks that each
' OCI line with a value has an account and a sub-category. Opening the progress page builds the
' disposal journal in dgResult and the OCI preview in dgOCIResult. Its Next handler reads those
' grids, so the page must be shown before it can finish: it reverses the earlier entries, saves
' the goodwill records in one transaction, writes the audit trail and passes the results to
' journal and OCI forms loaded at run time. GoodWillCode, iFinGoodWillCode and numPercentage are
' shared between generating and saving, and the report buttons show account and journal listings
' after a rights check.
Option Strict Off
Option Explicit On
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix.UI.Wizard
Imports DrateTix
Partial Public Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The write-off, reserve and other goodwill lines are checked in that order. The first missing
    ''' field gets the error, and IsValidating = False keeps the wizard on this page, so a click
    ''' shows at most one error.
    ''' </summary>
    Private Sub WizardOCI_CloseFromNext(ByVal sender As System.Object, ByVal e As PageEventArgs) Handles WizardOCI.CloseFromNext
        Try
            ErrorProvider.Clear()
            Dim blnHaveData As Boolean
            ' A line needs an account and a sub-category only when its amount or its tax is
            ' nonzero. If both are zero, the line is skipped.
            blnHaveData = (IsDBNumberNull(numWriteOff.Text) <> 0 Or IsDBNumberNull(numWriteOffTax.Text) <> 0)
            If blnHaveData Then
                ' The account is tested before the sub-category, so a line missing both shows only
                ' the account error.
                If cboGoodwill.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                ElseIf cboWriteOffOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboWriteOffOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If
            blnHaveData = (IsDBNumberNull(numReserve.Text) <> 0 Or IsDBNumberNull(numReserveTax.Text) <> 0)
            If blnHaveData Then
                If cboReserve.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                ElseIf cboReserveOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReserveOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If
            blnHaveData = (IsDBNumberNull(numOtherGoodwill.Text) <> 0 Or IsDBNumberNull(numOtherGoodwillTax.Text) <> 0)
            If blnHaveData Then
                If cboOtherGoodwill.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOtherGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                ElseIf cboOtherGoodwillOCISub.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOtherGoodwillOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                    WizardOCI.IsValidating = False
                    Exit Sub
                End If
            End If
            ' Reached only when all three lines pass. NextTo then sends the wizard on to the
            ' progress page.
            WizardOCI.IsValidating = True
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Going back from the progress page returns straight to the OCI page and clears errors left by
    ''' a failed finish.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As System.Object, ByVal e As PageEventArgs) Handles WizardProgress.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardOCI)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardProgress_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' The result grid is set up again each time the page is entered from Next, so a second
            ' visit starts from an empty grid rather than adding to the first.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            '++ 05/01/2009 + Start
            'setup W for OCI
            pclsWOCIMinorityShareofProfit.gf_IntializeForm(dgOCIResult)
            dgOCIResult.ReadOnly = True
            '++ 05/01/2009 + ENd
            iFinGoodWillCode = 0
            numPercentage = 0.0
            '++ 20090219 + Start
            Dim numOCIAmt As Double = 0
            ' Net OCI is the total amount less the total tax. For example, 1,000 and 200 give 800.
            ' It is worked out before generation because txtResultOCI is one of the arguments to
            ' gf_Generate_Journal.
            numOCIAmt = IsDBNumberNull(numOCIAmountTotal.Text) - IsDBNumberNull(numOCITaxTotal.Text)
            txtResultOCI.Text = FormatNumber(IsDBNumberNull(numOCIAmt))
            '++ 20090219 + Start
            pclsWPiecemealAssociatedDisposal.gf_Generate_Journal(dgAcquisitionII, dgJournalII, numNoofshareP, numShareDisp, numCostDisp, dgResult, cboGain, numDisposalProceed, numPercentage, numGainLossDisposal, _
            cboPnlCOA, cboInvestmentCOA, iFinGoodWillCode, numdgAcquistionInvest, numdgJournalInvest, numInvestResult, txtResultOCI)
            ' The page fields are filled after generation, from the same numGainLossDisposal,
            ' iFinGoodWillCode and txtResultOCI that generation received.
            pclsWPiecemealAssociatedDisposal.gf_IntializeForm(numDisposalProceed, txtDisposalProceed, txtCostofInvestment, numCostDisp, txtDisposalCompany, dgResult, txtAcquisition, txtDisposalGroup, numGainLossDisposal, iFinGoodWillCode, txtResultOCI)
            dgResult.Enabled = False

            ' The OCI preview is built from each line's sub-category, amount and tax, in the same
            ' three groups the OCI page validates.
            pclsWDisposalGainLoss.gf_InitializeOCIResult(dgOCIResult, cboWriteOffOCISub, numWriteOff, numWriteOffTax, Nothing, cboReserveOCISub, numReserve, numReserveTax, Nothing, cboOtherGoodwillOCISub, numOtherGoodwill, numOtherGoodwillTax, Nothing)

            With dgResult
                ' The forex and rate columns are hidden. The header save below passes a rate of 1.
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reverses the earlier journal and OCI entry, then saves in one transaction the result, the
    ''' acquisition journal ("TB") and the disposal journal ("AddDisposal") the goodwill schedule
    ''' reads back for this type, the accounts and the OCI lines. It then writes the audit trail and
    ''' hands the OCI and journal results on.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As System.Object, ByVal e As PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            ' The rights check comes before the transaction begins, so a refusal leaves nothing to
            ' roll back.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' Reset before the saves. The result save receives it first, and every later save in
            ' the block passes it on.
            GoodWillCode = 0
            Dim ErrorMesg As String = ""
            Dim gsEvent As String = ""
            Dim strOCIError As String = ""
            Dim strOCIJournal As String = ""
            ' A new, unticked checkbox made only to fill the reversal calls' parameter. It is not
            ' shown on the form.
            Dim chkReversal As New CheckBox
            chkReversal.Checked = False

            clsConnection.gf_BeginTrans()
            ' Set straight after the transaction begins, so the catch rolls back only while a
            ' transaction is open.
            blnInTrans = True
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtJournal.Text, cboPeriod, chkReversal, Me.Name, ErrorMesg, False, gsEvent)
            ' The overwrite flag is read after the journal reversal and handed to the OCI
            ' reversal, so both reversals follow the same decision.
            Dim blnOverWrite As Boolean = pclsWMIForeignExchangeReserve.blnGotOverWriteJr
            pclsWOCIMinorityShareofProfit.gs_ReversePreviousOCIJournal(chkReversal, cboEntity, cboGroup, cboPeriod, txtOCIEntry.Text, strOCIError, strOCIJournal, dgOCIResult, dgResult, blnOverWrite)

            ' The header keeps the investment account and the group's acquisition figure negated
            ' (the journal runs at rate 1), the proceeds, the three OCI amounts and the gain or loss.
            With pclsWPiecemealAcquisitionGoodwill
                .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numCostDisp, numPercentage, 0, GoodWillCode, dtpDate, _
                                 iFinGoodWillCode, IsDBNumberNull(txtAcquisition.Text) * -1, 1, IsDBNumberNull(txtAcquisition.Text) * -1, IsDBNumberNull(numDisposalProceed.Text), _
                                 IsDBNumberNull(numWriteOff.Text), IsDBNumberNull(numReserve.Text), IsDBNumberNull(numOtherGoodwill.Text), numGainLossDisposal, 0, _
                                 0, txtJournal.Text, False, "", 0)
                .gf_SaveGoodwill(dgAcquisitionII, "TB", cboPeriod, cboEntity, Me.Name, numCostDisp, numPercentage, 0, GoodWillCode, dtpDate)
                .gf_SaveGoodwill(dgJournalII, "AddDisposal", cboPeriod, cboEntity, Me.Name, numCostDisp, numPercentage, 0, GoodWillCode, dtpDate)
                ' Associates or JV equity, the gain or loss account, the OCI accounts and the net OCI.
                .gf_SaveGoodwill(GoodWillCode, 0, rbtnAssociates.Checked, rbtnJVEquity.Checked, IsDBNumberNull(cboGain.Text("Fin_COA_Code")), 0, "0", 0, 0, False, 0, 0, _
                                 IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code")), IsDBNumberNull(cboReserve.Text("Fin_COA_Code")), IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code")), _
                                 IsDBNumberNull(numOtherGoodwill.Text), "0", IsDBNumberNull(txtResultOCI.Text), 0, 0)
                ' Each of the three OCI lines is saved with its sub-category code and its tax,
                ' under GoodWillCode and the OCI entry number.
                .gf_SaveGoodwillOCI(GoodWillCode, txtOCIEntry.Text, IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")), 0, IsDBNumberNull(numWriteOffTax.Text), _
                                    IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode")), 0, IsDBNumberNull(numReserveTax.Text), _
                                    IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")), 0, IsDBNumberNull(numOtherGoodwillTax.Text), 0, False, 0, 0, 0)
            End With
            ' Everything from the reversals to the OCI save is committed together. After this
            ' point the catch no longer rolls back, so a failure in the audit trail or the loaded
            ' forms leaves the saved records in place.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' The OCI form is loaded only when the preview has rows. numGroup is a new box holding
            ' "1", made just for the call.
            If dgOCIResult.RowCount > 0 Then
                Dim numGroup As New FMerge_NumberBox
                numGroup.Text = "1"
                Dim assemOCI As New System.Reflection.AssemblyName()
                assemOCI.CodeBase = Application.StartupPath & "\ValsaNo.dll"
                ' GetType is called with throwOnError and ignoreCase set to True. A missing type
                ' raises an exception, which is handled by the catch below.
                Dim tOCI As System.Type = System.Reflection.Assembly.Load(assemOCI).GetType("ValsaNo.Trx_OthersComprehensiveIcome", True, True)
                If Not tOCI Is Nothing Then
                    Dim fOCI As Form = CType(Activator.CreateInstance(tOCI), Form)
                    fOCI.StartPosition = FormStartPosition.CenterScreen
                    ' The methods are bound late by name, so their names and argument order must
                    ' match the target form exactly. The result is loaded first and the batch step
                    ' runs after it.
                    CallByName(fOCI, "gf_LoadWizardResult", CallType.Method, dgOCIResult, cboEntity, cboGroup, cboPeriod, 0, txtOCIEntry.Text, False, False, "", strOCIError, strOCIJournal, numGroup, "OCI", True)
                    CallByName(fOCI, "gf_LoadWizardResultBatch", CallType.Method)
                End If
            End If

            If dgResult.RowCount > 0 Then
                Dim iYear As String = ""
                Dim iMonth As String = ""
                ' The period code is split into a financial year and month for the audit record.
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), iYear, iMonth)
                ' An audit failure comes after the commit. The page stays open, the journal form
                ' is not opened and the saved data remains.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtJournal.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", iYear, iMonth, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                Dim assemName As New System.Reflection.AssemblyName()
                assemName.CodeBase = Application.StartupPath & "\ObreRix.exe"
                Dim tType As System.Type = System.Reflection.Assembly.Load(assemName).GetType("ObreRix.Trx_JournalEntry", True, True)
                If Not tType Is Nothing Then
                    Dim fForm As Form = CType(Activator.CreateInstance(tType), Form)
                    fForm.StartPosition = FormStartPosition.CenterScreen
                    CallByName(fForm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtJournal.Text, _
                               False, False, False, True, "", ErrorMesg, False, gsEvent)
                    ' The wizard closes only after the journal form has received the result. If
                    ' dgResult is empty, it stays open.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            ' The wizard stays on this page.
            WizardProgress.IsValidating = False
            ' The page stays put and the error is handled here rather than passed to the wizard.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The OCI report buttons need report-only rights on GoodwillGrp and a chosen account, and
    ''' show the journal listing of that account.
    ''' </summary>
    Private Sub btnWriteOff_Click(ByVal sender As Object) Handles btnWriteOff.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then Exit Sub
        If cboGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If
        ' A new report container is created for each click, and the chosen account, group, entity
        ' and period are passed with it.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboGoodwill, 0)
    End Sub

    Private Sub btnReserve_Click(ByVal sender As Object) Handles btnReserve.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then Exit Sub
        If cboReserve.Text.Trim = "" Then
            ErrorProvider.SetError(cboReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If
        ' Same rights check and account check as the write-off button, applied to the reserve
        ' account.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboReserve, 0)
    End Sub

    Private Sub btnOtherGoodwill_Click(ByVal sender As Object) Handles btnOtherGoodwill.Click
        ErrorProvider.Clear()
        If pclsWPiecemealAcquisitionGoodwill.gf_ValidateReportOnlyUserSecurities("GoodwillGrp") = False Then Exit Sub
        If cboOtherGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboOtherGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Exit Sub
        End If
        ' Same checks again, applied to the other goodwill account.
        pclsWDisposalGainLoss.gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboPeriod, cboOtherGoodwill, 0)
    End Sub

    ''' <summary>
    ''' Shows the listing of the journals ticked on the acquisition page (one) or the disposal
    ''' journal page (two).
    ''' </summary>
    Private Sub btnWorkingOne_Click(ByVal sender As Object) Handles btnWorkingOne.Click
        pf_ShowJournalWorking(dgAcquisitionI)
    End Sub

    Private Sub btnWorkingTwo_Click(ByVal sender As Object) Handles btnWorkingTwo.Click
        pf_ShowJournalWorking(dgJournalI)
    End Sub

    ''' <summary>
    ''' Without view-only rights on GoodwillGrp nothing happens and no error is set. The ticked
    ''' journals must also pass gf_ValidateRecords before the report is built, and any errors from
    ''' that check go to the ErrorProvider.
    ''' </summary>
    Private Sub pf_ShowJournalWorking(ByRef dgJournal As FMerge_DataGridViewEntry)
        If clsData.gf_ValidateViewOnlyForm("GoodwillGrp", clsData.UserGroupId) = True Then
            With pclsWReversalJournalEntryRatio
                If .gf_ValidateRecords(dgJournal, ErrorProvider) = False Then Exit Sub
                .gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, dgJournal, cboEntity)
            End With
        End If
    End Sub
End Class
