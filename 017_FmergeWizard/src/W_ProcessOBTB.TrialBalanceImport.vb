' Imports an opening-balance or pre-acquisition trial balance from the loaded spreadsheet dataset
' into the database in one transaction, then picks the next wizard page from the result.
' ImportTrialBalance checks equity exchange rates, clears earlier data, inserts forex rows, reads
' balances and other comprehensive income, runs segment and trial balance validations, inserts and
' recalculates figures, writes an audit entry and only then commits. Each checked step after the
' transaction opens rolls back and returns the user to the forex page, the import page or the
' error list. The helper objects pclsWProcessOBTB and pclsWProcessTB do the data work, while the
' form supplies its controls and selected codes to them. After the commit, the imported grid is
' reloaded and its account codes are checked again, either as a normal trial balance or as
' pre-acquisition data.
Partial Public Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

#Region "Import TB"
    Private Function ImportTrialBalance() As Boolean
        Dim lsAlert As String
        ImportTrialBalance = True

        ' Clears the form-level iImportError value before this run so that nothing from an earlier
        ' import carries over.
        iImportError = 0
        Dim lsConsCode, lsGroupCode, lsReportCode As String
        ' Entity and period codes are read once here and passed to almost every later step, so
        ' every step works on the same selection.
        Dim lsEntity As String = cboEntity.Text("Fin_Entity_Main_Code")
        Dim lsPeriodCode As String = cboPeriod.Text("Fin_Period_Code")
        Dim lsPeriod, lsT12Period, lsYear, lsOCINo As String

        ''check Exchange rate
        If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvTBForex) <> 0 Then
            ' A nonzero result from the equity rate check stops the import before any transaction
            ' is opened, so nothing needs rolling back on this path.
            gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowTBForexPage()
            Exit Function

        End If

        ShowProgressPage()
        lsAlert = ""

        ' Every later failure rolls back this transaction. Nothing is saved until the commit that
        ' follows the audit entry.
        gclsConnection.gf_BeginTrans()
        ' 22 equals the sum of the increments below: seventeen single steps, three more in either
        ' branch of the opening-balance test, and a final 2, so both branches fill the bar
        ' exactly.
        ProgressBarCOA.Maximum = 22
        ProgressBarCOA.Value = 0
        ProgressBarCOA.Increment(1)
        ' DoEvents lets the progress bar repaint while this long routine runs on the UI thread,
        ' and it also processes any other pending input in the meantime.
        System.Windows.Forms.Application.DoEvents()

        With pclsWProcessTB

            ' The OCI number obtained here is used only by the OCI clearing call just below.
            lsOCINo = .gf_RetrieveAvailableOCINo(lsEntity, lsPeriodCode)

            If Not .gf_ClearOCIDuplicateTB(lsEntity, lsPeriodCode, cboPercentageShareholding.Text, lsOCINo) Then
                gclsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ImportTrialBalance = False
                ShowImportTBPage()
                Exit Function
            End If


        End With

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ''added here for clearing
        If Not pclsWProcessOBTB.gf_ClearDuplicateTB(lsEntity, chkImportPreAcq, dtpDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), "Normal") Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowTBForexPage()
            Exit Function
        End If



        ' Forex rows are inserted under "OB". The IIf on the pre-acquisition box simply passes its
        ' Checked value, and the picker date is passed along with it.
        If pclsWProcessOBTB.gf_OBTBForexInsert(dgvTBForex, lsEntity, "OB", Nothing, IIf(chkImportPreAcq.Checked, True, False), dtpDate.Value) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowTBForexPage()
            Exit Function

        Else
            ShowProgressPage()
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' The import type is "NewAcq" when the new-acquisition option is chosen and "AddAcq"
        ' otherwise; the same choice recurs in later calls and in the audit entry. Unlike most
        ' steps, a failure here or in the OCI read below shows no message from this method before
        ' the import page is shown.
        If pclsWProcessOBTB.gf_ImportTrialBalance(lExcelDataset, txtLocation, lsEntity, chkImportPreAcq, dtpDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), cboEntityInvestInfo.Text("InvestingCompanyCode"), txtCurRate, txtPLCurRate, "", False, False) = False Then
            gclsConnection.gf_RollbackTrans()
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ''Get OCI from excel

        If pclsWProcessTB.gf_ImportOtherComprehensiveIncome(lsEntity, lsPeriodCode, txtLocation, txtCurRate, txtPLCurRate, lExcelDataset, cboPercentageShareholding.Text) = False Then
            gclsConnection.gf_RollbackTrans()
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' Segment validation runs twice, first as "EntitySegment" and then as "Segment", writing
        ' problems to dgvErrorList and Label19. On failure, the wizard pages are hidden and the
        ' error list group fills the form.
        If pclsWProcessOBTB.gf_SegmentValidation(dgvErrorList, "EntitySegment", cboEntity, lsEntity, lsPeriodCode, Label19) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ErrorEntitySegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardInvisible()

            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With
            Exit Function
        End If

        If pclsWProcessOBTB.gf_SegmentValidation(dgvErrorList, "Segment", cboEntity, lsEntity, lsPeriodCode, Label19) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ErrorSegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardInvisible()

            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With
            Exit Function
        End If


        ' The year-to-date checks below repeat the entity segment and segment passes with the
        ' pre-acquisition box as an extra argument, and they display errors the same way.
        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ''''' OBTB
        If pclsWProcessOBTB.gf_SegmentYTDValidation(dgvErrorList, "EntitySegment", cboEntity, lsEntity, lsPeriodCode, Label19, chkImportPreAcq) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ErrorEntitySegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardInvisible()

            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With
            Exit Function
        End If

        If pclsWProcessOBTB.gf_SegmentYTDValidation(dgvErrorList, "Segment", cboEntity, lsEntity, lsPeriodCode, Label19, chkImportPreAcq) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ErrorSegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardInvisible()

            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()
        ' The OCI check reads the dtTBOCI table held by the OBTB helper, so it depends on the
        ' earlier steps having filled that table on that object.
        If pclsWProcessTB.gf_OCITBValidation(pclsWProcessOBTB.dtTBOCI, dgvErrorList, Label19) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("VerifyOCICode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardInvisible()

            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With
            Exit Function
        End If


        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()
        ' The second and third trial balance validations return nonzero when the import holds
        ' invalid rows. Either result rolls back and sends the user to the forex page.
        If pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBForex, lsEntity, lsPeriodCode, chkImportPreAcq, "OBTB", False, Nothing, False) <> 0 Then
            ''There are invalid record in the importing file
            gclsConnection.gf_RollbackTrans()

            ShowTBForexPage()
            Exit Function
        End If
        If pclsWProcessOBTB.gf_TrialBalanceValidationThird(dgvTBForex, dgvTBForexImported, lsEntity, lsPeriodCode, chkImportPreAcq, txtCurRate, "OBTB") <> 0 Then
            ''There are invalid record in the importing file
            gclsConnection.gf_RollbackTrans()

            ShowTBForexPage()
            Exit Function
        End If
        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' A False result here means the imported figures did not pass the balance check, and the
        ' user returns to the import page.
        If pclsWProcessOBTB.ValidationImportTB(lsEntity, cboPeriod, chkImportPreAcq, dtpDate) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' The main trial balance rows are inserted first, receiving the rate and total text boxes.
        ' The segmented rows follow only if that insert succeeds.
        If pclsWProcessOBTB.gf_InsertTrialBalance(lsEntity, txtPLCurRate, txtCurRate, txtTotalDebit, txtTotalCredit, txtExcDiff, txtDifferences, chkImportPreAcq, lsPeriodCode) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        If pclsWProcessOBTB.gf_InsertTrialBalanceSegmentation(lsEntity, txtPLCurRate, txtCurRate, txtExcDiff, txtDifferences, chkImportPreAcq, lsPeriodCode) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' Exchange differences are calculated from the current rate box once the rows exist. The
        ' "0" argument is passed as it stands.
        If pclsWProcessOBTB.gf_CalculateEX(lsEntity, lsPeriodCode, txtCurRate, "0") = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' A fresh number box object is handed to the rounding-difference calculation, and the
        ' result of that call is not checked.
        Dim lObject As New DrateTix.FMerge_NumberBox
        pclsWProcessTB.gf_CalculateRoundDiff(lsEntity, lsPeriodCode, lObject)

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' Imports the OCI trial balance using the shareholding percentage selected on the form.
        If pclsWProcessTB.gf_ImportOCITB(lsEntity, lsPeriodCode, cboPercentageShareholding.Text, "0") = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' Recomputes the debit, credit and difference boxes from dgvImportedTB. Its result is not
        ' checked before the dividend step.
        pclsWProcessOBTB.gf_RecalculateDbCr(dgvImportedTB, txtTotalDebit, txtTotalCredit, txtDifferences)

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' lsAlert is cleared so that the message key set by gf_CalculateDiv on failure is the one
        ' passed to the error handler, not a leftover value.
        lsAlert = ""
        If pclsWProcessOBTB.gf_CalculateDiv(Nothing, cboEntity, FMergeBusiness.clsExtended.gf_retrieveMaxPeriod(pclsWProcessOBTB.pf_getMinYear), lsAlert) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(lsAlert, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ' Applies the L5L4 update with the same acquisition type and investing company code used
        ' in the main import call.
        If pclsWProcessOBTB.gf_UpdateTrialBalanceL5L4(lsEntity, chkImportPreAcq, dtpDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), cboEntityInvestInfo.Text("InvestingCompanyCode")) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ProgressBarCOA.Increment(1)
        System.Windows.Forms.Application.DoEvents()

        ' Only the opening-balance option inserts unclassified rows, updates segments and runs the
        ' yearly calculation. Otherwise the bar jumps by 3 so that the total still reaches 22.
        If rbtnOpeningBalance.Checked Then
            If Not pclsWProcessOBTB.gf_InsertUnclasifiedUnallocatedTrialBalance(lsEntity, lsPeriodCode) Then
                gclsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            pclsWProcessOBTB.gf_UpdateSegment(lsEntity, lsPeriodCode)

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ''****************************** 2008/08/01 - New
            If Not pclsWProcessOBTB.gf_CalculateYearly(0, lsEntity, lsPeriodCode, 0) Then
                gclsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ShowImportTBPage()
                Exit Function
            End If
            ''****************************** 2008/08/01

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

        Else
            ProgressBarCOA.Increment(3)
            System.Windows.Forms.Application.DoEvents()

        End If

        ProgressBarCOA.Increment(2)
        System.Windows.Forms.Application.DoEvents()

        ' Both values are set to empty before the call and then recorded in the audit entry.
        lsPeriod = ""
        lsT12Period = ""
        clsExtended.gs_RetrieveFinancialYearNPeriod(lsEntity, lsPeriod, lsT12Period)

        lsConsCode = ""
        lsGroupCode = ""
        lsReportCode = ""
        ' For an opening balance, all three audit codes stay empty. For an acquisition, they
        ' record the import type, the "TrxDate" column and the combo's text.
        If rbtnOpeningBalance.Checked Then
            lsConsCode = ""
        Else
            lsConsCode = IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq")

            lsGroupCode = cboEntityInvestInfo.Text("TrxDate")
            lsReportCode = cboEntityInvestInfo.Text
        End If

        ' The audit entry is written inside the transaction, so if this write fails the whole
        ' import is discarded.
        If clsExtended.gf_AuditTrialInsert(Name, lsConsCode, lsGroupCode, lsReportCode, "", "", "", "", cboEntity.Text.Trim(), "", "", lsPeriod, lsT12Period, "", "Import", True, txtLocation.Text) = False Then
            gclsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ShowImportTBPage()
            Exit Function
        End If

        ' Everything is saved from this point on. The checks below no longer roll anything back,
        ' and they only decide which page the user sees.
        gclsConnection.gf_CommitTrans()

        '**** Pre Acq TB Import
        If Not (chkImportPreAcq.Checked) Then
            ' Without pre-acquisition, the imported grid is reloaded, its totals are recalculated
            ' and its codes are validated against the dataset. If the reload returns False, none
            ' of the pages below are shown.
            If pclsWProcessOBTB.gf_TrialBalanceInitialize(dgvImportedTB, cboEntity) = True Then
                pclsWProcessOBTB.gf_RecalculateDbCr(dgvImportedTB, txtTotalDebit, txtTotalCredit, txtDifferences)

                If pclsWProcessOBTB.gf_TBValidation(dgvImportedTB, lExcelDataset, dgvErrorList, lsEntity, Label19) = False Then

                    gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardInvisible()

                    ' The export button caption depends on the import file type: "Fingroup.bz"
                    ' gives "Export to Excel", and any other type gives "Update to Excel".
                    If (pclsWProcessTB.gf_GetImportFileType(txtLocation.Text) = "Fingroup.bz") Then
                        btnExportExcel.Text = "Export to Excel"
                    Else
                        btnExportExcel.Text = "Update to Excel"
                    End If

                    btnExportExcel.Visible = True
                    With grpErrorList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = System.Drawing.Color.Transparent
                    End With

                Else
                    btnExportExcel.Visible = False
                    WizardInvisible()

                    ' All codes passed, so the user moves on to the second import step, with the
                    ' export button hidden.
                    With grpImportStep2
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = System.Drawing.Color.Transparent
                    End With

                End If
            End If

        Else
            ' The pre-acquisition grid is loaded for the chosen date, acquisition type and
            ' investment details.
            If pclsWProcessOBTB.gf_PreAcqInitialize(dgvImportedPreAcq, cboEntity, dtpDate, IIf(rbtnNewAcq.Checked, "NewAcq", "AddAcq"), cboEntityInvestInfo) Then
                ' Codes are validated only for a new acquisition. An additional acquisition goes
                ' straight to the pre-acquisition page.
                If rbtnNewAcq.Checked Then

                    If pclsWProcessOBTB.gf_TBValidation(dgvImportedPreAcq, lExcelDataset, dgvErrorList, lsEntity, Label19) = False Then

                        gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                        WizardInvisible()

                        btnExportExcel.Visible = True


                        If (pclsWProcessTB.gf_GetImportFileType(txtLocation.Text) = "Fingroup.bz") Then
                            btnExportExcel.Text = "Export to Excel"
                        Else

                            btnExportExcel.Text = "Update to Excel"

                        End If

                        With grpErrorList
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = System.Drawing.Color.Transparent
                        End With

                        ' The early exit keeps the error list on screen instead of falling through
                        ' to the pre-acquisition page below.
                        Exit Function
                    Else
                        btnExportExcel.Visible = False
                    End If
                End If

                WizardInvisible()

                With grpImportPreAcq
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = System.Drawing.Color.Transparent
                End With
            End If
        End If

    End Function
#End Region

    
End Class
