' Runs the trial-balance import step of a wizard form as one database transaction. It reads the
' selected entity and period, then calls a fixed sequence of helper objects that clear earlier
' data, load the spreadsheet rows, validate them, insert the balances and recalculate exchange,
' dividend and yearly figures. Most steps report success as a Boolean, and the forex checks report
' a count where nonzero means failure; on failure the method usually rolls back, shows a message
' keyed by an error code and switches the wizard to the import page, an error-list panel or the
' forex panel. A progress bar is stepped between calls, and the transaction is committed only
' after the imported grid for the second page is filled.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsUtil
Partial Public Class W_ProcessTB
    Inherits System.Windows.Forms.Form

#Region " Form Method"

    ''' <summary>
    ''' The result starts as True and is set to False only on the failure branches for OCI clearing,
    ''' the spreadsheet load, the OCI import and the L5L4 update. Every outcome is also signalled by
    ''' which wizard page or panel is visible afterwards, so callers that need the result should
    ''' check both.
    ''' </summary>
    Private Function ImportTrialBalance() As Boolean

        ' Passed to gf_CalculateDiv and then used as the message key when that call fails, so the
        ' error text shown comes from that helper rather than from a fixed key here.
        Dim psAction As String
        Try

            ImportTrialBalance = True

            ' Entity and period codes are read from the combo boxes by column name; every later
            ' helper call keys on these two strings.
            Dim lsEntity As String = cboEntity.Text("Fin_Entity_Main_Code")
            Dim lsPeriod As String = cboPeriod.Text("Fin_Period_Code")
            ' The date derived from the period code feeds the EX2 journal lookup and every forex
            ' and EX2 calculation below, both before and after the new rows are inserted.
            Dim ldLastPLPeriod As Date = pclsWProcessTB.SearchDate(lsPeriod)

            ' This exchange-rate check runs before the transaction is opened and before the
            ' progress page appears, so a nonzero result leaves with nothing to roll back and the
            ' wizard page unchanged.
            If pclsWProcessOBTB.gf_ValidateEquityExRate(Me.dgvTBForex) <> 0 Then
                gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            ShowProgressPage()

            Dim lsJournalCode As String = ""

            ' There are 24 single increments below plus one final increment of 4, so a run that
            ' passes every step reaches exactly 28.
            ProgressBarCOA.Maximum = 28
            ProgressBarCOA.Value = 0

            ' Opens the transaction that the clearing, loading, inserts and calculations share;
            ' failure branches below call gf_RollbackTrans before leaving, and only the final
            ' success branch commits.
            gf_BeginTrans()

            ProgressBarCOA.Increment(1)
            ' DoEvents lets the form repaint the progress bar and stay responsive while this long
            ' sequence runs on the UI thread.
            System.Windows.Forms.Application.DoEvents()

            ' Writes the forex grid rows for this entity and period under the "TB" type inside the
            ' transaction. On success the progress page is shown again; on failure the work is
            ' rolled back and the forex panel fills the form so the rates can be corrected.
            If pclsWProcessOBTB.gf_OBTBForexInsert(Me.dgvTBForex, lsEntity, "TB", lsPeriod) = True Then
                ShowProgressPage()
            Else
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportForexTBInsertFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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

            Dim lsLastJournalNo As String
            ' The journal number comes back as a string; "0" skips both forex recalculations, and
            ' any other value makes them run against that journal before the existing data is
            ' cleared.
            lsLastJournalNo = pclsWProcessTB.gf_RetrieveAvailableJournalNo(lsEntity, lsPeriod)
            If lsLastJournalNo <> "0" Then
                ' Recalculates forex for the "TB" type against the found journal using both
                ' current-rate text boxes and the exchange-difference box.
                If pclsWProcessTB.gf_CalculateForex(lsEntity, lsPeriod, _
                                                 Me.txtPLCurRate, Me.txtCurRate, "TB", _
                                                 lsLastJournalNo, Me.txtExcDiff, ldLastPLPeriod) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ShowImportTBPage()
                    Exit Function
                End If

                ' Same recalculation for the "Cash" type; both must succeed, and a failure in
                ' either rolls back and returns to the import page.
                If pclsWProcessTB.gf_CalculateForex(lsEntity, lsPeriod, _
                                                 Me.txtPLCurRate, Me.txtCurRate, "Cash", _
                                                 lsLastJournalNo, Me.txtExcDiff, ldLastPLPeriod) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ShowImportTBPage()
                    Exit Function
                End If
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            With pclsWProcessTB
                Dim lsEX2JournalNo As String = "0"
                ' Unlike the journal lookup above, this one uses the last P&L period date instead
                ' of the period code, and follows the same "0" means none rule.
                lsEX2JournalNo = .gf_RetrieveEX2JournalNo(lsEntity, ldLastPLPeriod)
                If lsEX2JournalNo <> "0" Then
                    ' The EX2 pair passes only the P&L rate, not the current rate, and runs "TB"
                    ' then "Cash" against the EX2 journal number.
                    If .gf_CalculateEX2Forex(lsEntity, lsPeriod, _
                                             Me.txtPLCurRate, "TB", lsEX2JournalNo, _
                                             Me.txtExcDiff, ldLastPLPeriod) = False Then
                        gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ShowImportTBPage()
                        Exit Function
                    End If

                    If .gf_CalculateEX2Forex(lsEntity, lsPeriod, _
                                             Me.txtPLCurRate, "Cash", lsEX2JournalNo, _
                                             Me.txtExcDiff, ldLastPLPeriod) = False Then
                        gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ShowImportTBPage()
                        Exit Function
                    End If
                End If
            End With

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'For Posting

            Dim lsLastOCIJournalNo As String
            With pclsWProcessTB
                ' The OCI number retrieved here is passed straight into the clearing call along
                ' with the shareholding percentage taken from the combo text.
                lsLastOCIJournalNo = .gf_RetrieveAvailableOCINo(lsEntity, lsPeriod)

                If .gf_ClearOCIDuplicateTB(lsEntity, lsPeriod, Me.cboPercentageShareholding.Text, lsLastOCIJournalNo) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ImportTrialBalance = False
                    Me.ShowImportTBPage()
                    Exit Function

                End If
            End With

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Need to check again.
            With pclsWProcessTB
                ' Runs after the OCI clearing and before the spreadsheet load, so the new rows go
                ' in only after both clearing steps have returned True.
                If .gf_ClearDuplicateTB(lsEntity, lsPeriod) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ShowImportTBPage()
                    Exit Function
                End If

                ProgressBarCOA.Increment(1)
                System.Windows.Forms.Application.DoEvents()

                ' Starts empty and is passed into the load call together with the Excel dataset,
                ' the file location box, a False flag and the state of the raw-data radio button.
                Dim lsJVNo As String = ""
                If .gf_ImportTrialBalance(Me.lExcelDataset, Me.txtLocation, lsEntity, lsPeriod, lsJVNo, False, Me.rbtnTBRawData.Checked) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBImportFailed", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ImportTrialBalance = False
                    Me.ShowImportTBPage()
                    Exit Function

                End If
                ProgressBarCOA.Increment(1)
                System.Windows.Forms.Application.DoEvents()

                ' The OCI import reads the same Excel dataset and shareholding text as the load;
                ' on failure the message is shown first and the rollback follows.
                If .gf_ImportOtherComprehensiveIncome(lsEntity, lsPeriod, _
                                                      Me.txtLocation, Me.txtCurRate, _
                                                                                  Me.txtPLCurRate, _
                                                      Me.lExcelDataset, Me.cboPercentageShareholding.Text) = False Then
                    gclsError.gf_ErrorHandler("TBImportFailed", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    gf_RollbackTrans()
                    ImportTrialBalance = False
                    Me.ShowImportTBPage()
                    Exit Function
                End If

                ProgressBarCOA.Increment(1)
                System.Windows.Forms.Application.DoEvents()

            End With

            'For Validation

            If pclsWProcessOBTB.gf_TBValidation(Me.dgvImportedTB, Me.lExcelDataset, Me.dgvErrorList, lsEntity, Me.Label19) = False Then
                ' The chart-of-account check fills the error grid and label; on failure the wizard
                ' pages are hidden and the error list fills the form with an export button.
                gclsError.gf_ErrorHandler("VerifyCOACode", _
                              MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                WizardInvisible()
                ' The caption depends on the file type returned for the chosen path: one specific
                ' type gets "Export to Excel" and every other value gets "Update to Excel".
                Dim lsfiletype As String = pclsWProcessTB.gf_GetImportFileType(Me.txtLocation.Text)
                If lsfiletype = "Bribelor.bz" Then
                    Me.btnExportExcel.Text = "Export to Excel"
                Else
                    Me.btnExportExcel.Text = "Update to Excel"
                End If
                Me.btnExportExcel.Visible = True
                gf_RollbackTrans()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            Else
                ' Hiding the button on a pass keeps it from staying visible after an earlier
                ' failed run set it visible.
                Me.btnExportExcel.Visible = False
            End If

            ' Runs only after the chart-of-account check passes, and sends the user back to the
            ' import page rather than to the error list.
            If pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(lsEntity, lsPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBNoRE", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function

            End If

            'Validation in Default COA Maps
            If pf_validateDefaultEffectCOAMap(lsEntity, lsPeriod) = False Then
                ' This branch leaves without a rollback or message from this method.
                Exit Function

            End If

            'Alert All the Segment in The Entity Here

            If pclsWProcessTB.gf_SegmentValidation(Me.dgvErrorList, "EntitySegment", Me.cboEntity, lsEntity, lsPeriod, Me.Label19) = False Then
                ' Segment checks run in two passes, "EntitySegment" then "Segment", writing into
                ' the same error grid and label; either failure rolls back and shows the error
                ' list instead of the import page.
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ErrorEntitySegment", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If

            If pclsWProcessTB.gf_SegmentValidation(Me.dgvErrorList, "Segment", Me.cboEntity, lsEntity, lsPeriod, Me.Label19) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ErrorSegment", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If

            ' Marks the end of the period segment checks; the year-to-date pair below repeats them
            ' with the same two scopes and messages.
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()


            'Alert All the Segment in The Entity Here

            If pclsWProcessTB.gf_SegmentYTDValidation(Me.dgvErrorList, "EntitySegment", Me.cboEntity, lsEntity, lsPeriod, Me.Label19) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ErrorEntitySegment", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If

            ' Second year-to-date pass with the "Segment" scope; it runs only if the entity-level
            ' pass returned True.
            If pclsWProcessTB.gf_SegmentYTDValidation(Me.dgvErrorList, "Segment", Me.cboEntity, lsEntity, lsPeriod, Me.Label19) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ErrorSegment", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If

            'OCI Validation
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Validates the dtTBOCI table kept on the pclsWProcessTB object rather than a
            ' parameter, so the result depends on state held by that object across calls.
            If pclsWProcessTB.gf_OCITBValidation(pclsWProcessTB.dtTBOCI, Me.dgvErrorList, Me.Label19) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("VerifyOCICode", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Two forex validations for "MonthlyTB": the second, which also compares against the
            ' imported forex grid and the current rate, runs only when the first returns 0. Either
            ' nonzero result rolls back and shows the forex panel without a message box from this
            ' method.
            If pclsWProcessOBTB.gf_TrialBalanceValidationSec(Me.dgvTBForex, _
                                                          lsEntity, lsPeriod, _
                                                          Nothing, "MonthlyTB") <> 0 Then
                gf_RollbackTrans()
                WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            ElseIf pclsWProcessOBTB.gf_TrialBalanceValidationThird(Me.dgvTBForex, _
                                       Me.dgvTBForexImported, lsEntity, lsPeriod, _
                                       Nothing, Me.txtCurRate, "MonthlyTB") <> 0 Then
                gf_RollbackTrans()
                WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' First write of the trial balance itself, using both rates and the debit, credit and
            ' rounding text boxes; everything before this point only cleared, loaded or validated.
            If pclsWProcessTB.gf_InsertTrialBalance(lsEntity, lsPeriod, Me.txtPLCurRate, _
                                                    Me.txtCurRate, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtRoundDiff) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If
            ' Segmentation rows are inserted with the same two rates immediately after the main
            ' insert, and a failure here also discards the main insert.
            If pclsWProcessTB.gf_InsertTrialBalanceSegmentation(lsEntity, lsPeriod, Me.txtPLCurRate, Me.txtCurRate) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Runs after both inserts and uses only entity and period.
            If pclsWProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(lsEntity, lsPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Forex is recalculated again now that the new rows exist, this time with a journal
            ' argument of 0 instead of the number found earlier, for "TB" and then "Cash".
            If pclsWProcessTB.gf_CalculateForex(lsEntity, lsPeriod, _
                                                     Me.txtPLCurRate, Me.txtCurRate, "TB", _
                                                     0, Me.txtExcDiff, ldLastPLPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()
            If pclsWProcessTB.gf_CalculateForex(lsEntity, lsPeriod, _
                                             Me.txtPLCurRate, Me.txtCurRate, "Cash", _
                                             0, Me.txtExcDiff, ldLastPLPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If
            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Exchange calculation for the current rate with the journal argument "0"; it runs
            ' after both forex recalculations have returned True.
            If pclsWProcessOBTB.gf_CalculateEX(lsEntity, lsPeriod, Me.txtCurRate, "0") = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            With pclsWProcessTB
                ' The EX2 pair with journal "0" runs only when the entity's weighted P&L setting
                ' returns True; otherwise this whole block is skipped and the import continues.
                If .gf_RetrieveWeightedPLSetting(lsEntity) = True Then
                    If .gf_CalculateEX2Forex(lsEntity, lsPeriod, _
                                          Me.txtPLCurRate, "TB", "0", _
                                          Me.txtExcDiff, ldLastPLPeriod) = False Then
                        gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportFailed", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ShowImportTBPage()
                        Exit Function
                    End If

                    If .gf_CalculateEX2Forex(lsEntity, lsPeriod, _
                                             Me.txtPLCurRate, "Cash", "0", _
                                             Me.txtExcDiff, ldLastPLPeriod) = False Then
                        gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportFailed", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.ShowImportTBPage()
                        Exit Function
                    End If
                End If
            End With

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' OCI trial-balance rows are imported with journal "0" after the exchange
            ' recalculations and before rounding.
            If pclsWProcessTB.gf_ImportOCITB(lsEntity, lsPeriod, Me.cboPercentageShareholding.Text, "0") = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function

            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Called for its effect on the rounding text box and data; no branch depends on its
            ' result.
            pclsWProcessTB.gf_CalculateRoundDiff(lsEntity, lsPeriod, Me.txtRoundDiff)

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Also called for its effect only, before the balance check that follows.
            pclsWProcessTB.gf_UpdateSegment(lsEntity, lsPeriod)

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Balance check after every insert and calculation; failing it discards all work since
            ' the transaction began.
            If pclsWProcessTB.ValidationImportTB(lsEntity, lsPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance", _
                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' Reset so that the key shown on failure comes from gf_CalculateDiv and not from an
            ' earlier value.
            psAction = ""

            ' Takes the entity combo itself rather than the entity code string; the extra True
            ' passed to the error handler accompanies the dynamic message key.
            If pclsWProcessOBTB.gf_CalculateDiv(Nothing, cboEntity, lsPeriod, psAction) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler(psAction, _
                                              MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' The L5L4 update runs after the dividend calculation and before the yearly
            ' calculation.
            If pclsWProcessTB.gf_UpdateTrialBalanceL5L4(lsEntity, lsPeriod) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ImportTrialBalance = False
                Me.ShowImportTBPage()
                Exit Function
            End If

            ' Yearly figures are recalculated with zeros in the first and last arguments, after
            ' all other trial-balance changes in this transaction.
            If pclsWProcessOBTB.gf_CalculateYearly(0, lsEntity, lsPeriod, 0) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ProgressBarCOA.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            Dim lsFinYear As String = ""
            Dim lsFinPeriod As String = ""

            ' Splits the period code into financial-year and period strings that the audit record
            ' needs.
            Call gs_RetrieveFinancialYearNPeriod(lsPeriod, lsFinYear, lsFinPeriod)

            ' The audit row records the form name, trimmed entity text, financial year and period,
            ' the "Import" action and the file path. A failure rolls back the entire import, so no
            ' trial balance is kept without its audit entry.
            If gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", Me.cboEntity.Text.Trim, _
                                    "", "", lsFinYear, lsFinPeriod, "", "Import", True, Me.txtLocation.Text) = False Then
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
                Exit Function
            End If

            ' The final step of 4 brings the bar from 24 to its maximum of 28.
            ProgressBarCOA.Increment(4)
            System.Windows.Forms.Application.DoEvents()

            '6. Retrieve imported TB to second page for group selection.
            If pclsWProcessTB.gf_TrialBalanceInitialize(Me.dgvImportedTB, Me.cboGroup, Me.cboEntity, _
                                                    Me.cboPeriod, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtRoundDiff) = True Then
                ' Commit happens only after the second page's grid, group list and totals are
                ' filled, so a failure to initialise that page still discards the whole import.
                gf_CommitTrans()
                Me.ShowImportStep2Page()
            Else
                gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportInitializeFailed", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ShowImportTBPage()
            End If


        Catch ex As Exception
            ' Any unexpected error rolls back without a message, and the result keeps whatever
            ' value it held when the error occurred.
            gf_RollbackTrans()
        End Try

    End Function

#End Region

End Class
