' Runs the trial-balance import steps of a disposal wizard form. Each method reads the entity code
' from cboEntity, derives the period from dtpDate, and then calls checks on the business objects
' held in pclsWProcessDisposalTB, pclsWProcessOBTB and pclsWProcessTB, stopping at the first check
' that fails. ProcessTrialBalanceImport ends by calling ValidateNextPeriodTBExits, which asks the
' user to confirm when period data already exists and then opens the forex page.
' ImportAdditionDisposalTrialBalance writes inside one database transaction and opens the
' pre-acquisition page. On failure the wizard goes back to the import page or shows the error list
' panel.
Partial Public Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

#Region "Class Level Declaration"

#End Region

#Region "Imporing Trial Balance"

    ''' <summary>
    ''' Returns True when the wizard may go on to the forex step. It checks for data for the entity
    ''' and period first, and asks for two confirmations when that data is found.
    ''' </summary>
    Private Function ValidateNextPeriodTBExits() As Boolean
        Dim lstrEntity, lstrNextPeriod As String
        Dim lblnNextTBExits As Boolean
        Dim lintIntRet As DialogResult
        lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
        ' gf_Period turns the picked date into a period key. The existence check and the forex
        ' setup both use this same key.
        lstrNextPeriod = FMergeBusiness.clsExtended.gf_Period(dtpDate.Value)
        lblnNextTBExits = pclsWProcessDisposalTB.gf_VerifyNextPeriodExits(lstrEntity, lstrNextPeriod)
        If lblnNextTBExits = False Then
            ' Fills dgvTBForex in "DISPOSE" mode. The forex page opens only if the fill succeeds,
            ' but the function returns True either way.
            If pclsWProcessOBTB.gf_InitializeOBTBForex(dgvTBForex, lstrEntity, "DISPOSE", False, lstrNextPeriod, False, dtpDate.Value) Then
                ShowTBForexPage()
            End If
            Return True
        Else
            ' Two OK/Cancel prompts come in a row. If both get OK, the code takes the same forex
            ' setup as the no-data branch. Cancel on the second prompt goes back to the import
            ' page. Cancel on the first returns False and leaves the page as it is.
            lintIntRet = gclsError.gf_ErrorHandler("NextPeriodImportTBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
            If lintIntRet = DialogResult.OK Then
                lintIntRet = gclsError.gf_ErrorHandler("ConfirmOBProcess", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If lintIntRet = DialogResult.OK Then
                    If pclsWProcessOBTB.gf_InitializeOBTBForex(dgvTBForex, lstrEntity, "DISPOSE", False, lstrNextPeriod, False, dtpDate.Value) Then
                        ShowTBForexPage()
                    End If
                    Return True
                Else
                    ShowImportTBPage()
                    Return False
                End If
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs the pre-import checks in order and exits False at the first failure. It returns True
    ''' only when the user gets through the existing-disposal prompt and ValidateNextPeriodTBExits
    ''' returns True.
    ''' </summary>
    Private Function ProcessTrialBalanceImport() As Boolean
        Dim lstrEntity As String
        Dim lstrPeriod As String
        Dim lblnFileExist, lblnCOAExist, lblnCorrectPeriod, lblnYearLock As Boolean
        Dim lintIntRet As DialogResult

        ProcessTrialBalanceImport = False
        lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
        lstrPeriod = FMergeBusiness.clsExtended.gf_Period(dtpDate.Value)

        If pclsWProcessOBTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "ImportTB", txtCurRate) = False Then
            ProcessTrialBalanceImport = False
            Exit Function
        End If
        ' The error list panel replaces the wizard only when both this validation and
        ' gf_SaveExchangeReserves return False. If validation fails but saving the reserves
        ' succeeds, the remaining checks still run.
        If pclsWProcessDisposalTB.gf_TBValidation(dgvErrorList, lstrEntity) = False Then
            If pclsWProcessDisposalTB.gf_SaveExchangeReserves(lstrEntity) = False Then
                gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                ProcessTrialBalanceImport = False
                Exit Function
            End If
        End If


        lblnFileExist = FMergeBusiness.clsExtended.gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "")
        If lblnFileExist = False Then
            ProcessTrialBalanceImport = False
            Exit Function
        End If

        lblnCOAExist = pclsWProcessOBTB.gf_CheckIsCOAExits(lstrEntity)
        If lblnCOAExist = False Then
            ProcessTrialBalanceImport = False
            Exit Function
        End If

        lblnYearLock = FMergeBusiness.clsData.gf_ValidateYearLock(cboPeriod, False)
        If Not lblnYearLock Then
            ProcessTrialBalanceImport = False
            Exit Function
        End If

        ' This is the only check in this chain that also sends the wizard back to the import page
        ' when it fails.
        If pclsWProcessTB.gf_ValidatePreviousMonthOpeningExits(lstrEntity, lstrPeriod, "") = False Then
            ProcessTrialBalanceImport = False
            ShowImportTBPage()
            Exit Function
        End If


        ' For example, a valid period with an existing disposal and OK on the prompt goes on to
        ' ValidateNextPeriodTBExits. Cancel goes back to the import page and returns False. An
        ' invalid period shows a warning and also returns False.
        lblnCorrectPeriod = pclsWProcessDisposalTB.gf_ChecDispCorrectPeriod(cboEntityInvestInfo, dtpDate)
        If lblnCorrectPeriod = True Then
            If pclsWProcessDisposalTB.gf_CheckIsDisposalTBExits(lstrEntity, rbtnNewAcq) Then
                lintIntRet = gclsError.gf_ErrorHandler("DisposalTBExist", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If lintIntRet = DialogResult.OK Then
                    If ValidateNextPeriodTBExits() = True Then
                        ProcessTrialBalanceImport = True
                    End If
                Else
                    ShowImportTBPage()
                End If
            Else
                If ValidateNextPeriodTBExits() = True Then
                    ProcessTrialBalanceImport = True
                End If
            End If
        Else
            gclsError.gf_ErrorHandler("InvalidDispPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            ShowImportTBPage()
            ProcessTrialBalanceImport = False
        End If

    End Function
    ''' <summary>
    ''' Starts at True and returns False at the first of three conflicts, each time going back to
    ''' the import page. The first two conflicts put a resource message on cboEntity. The third sets
    ''' no message here.
    ''' </summary>
    Private Function ProcessTrialBalanceImportNew() As Boolean
        Dim lstrEntity As String
        Dim lstrPeriod As String

        ProcessTrialBalanceImportNew = True

        lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
        lstrPeriod = FMergeBusiness.clsExtended.gf_Period(dtpDate.Value)

        With pclsWProcessDisposalTB
            'This new machanism is to check if of the process has record, then this process 
            'should not be process anymore.
            If .gf_CheckIsDisposalTBExits(lstrEntity, lstrPeriod) = True Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("NewDisposalExists"))
                ShowImportTBPage()
                Return False
            End If

            If .gf_CheckIsPMDisposalTBExitsFuture(lstrEntity, lstrPeriod) = True Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("FuturePMDisposalExists"))
                ShowImportTBPage()
                Return False
            End If

            If .gf_CheckNextPeriodMovement(lstrEntity, lstrPeriod) = True Then
                ShowImportTBPage()
                Return False
            End If

        End With
    End Function

    ''' <summary>
    ''' Loads the disposal trial-balance file and checks, converts and rolls up the imported rows,
    ''' writes an audit record, and then prepares the pre-acquisition grid.
    ''' </summary>
    Private Function ImportAdditionDisposalTrialBalance() As Boolean
        Dim lblnFileExist, lblnYearLock As Boolean
        Dim lstrEntity, lstrPeriod As String
        Dim lstrPeriodResult, lstrYearResult As String

        ImportAdditionDisposalTrialBalance = True
        ' From the duplicate clear onward, each failure rolls back this transaction and goes back
        ' to the import page. The transaction is committed only after the audit record is written.
        FMergeBusiness.clsConnection.gf_BeginTrans()

        lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
        lstrPeriod = FMergeBusiness.clsExtended.gf_Period(dtpDate.Value)

        If pclsWProcessOBTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "ImportTB", txtCurRate) = False Then
            Exit Function
        End If

        ' The text is compared with zero through implicit conversion. A zero or negative
        ' profit-and-loss rate stops the import and flags the rate box.
        If txtPLCurRate.Text <= 0 Then
            ErrorProvider.SetError(txtPLCurRate, FMergeBusiness.clsError.resourcesError.GetString("InvalidForex"))
            Exit Function
        End If

        If pclsWProcessDisposalTB.gf_TBValidation(dgvErrorList, lstrEntity) = False Then
            If pclsWProcessDisposalTB.gf_SaveExchangeReserves(lstrEntity) = False Then
                gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                WizardInvisible()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function
            End If
        End If


        lblnFileExist = FMergeBusiness.clsExtended.gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "")
        If lblnFileExist = False Then
            Exit Function
        End If

        If pclsWProcessOBTB.gf_CheckIsCOAExits(lstrEntity) = False Then
            Exit Function
        End If

        lblnYearLock = FMergeBusiness.clsData.gf_ValidateYearLock(cboPeriod, False)
        If lblnYearLock = False Then
            ImportAdditionDisposalTrialBalance = False
            Exit Function
        End If

        ' The checked state of rbtnNewAcq picks the mode string: checked gives "NewDisposal",
        ' otherwise "AddDisposal". The same expression goes to the import, RE check, L5L4 update,
        ' audit and grid setup, so all of these act on the same set of rows.
        If pclsWProcessDisposalTB.gf_ClearDuplicateTB(lstrEntity, dtpDate, lstrPeriod, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal"), 0) = False Then
            ImportAdditionDisposalTrialBalance = False
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            ShowImportTBPage()
            Exit Function
        End If


        With pclsWProcessDisposalTB
            ' Reads the file into lExcelDataset. The next validation then checks that dataset
            ' against the chart of accounts.
            If .gf_ImportDisposalTrialBalance(txtLocation, lstrEntity, dtpDate, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal"), cboEntityInvestInfo, txtCurRate, txtPLCurRate, lExcelDataset) = False Then
                ImportAdditionDisposalTrialBalance = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                ShowImportTBPage()
                Exit Function
            End If

            ' On failure the export button is shown with the error list so the errors can be
            ' saved. When validation passes, the button is hidden again.
            If pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvErrorList, lstrEntity, Label19) = False Then
                gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                WizardInvisible()
                btnExportExcel.Visible = True
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                With grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                Exit Function

            End If
            btnExportExcel.Visible = False

            ' The imported rows for this entity, period and mode must include a retained-earnings
            ' line, or the import is undone.
            If pclsWProcessDisposalTB.gf_ValidateDispTBExcelFileGotRE(lstrEntity, lstrPeriod, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal")) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ShowImportTBPage()
                Exit Function
            End If

            ' Rejects an imported trial balance that does not balance.
            If pclsWProcessDisposalTB.ValidationImportTB(lstrEntity, lstrPeriod) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ShowImportTBPage()
                Exit Function
            End If

            ' Applies the profit-and-loss and current rates from the two text boxes. The mode here
            ' is always "AddDisposal".
            If pclsWProcessDisposalTB.gf_CalculateForex(lstrEntity, lstrPeriod, txtPLCurRate, txtCurRate, dtpDate, "AddDisposal", "") = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ShowImportTBPage()
                Exit Function
            End If
        End With

        With pclsWProcessDisposalTB
            ' Updates the imported rows at the L5 and L4 levels. If this fails, the import is
            ' undone before any audit record exists.
            If .gf_UpdateDisposalTrialBalanceL5L4(lstrEntity, dtpDate, lstrPeriod, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal")) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ShowImportTBPage()
                Exit Function
            Else
                'Audit Trial
                lstrPeriodResult = ""
                lstrYearResult = ""
                ' Splits the period key into financial period and year strings for the audit
                ' record.
                Call FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(lstrPeriod, lstrPeriodResult, lstrYearResult)


                ' Records the import along with the transaction date, the investment text, the
                ' entity and the file path. If this write fails, the whole import is rolled back.
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal"), cboEntityInvestInfo.Text("TrxDate"), cboEntityInvestInfo.Text, "", "", "", "", cboEntity.Text.Trim, "", "", lstrPeriodResult, lstrYearResult, "", "Import", True, txtLocation.Text) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    ShowImportTBPage()
                    Exit Function
                Else
                    ' This is the only commit. Everything written since gf_BeginTrans becomes
                    ' permanent here.
                    FMergeBusiness.clsConnection.gf_CommitTrans()
                End If


                ' Runs after the commit. If building the pre-acquisition grid fails, the import
                ' stays saved and the wizard stays on its current page.
                If .gf_DisposalTBInitialize(dgvImportedPreAcq, lstrEntity, dtpDate, lstrPeriod, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal"), txtPLCurRate, txtCurRate) = True Then
                    ShowImportPreAcq()
                End If
            End If
        End With

    End Function


#End Region

End Class
