' Runs the disposal trial balance import for one entity and period as a single database
' transaction, and then moves the wizard on to the pre-acquisition page. ImportTrialBalance does
' the steps in a fixed order: clear the old data, load the workbook, validate it, insert the rows,
' calculate forex, generate journals, recalculate and write an audit record. Any failure rolls
' back and sends the user back to the matching wizard page. pf_RemoveNormalMonth_SystemEntry
' recalculates the system journals of the normal month before that month's data is cleared. It
' uses the same open transaction and the same rate text boxes as the main import.
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix

Partial Public Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

#Region "Trial Balance"
    ''' <summary>
    ''' Sets its result to True at the start and does not change it on any path shown, so callers
    ''' see success or failure only through which wizard page or error panel ends up visible.
    ''' </summary>
    Private Function ImportTrialBalance() As Boolean
        Dim sEntity As String
        Dim sProcessingPeriod As String 'Full(CY & CP)

        ' iImportError is reset here so that no error count from an earlier run carries into this
        ' one.
        ImportTrialBalance = True
        iImportError = 0
        sEntity = cboEntity.Text("Fin_Entity_Main_Code")
        sProcessingPeriod = FMergeBusiness.clsExtended.gf_Period(dtpDate.Value) 'Full(CY & CP)

        ' A True result from the equity rate check only shows a warning and skips the whole
        ' import, so no transaction is opened on that path.
        If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvTBForex) Then
            GlobalModule.gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
        Else
            Call ShowProgressPage()
            ' These three number boxes are local holders. The initialize call at the end fills
            ' them, and they are never placed on the form.
            Dim txtPreAcqPLCurRate As New FMerge_NumberBox
            Dim txtpreAcqCurRate As New FMerge_NumberBox
            Dim txtPreAcqExcDiff As New FMerge_NumberBox
            Dim sInstallmentNo As String = ""

            ' Start the transaction
            FMergeBusiness.clsConnection.gf_BeginTrans()
            ' Twenty-one Increment(1) calls follow on the full success path, one per stage, so the
            ' bar reaches exactly 21 just before the commit. If you add or remove a stage, change
            ' this maximum too.
            ProgressBarCOA.Maximum = 21
            ProgressBarCOA.Value = 0
            ' The old TB forex rows are deleted only when no acquisition TB exists for this entity
            ' and period. When one exists, its forex rows are kept.
            If Not pclsWProcessOBTB.gf_GotAcqTB(sEntity, sProcessingPeriod) Then
                If Not pclsWProcessOBTB.gf_OBTBForexDelete(sEntity, "TB", sProcessingPeriod, False) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Call ShowTBForexPage()
                    Exit Function
                End If
            End If
            ProgressBarCOA.Increment(1)
            ' DoEvents lets the form repaint the progress bar while the long transaction keeps the
            ' UI thread busy.
            System.Windows.Forms.Application.DoEvents()
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Begin remove normal month system entry
            '---------------------------------------
            If Not pf_RemoveNormalMonth_SystemEntry(sEntity, sProcessingPeriod) Then
                ' The helper has already shown its own message on most failures, so only the
                ' rollback and the page change are done here.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Call ShowTBForexPage()
                Exit Function
            End If

            'clear duplicate trial balance data and COA summary
            '--------------------------------------------------
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Failures up to and including the forex insert return the user to the TB forex page,
            ' because the rates entered there can still be corrected.
            If Not pclsWProcessDisposalTB.gf_ClearDuplicateNormalMonthTB(sEntity, sProcessingPeriod) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowTBForexPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' The two empty strings are passed as they stand. dtpDate is passed as the control,
            ' not as its value.
            If Not pclsWProcessDisposalTB.gf_ClearDuplicateTB(sEntity, dtpDate, sProcessingPeriod, "", "") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowTBForexPage()
                Exit Function
            End If

            'Insert pre Acq data into Tb forex
            If pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBForex, sEntity, "DISPOSE", sProcessingPeriod, False, dtpDate.Value) Then
                ' The progress page is shown again after a successful insert, which keeps it in
                ' front after the forex insert step.
                Call ShowProgressPage()
            Else
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowTBForexPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'clear COA summary
            If Not pclsWProcessDisposalTB.gf_ClearDuplicateCOASummary(sEntity, sProcessingPeriod) Then
                ' From this step on, failures return to the import TB page, because the problem
                ' now lies in the workbook or its data rather than in the forex grid.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Loads the workbook named in txtLocation into lExcelDataset. The later validation
            ' reads this dataset. The mode is NewDisposal when the new-acquisition radio button is
            ' checked and AddDisposal otherwise. No message is shown on failure, so any message
            ' has to come from the called method.
            If Not pclsWProcessDisposalTB.gf_ImportDisposalTrialBalance(txtLocation, sEntity, dtpDate, IIf(rbtnNewAcq.Checked, "NewDisposal", "AddDisposal"), cboEntityInvestInfo, txtCurRate, txtPLCurRate, lExcelDataset) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' On a COA validation failure, the import page is not shown. The wizard is hidden, and
            ' the error list group fills the form together with an export button, so the user can
            ' take the failing codes away.
            If Not pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvErrorList, sEntity, Label19) Then
                gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call WizardInvisible()
                btnExportExcel.Visible = True
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            End If
            ' The export button is hidden again after a clean validation, so it does not stay
            ' visible from an earlier failed run.
            btnExportExcel.Visible = False

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Checks that the imported disposal TB contains a retained earnings line. Without one,
            ' the import stops with the TBNoRE message.
            If Not pclsWProcessDisposalTB.gf_ValidateDispTBExcelFileGotRE(sEntity, sProcessingPeriod, IIf(rbtnNewAcq.Checked, "NewDisposal", "AddDisposal")) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Validation for imported trial balance.
            If Not pclsWProcessDisposalTB.ValidationImportTB(sEntity, sProcessingPeriod) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Validate the Forex TB with the Equity (Forex TB Validation No 5)
            If pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBForex, sEntity, sProcessingPeriod, Nothing, "DISPOSE", False, Nothing, False) <> 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Call WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            End If

            ' Verify the difference between the post rate and return ex rate.
            If pclsWProcessDisposalTB.gf_TrialBalanceValidationThird(dgvTBForex, txtCurRate) <> 0 Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Call WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            If Not pclsWProcessDisposalTB.gf_InsertTrialBalance(sEntity, txtPLCurRate, txtCurRate, sProcessingPeriod) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            'Add segment info TB
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Segment rows are inserted after the main TB insert, with the same P&L rate and
            ' closing rate boxes as that insert.
            If Not pclsWProcessDisposalTB.gf_InsertTrialBalanceSegmentation(sEntity, txtPLCurRate, txtCurRate, sProcessingPeriod) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If
            'Insert 2 records - L4 and L5 for Unclassified code of Scheme 3000
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' The unclassified and unallocated records are added only for a new disposal. The
            ' AddDisposal mode skips this step.
            If rbtnNewAcq.Checked Then
                If Not pclsWProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(sEntity, sProcessingPeriod) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Call ShowImportTBPage()
                    Exit Function
                End If
            End If

            'Call calculate forex
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' The forex calculation runs twice, first for TB and then for Cash. Both calls pass
            ' the literal NewDisposal, whatever the radio button says.
            If Not pclsWProcessDisposalTB.gf_CalculateForex(sEntity, sProcessingPeriod, txtPLCurRate, txtCurRate, dtpDate, "NewDisposal", "TB") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            'Call calculate forex for cash
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            If Not pclsWProcessDisposalTB.gf_CalculateForex(sEntity, sProcessingPeriod, txtPLCurRate, txtCurRate, dtpDate, "NewDisposal", "Cash") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            'Call generate journal entry
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Journals are generated only after both forex passes, since they work on the amounts
            ' those passes produced. The final empty string is passed as it stands.
            If Not pclsWProcessDisposalTB.gf_GenerateJournal(sEntity, dtpDate, sProcessingPeriod, IIf(rbtnNewAcq.Checked, "NewDisposal", "AddDisposal"), "") Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("GenerateJournalNoFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Runs straight after journal generation, inside the same transaction, with Nothing as
            ' the first argument.
            If Not pclsWProcessDisposalTB.gf_RemoveDivJE(Nothing, sEntity, sProcessingPeriod) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("GenerateJournalNoFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If


            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()
            ' The L5 and L4 trial balance levels are updated after the journals are generated and
            ' the division entries removed, using the same NewDisposal or AddDisposal mode.
            If Not pclsWProcessDisposalTB.gf_UpdateDisposalTrialBalanceL5L4(sEntity, dtpDate, sProcessingPeriod, IIf(rbtnNewAcq.Checked, "NewDisposal", "AddDisposal")) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            'Begin Automatic Calculation
            'Recalculate current year and current period
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Recalculates the current year and current period totals once all inserts and
            ' journals are in place. The two zeros are passed as they stand.
            If Not pclsWProcessOBTB.gf_CalculateYearly(0, sEntity, sProcessingPeriod, 0) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            'End of recalculate processing

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            Dim tempFY As String = ""
            Dim tempPeriod As String = ""

            ' Splits the processing period code into the financial year and period parts through
            ' ByRef arguments. The audit record needs these as separate values.
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(sProcessingPeriod, tempFY, tempPeriod)

            ' The audit insert runs inside the transaction, so a failure to write it also undoes
            ' the whole import. The message shown on that failure is ImportedTBNotBalance.
            If Not clsExtended.gf_AuditTrialInsert(Name, IIf(rbtnNewAcq.Checked, "NewDisposal", "AddDisposal"), cboEntityInvestInfo.Text("TrxDate"), cboEntityInvestInfo.Text, "", "", "", "", cboEntity.Text.Trim, "", "", tempFY, tempPeriod, "", "Import", True, txtLocation.Text) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Call ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' No error. Commit the transaction
            FMergeBusiness.clsConnection.gf_CommitTrans()
            ' Runs after the commit, outside the transaction. If initialization fails, the import
            ' stays committed but the pre-acquisition page is not shown.
            If pclsWProcessTB.gf_TrialBalanceInitialize(dgvImportedPreAcq, Nothing, cboEntity, cboPeriod, txtPreAcqPLCurRate, txtpreAcqCurRate, Nothing) Then
                Call ShowImportPreAcq()
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the system exchange journals of the normal month for the period. It first
    ''' recalculates EX and the TB and Cash forex on the available journal, then the EX2 forex on
    ''' the EX2 journal. A journal number of "0" means there is no journal, and that part is
    ''' skipped. It returns False on the first failed step after showing the clear-data message. The
    ''' caller then rolls back.
    ''' </summary>
    Private Function pf_RemoveNormalMonth_SystemEntry(ByRef sEntityCode As String, ByVal sPeriodCode As String) As Boolean
        Try
            Dim dTrxDate As DateTime
            Dim sJrvNo As String

            pf_RemoveNormalMonth_SystemEntry = True
            ' The transaction date is found once from the period code and reused for the forex
            ' calls and for the EX2 journal lookup.
            dTrxDate = pclsWProcessTB.SearchDate(sPeriodCode)

            sJrvNo = pclsWProcessTB.gf_RetrieveAvailableJournalNo(sEntityCode, sPeriodCode)
            ' For example, if the lookup returns "0", the EX, TB and Cash recalculation is skipped
            ' and the method goes on to the EX2 section.
            If sJrvNo <> "0" Then
                ' EX is recalculated before the two forex passes. The passes then reuse the same
                ' journal number, the same date and the txtExcDiff box.
                If Not pclsWProcessOBTB.gf_CalculateEX(sEntityCode, sPeriodCode, txtCurRate, "1") Then
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Return False
                End If
                If Not pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, txtPLCurRate, txtCurRate, "TB", sJrvNo, txtExcDiff, dTrxDate) Then
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Return False
                End If
                If Not pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, txtPLCurRate, txtCurRate, "Cash", sJrvNo, txtExcDiff, dTrxDate) Then
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    Return False
                End If
            End If

            'Call Calculate EX2
            With pclsWProcessTB
                ' The journal number is reset to "0" so that the EX2 check depends only on the EX2
                ' lookup that follows.
                sJrvNo = "0"
                sJrvNo = .gf_RetrieveEX2JournalNo(sEntityCode, dTrxDate)
                If sJrvNo <> "0" Then
                    ' EX2 is recalculated with the P&L rate only, once for TB and once for Cash,
                    ' on the journal found for the transaction date.
                    If Not .gf_CalculateEX2Forex(sEntityCode, sPeriodCode, txtPLCurRate, "TB", sJrvNo, txtExcDiff, dTrxDate) Then
                        gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        Return False
                    End If
                    If Not .gf_CalculateEX2Forex(sEntityCode, sPeriodCode, txtPLCurRate, "Cash", sJrvNo, txtExcDiff, dTrxDate) Then
                        gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            ' No message is shown here. The caller rolls back and returns to the TB forex page
            ' without naming the cause.
            Return False
        End Try
    End Function
End Class
