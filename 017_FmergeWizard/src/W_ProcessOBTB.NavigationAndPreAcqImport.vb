' Drives the pages of the opening-balance and pre-acquisition trial balance import wizard by
' showing one group panel at a time. The Next and Back handlers each serve several buttons and
' branch on the clicked control's Name, so renaming a button silently drops it out of routing. The
' Next handler checks permissions and inputs before it hands off to the import routines.
' ImportAdditionPreAcqTrialBalance handles the Add Acquisition path: it clears duplicates,
' imports, validates, writes an audit record and commits as a sequence of gated steps, rolling
' back and returning to the import page on any failure.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports ValsaNo.FMExtendedFunction

Partial Public Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every page switch follows the same pattern: WizardInvisible hides the panels, then the
    ''' target group is shown docked to fill with a transparent background. Validation failures exit
    ''' before WizardInvisible, so the user stays on the current page with the error shown.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnProgress.Click, btnFinished.Click, btnNextImportStep2.Click, btnNextImportPreAcq.Click, btnNextImport.Click, btnNextPreAcq.Click, btnForexTBNext.Click
        ' Dispatch is late-bound on the sender's Name string, so each Case label must match a
        ' button's Name exactly.
        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnNextImport"
                ' The three radio buttons pick the process. If none is checked, the error is
                ' attached to the last option and nothing proceeds.
                If Not rbtnImportPreAcq.Checked And Not rbtnOpeningBalance.Checked And Not rbtnDeletePreAcq.Checked Then
                    ErrorProvider.SetError(rbtnDeletePreAcq, resourcesError.GetString("ChooseProcessType"))
                    Exit Sub
                ElseIf rbtnDeletePreAcq.Checked Then
                    ' When the form's Name is neither of these two values, delete permission for
                    ' the group restructuring form is checked. Under either of these two names no
                    ' delete permission check is made here.
                    If Me.Name <> "W_ProcessOBTB" Then
                        If Me.Name <> "W_ProcessOBTB_SubGroup" Then
                            'Validate Group main form allow access or not
                            Dim sCode As String = "GrpRestructuring"
                            If Not clsData.gf_ValidateAllowDeleteForm(sCode, clsData.UserGroupId) Then
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Validation runs in "DeletePreAcq" mode. The date list page opens only if
                    ' available pre-acquisition records are loaded into the grid; otherwise the
                    ' page does not change.
                    If Not pclsWProcessOBTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "DeletePreAcq", txtCurRate) Then
                        Exit Sub
                    End If

                    If pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgvPreAcqList, cboEntity, "") Then
                        WizardInvisible()
                        With grpbPreAcqDateList
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    End If
                ElseIf rbtnImportPreAcq.Checked And rbtnAddAcq.Checked Then 'Add Acquisition / Investment
                    'Validate Group main form allow process or not
                    Dim sCode As String = "GrpRestructuring"

                    If Not clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId) Then Exit Sub

                    If chkImportPreAcq.Checked = False Then
                        ErrorProvider.SetError(chkImportPreAcq, resourcesError.GetString("ChoosePreAcq"))
                        Exit Sub
                    ElseIf cboEntityInvestInfo.Text = "" Then
                        ErrorProvider.SetError(cboEntityInvestInfo, resourcesError.GetString("EnInvEmpty"))
                        Exit Sub
                    ElseIf txtCurRate.Text <= 0 Then
                        ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    ElseIf txtCurRate.Text <> txtPLCurRate.Text Then
                        ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    ElseIf Not clsData.gf_ValidateYearLock(cboPeriod, False) Then
                        Exit Sub
                    ElseIf Not pclsWProcessTB.gf_ValidatePreAcqExits(cboEntity) Then
                        If Not pclsWProcessTB.gf_ValidateOpeningExits(cboEntity) Then
                            gclsError.gf_ErrorHandler("OpeningPreAcqNotExits")
                            ShowImportTBPage()
                            Exit Sub
                        End If
                    End If

                    ImportAdditionPreAcqTrialBalance()
                Else
                    'Validate Group main form allow access or not
                    Dim sCode As String = ""

                    ' The process permission code depends on the form's Name: either of the two
                    ' OBTB names uses the subsidiary history code, and any other name uses the
                    ' restructuring code.
                    If Me.Name = "W_ProcessOBTB" Or Me.Name = "W_ProcessOBTB_SubGroup" Then
                        sCode = "HistGrpStructSubsi"
                    Else
                        sCode = "GrpRestructuring"
                    End If

                    If Not clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId) Then Exit Sub

                    ' For a plain pre-acquisition import, the same inputs as the Add Acquisition
                    ' branch are checked, except for the positive-rate, year-lock and existence
                    ' checks.
                    If rbtnImportPreAcq.Checked Then
                        If chkImportPreAcq.Checked = False Then
                            ErrorProvider.SetError(chkImportPreAcq, resourcesError.GetString("ChoosePreAcq"))
                            Exit Sub
                        ElseIf cboEntityInvestInfo.Text = "" Then
                            ErrorProvider.SetError(cboEntityInvestInfo, resourcesError.GetString("EnInvEmpty"))
                            Exit Sub
                        ElseIf txtCurRate.Text <> txtPLCurRate.Text Then
                            ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                            Exit Sub
                        End If
                    End If

                    Dim sFileType As String = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)
                    ' The shareholding percentage is validated only when its combo is visible and
                    ' the import file type is "Fingroup.bz".
                    If cboPercentageShareholding.Visible = True Then
                        If sFileType = "Fingroup.bz" Then
                            If cboPercentageShareholding.Text = "" Then
                                gclsError.gf_ErrorHandler("PercentageShareholdingBlank")
                                Exit Sub
                            ElseIf cboPercentageShareholding.Text <> "" Then
                                Try
                                    ' The accepted range is -100 to 100 inclusive. For example,
                                    ' "-100" and "100" pass, "150" fails, and a non-numeric text
                                    ' such as "abc" makes CDbl throw, which the Catch reports as
                                    ' the same InvalidPercentage error.
                                    If CDbl(cboPercentageShareholding.Text) < -100 Then
                                        gclsError.gf_ErrorHandler("InvalidPercentage")
                                        Exit Sub
                                    ElseIf CDbl(cboPercentageShareholding.Text) > 100 Then
                                        gclsError.gf_ErrorHandler("InvalidPercentage")
                                        Exit Sub
                                    End If
                                Catch ex As Exception
                                    gclsError.gf_ErrorHandler("InvalidPercentage")
                                    Exit Sub
                                End Try
                            End If
                        End If
                    End If


                    ' The three import steps run in this order. Either of the first two returning
                    ' False stops the chain before the Excel import.
                    If ProcessTrialBalanceImport() = False Then
                        Exit Sub
                    End If

                    If ProcessTrialBalanceImportNew() = False Then Exit Sub

                    ImportTrialBalanceExcel()

                End If
            Case "btnForexTBNext"
                ' The forex rates entered in the grid must pass validation before the page set is
                ' hidden and the trial balance import runs.
                If pclsWProcessTB.gf_ValidateTBForexRate(dgvTBForex, ErrorProvider) = False Then Exit Sub
                WizardInvisible()
                ImportTrialBalance()
            Case "btnNextPreAcq"
                ' Counts the rows whose Select cell is ticked. Deletion allows at most one
                ' selected record; zero ticked rows still reach the delete call.
                Dim iCount As Integer = 0
                With dgvPreAcqList
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows.Item(i).Cells("Select").Value = True Then
                                iCount += 1
                            End If
                        Next
                    End If
                End With

                ' For example, two ticked rows give iCount = 2, so the user is told only one trial
                ' balance can be deleted at a time.
                If iCount > 1 Then
                    gclsError.gf_ErrorHandler("OneTBDelete", , MessageBoxIcon.Information)
                    Exit Sub
                End If


                ' The progress page is shown and repainted before the delete call so
                ' ProgressBarCOA is visible while the deletion runs.
                ShowProgressPage()
                Refresh()

                ' On success the wizard moves to the Finished page. On failure it returns to the
                ' pre-acquisition date list so the user can pick again.
                If pclsWProcessOBTB.gf_DeleteSelectedPreAcq(dgvPreAcqList, cboEntity, cboEntity.Text("Fin_Entity_Main_Code"), chkImportPreAcq, ProgressBarCOA, Me.Name) = True Then
                    WizardInvisible()
                    With grpFinished
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                Else
                    WizardInvisible()
                    With grpbPreAcqDateList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If

            Case "btnNextImportStep2"
                ' The debit and credit totals must match, as compared through IsDBNumberNull,
                ' before import errors and rounding differences are considered.
                If (clsExtended.IsDBNumberNull(txtTotalDebit.Text) <> clsExtended.IsDBNumberNull(txtTotalCredit.Text)) Then
                    ErrorProvider.SetError(txtTotalCredit, resourcesError.GetString("DbCrBalance"))
                    Exit Sub
                ElseIf iImportError > 0 Then
                    gclsError.gf_ErrorHandler("VerifyImportOBTBError", , MessageBoxIcon.Information)
                    Exit Sub
                ElseIf txtDifferences.Text > "" AndAlso txtDifferences.Text <> 0 Then
                    If gclsError.gf_ErrorHandler("UpdateRoundingDiff", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then Exit Sub
                End If
                WizardInvisible()
                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            ' Uses the same balance and import-error checks as step 2 but has no
            ' rounding-difference prompt.
            Case "btnNextImportPreAcq"
                If (clsExtended.IsDBNumberNull(txtTotalDebit.Text) <> clsExtended.IsDBNumberNull(txtTotalCredit.Text)) Then
                    ErrorProvider.SetError(txtTotalCredit, resourcesError.GetString("DbCrBalance"))
                    Exit Sub
                ElseIf iImportError > 0 Then
                    gclsError.gf_ErrorHandler("VerifyImportOBTBError", , MessageBoxIcon.Information)
                    Exit Sub
                End If
                WizardInvisible()
                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnFinished"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Back navigation maps each button to a fixed earlier page. Cancel closes the form, the error
    ''' list and forex Back buttons return to the import page, and both step-2 Back buttons return
    ''' to the forex rate page.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnBackImport.Click, btnBackPreAcq.Click, btnBackImportStep2.Click, btnBackImportPreAcq.Click, btnTBForexBack.Click, btnErrorList.Click
        Select Case sender.name
            Case "btnCancel"
                Me.Close()
            Case "btnBackImport"
                WizardInvisible()
                With grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnBackPreAcq"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnTBForexBack"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnErrorList"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnBackImportStep2"
                WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnBackImportPreAcq"
                WizardInvisible()
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
        End Select
    End Sub

    ''' <summary>
    ''' The function starts as True and is set False on most failure paths. Failures before its
    ''' transaction, and the RE and balance failures, return without changing it.
    ''' </summary>
    Private Function ImportAdditionPreAcqTrialBalance() As Boolean
        ImportAdditionPreAcqTrialBalance = True

        Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
        Dim sColCode As String = cboPeriod.Text("Fin_Period_Code")
        Dim sFileType As String

        ' Without a chart of accounts for the entity, the function exits before any transaction is
        ' opened.
        If pclsWProcessOBTB.gf_CheckIsCOAExits(sEntityCode) = False Then   'Check COA exits before insert
            Exit Function
        End If

        ' When an acquisition record already exists for this date and investing company, the user
        ' must confirm with OK. The old data is then cleared and committed in its own transaction
        ' before the import transaction begins. A later import failure therefore does not restore
        ' the cleared data.
        If pclsWProcessOBTB.gf_CheckIsPreAcqAdditionalExits(sEntityCode, chkImportPreAcq, dtpDate, cboEntityInvestInfo) = True Then 'Check Pre-Acq New Acq or Add Acq exits before insert
            Dim sAns As DialogResult = gclsError.gf_ErrorHandler("AddAcqExist", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            If sAns = Windows.Forms.DialogResult.OK Then
                clsConnection.gf_BeginTrans()
                If pclsWProcessOBTB.gf_ClearDuplicateAdditional(sEntityCode, cboEntityInvestInfo, dtpDate) Then   'Clear off the previous data
                    clsConnection.gf_CommitTrans()
                Else
                    clsConnection.gf_RollbackTrans()
                    ShowImportTBPage()
                    Exit Function
                End If
            Else
                ShowImportTBPage()
                Exit Function
            End If
        End If

        ' Everything from here to the commit shares one transaction. Every failure path below
        ' rolls back before leaving the function.
        clsConnection.gf_BeginTrans()
        'Data Validation (Firstly to check the Currency Forex in Database, if already exit then checking whether the exact value or not? Secondly is due to incase both cur=PLcur usage)
        If pclsWProcessOBTB.gf_ImportTrialBalance(lExcelDataset, txtLocation, sEntityCode, chkImportPreAcq, dtpDate, IIf(rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), cboEntityInvestInfo.Text("InvestingCompanyCode"), txtCurRate, txtPLCurRate, "", False, False) = False Then
            ImportAdditionPreAcqTrialBalance = False
            clsConnection.gf_RollbackTrans()
            ShowImportTBPage()
            Exit Function
        End If

        ' When account codes fail validation, the errors are placed in dgvErrorList and the
        ' transaction is rolled back. The error list page is then shown instead of the import
        ' page.
        If pclsWProcessOBTB.gf_TBValidation(dgvImportedPreAcq, lExcelDataset, dgvErrorList, sEntityCode, Label19) = False Then
            gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            WizardInvisible()
            btnExportExcel.Visible = True
            sFileType = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)
            ' The export button's caption depends on the source: "Fingroup.bz" files are offered a
            ' fresh export, and other file types are offered an update of the source workbook.
            If sFileType = "Fingroup.bz" Then
                btnExportExcel.Text = "Export to Excel"
            Else
                btnExportExcel.Text = "Update to Excel"
            End If
            clsConnection.gf_RollbackTrans()
            With grpErrorList
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With
            ImportAdditionPreAcqTrialBalance = False
            Exit Function
        End If

        ' The imported acquisition trial balance must contain retained earnings for the entity and
        ' period, or the import is rolled back with the TBNoRE message.
        If pclsWProcessOBTB.gf_ValidateAcqTBExcelFileGotRE(sEntityCode, sColCode, IIf(rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), cboEntityInvestInfo) = False Then
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ShowImportTBPage()
            Exit Function
        End If

        ' Runs only after account code and retained earnings validation have passed, and stays
        ' inside the same transaction.
        If pclsWProcessOBTB.gf_UpdateTrialBalanceL5L4(sEntityCode, chkImportPreAcq, dtpDate, IIf(rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), cboEntityInvestInfo.Text("InvestingCompanyCode")) = False Then
            ImportAdditionPreAcqTrialBalance = False
            clsConnection.gf_RollbackTrans()
            ShowImportTBPage()
            Exit Function
        End If


        ' Debit and credit balance is checked on the data as stored in the database, after the
        ' update above, not on the input file.
        If pclsWProcessOBTB.ValidationImportTB(sEntityCode, cboPeriod, chkImportPreAcq, dtpDate) = False Then 'checking is the D/C is balance
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler("ImportedTBNotBalance")
            ShowImportTBPage()
            Exit Function
        Else
            Dim strStartingPeriod As String = ""
            Dim strStartingYear As String = ""
            ' The starting period and year are filled through the two ByRef strings and then
            ' passed to the audit record.
            clsExtended.gs_RetrieveFinancialYearNPeriod(sColCode, strStartingPeriod, strStartingYear)

            ' The audit entry always uses the "AddAcq" action, even when New Acquisition is
            ' selected. A failed audit insert rolls back the whole import with the same
            ' not-balanced message.
            If Not clsExtended.gf_AuditTrialInsert(Me.Name, "AddAcq", cboEntityInvestInfo.Text("TrxDate"), cboEntityInvestInfo.Text, "", "", "", "", cboEntity.Text.Trim, "", "", strStartingPeriod, strStartingYear, "", "Import", True, txtLocation.Text) Then
                clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance")
                ShowImportTBPage()
                Exit Function
            Else

                ' The commit happens before the initialize call. If gf_PreAcqInitialize returns
                ' False, the data stays committed and the current page does not change.
                clsConnection.gf_CommitTrans()
                If pclsWProcessOBTB.gf_PreAcqInitialize(dgvImportedPreAcq, cboEntity, dtpDate, IIf(rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), cboEntityInvestInfo) = True Then
                    WizardInvisible()
                    With grpImportPreAcq
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If
            End If
        End If
    End Function

End Class
