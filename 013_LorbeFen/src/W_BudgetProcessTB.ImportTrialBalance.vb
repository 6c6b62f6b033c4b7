Imports System.Math
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Partial Public Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

    'To declare variables for business


#Region " G/L Data "

    ''' <summary>
    ''' Runs one whole import as a single transaction, in both the multi-period and the
    ''' single-period path. Each failing step rolls back and shows its message. The multi-period
    ''' path also drops its temp table. The user is then returned to the import page, or to the
    ''' error list if validation failed. Success commits and moves to step 2.
    ''' </summary>
    Private Function ImportTrialBalance() As Boolean


        Dim lintExistCount As Integer
        Dim lstrEntityName, lstrTBStatus As String
        Dim lcboPeriodLookUp As DrateTix.FMerge_LookUp
        Dim lDataSet As DataSet
        Dim lstrFileType As String
        Dim lintFile, lintTemp As Integer
        Dim lstrPeriod, lstrFiscalYear, lstrFiscalPeriod, lstrLogin, lstrLogout, lstrLoginStatus As String

        Try


            ' Cleared on every run so a count from an earlier import is not carried forward.
            iImportError = 0

            ' The result stays True on most exits, including validation errors and rollbacks; only
            ' a failed gf_ImportTrialBalance call sets it False, so callers cannot treat True as
            ' "data committed".
            ImportTrialBalance = True
            lstrTBStatus = ""

            'Show the progress page
            ShowProgressPage()

            ' Initialised so the string is never Nothing.
            lstrLoginStatus = ""

            lstrEntityName = cboEntity.Text("Fin_Entity_Main_Code")
            ' The temp table name is cleared on every run so that a name left by an earlier
            ' multi-period import does not carry over into a single-period one.
            pclsWBudgetProcessTB.sTempMultiPeriodDBTableName = ""

            ' The multi-period table is created before the transaction begins. Every exit from the
            ' multi-period branch, success or failure, therefore drops it explicitly rather than
            ' relying on the rollback.
            If chkMultiplePeriod.Checked = True Then
                pclsWBudgetProcessTB.gs_CreateMultiplePeriodTable(lstrEntityName)
            End If

            'Start transaction
            clsConnection.gf_BeginTrans()

            If chkMultiplePeriod.Checked = True Then
                'Clear the duplicate TB
                ProgressBarCOA.Maximum = 45
                ProgressBarCOA.Value = 0
                lDataSet = New DataSet

                ' lDataSet is handed to this check and then to the import and validation calls, so
                ' the same set must reach all three.
                If pclsWBudgetProcessTB.gf_CheckMultiPeriod(txtLocation, lintExistCount, lDataSet, "") = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message that has failed to import TB
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the import TB page if rollback
                    ShowImportTBPage()
                    Exit Function

                End If

                ProgressBarCOA.Increment(5)

                ' A separate lookup is used so that repositioning it in the audit loop below
                ' leaves cboPeriod's selection unchanged. gf_TrialBalanceInitialize still receives
                ' cboPeriod.
                lcboPeriodLookUp = New DrateTix.FMerge_LookUp

                Call FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(lcboPeriodLookUp, "")

                ' The new lookup is positioned on the period chosen in cboPeriod before the
                ' multi-period steps use it.
                lcboPeriodLookUp.ReturnID(cboPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")

                ' Forex and EX2 forex run twice in each branch: once with True before the old
                ' balances are cleared and imported, and again with False after the new balances
                ' are inserted. The order must be kept.
                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, lcboPeriodLookUp, cboPlan, txtPLCurRate, txtCurRate, "TB", True, "ImportMultiple", lintExistCount, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error messagNe box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                End If


                ProgressBarCOA.Increment(5)

                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboEntity, lcboPeriodLookUp, cboPlan, txtPLCurRate, "TB", True, "ImportMultiple", lintExistCount, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error messagNe box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                End If


                ProgressBarCOA.Increment(5)

                ' Duplicates are cleared only after both forex passes succeed, and before the new
                ' balances are imported.
                If pclsWBudgetProcessTB.gf_ClearDuplicateTB(cboEntity, cboPlan, lcboPeriodLookUp, "ImportMultiple", lintExistCount) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()


                    'Show error message box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)


                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                End If


                ' Importing and validating share lDataSet, so validation sees exactly the rows
                ' just imported.
                ProgressBarCOA.Increment(5)


                'Import G/L Code
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lDataSet, txtLocation, cboEntity, cboPlan, lcboPeriodLookUp, lstrTBStatus, False, "ImportMultiple", "ImportMultiple", lintExistCount, False) = False Then

                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message that has failed to import TB
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Unable continue the import
                    ImportTrialBalance = False

                    'Show the import TB page if rollback
                    ShowImportTBPage()
                    Exit Function
                End If

                'To validate the GL code
                If pclsWBudgetProcessTB.gf_TBValidation(dgvImportedTB, lDataSet, dgvErrorList, True, cboEntity, Label19) = False Then
                    'Rollback if there is a problem during the validation
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message that has failed to import COA
                    gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Invisable the previous panel
                    WizardInvisible()

                    'Get the import file type
                    lstrFileType = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)

                    ' The button caption depends on the import file type; the action behind the
                    ' button is the same either way.
                    If lstrFileType = "Fingroup.bz" Then
                        btnExportExcel.Text = "Export to Excel"
                    Else
                        btnExportExcel.Text = "Update to Excel"
                    End If

                    btnExportExcel.Visible = True

                    'Show the error list page
                    With grpErrorList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                    Exit Function

                End If

                ' The button is made visible only on a failed validation. It is hidden again once
                ' validation passes, so it does not linger from an earlier attempt.
                btnExportExcel.Visible = False
                ProgressBarCOA.Increment(5)

                'Insert TB Data
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboEntity, cboPlan, lcboPeriodLookUp, txtPLCurRate, txtCurRate, txtTotalDebit, txtTotalCredit, txtRoundDiff, rbtnYTD, "ImportMultiple", lintExistCount, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message box import TB failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()

                    Exit Function
                End If


                ProgressBarCOA.Increment(5)

                ' Unclassified and unallocated balances are inserted after the main balances and
                ' before the final forex pass, which then covers them as well.
                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboEntity, lcboPeriodLookUp, cboPlan, "ImportMultiple", lintExistCount) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message box import TB failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                End If


                ProgressBarCOA.Increment(5)

                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, lcboPeriodLookUp, cboPlan, txtPLCurRate, txtCurRate, "TB", False, "ImportMultiple", lintExistCount, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show error message box calculate Forex failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                End If

                ProgressBarCOA.Increment(5)

                'Calculate Weighted PL Rate
                With pclsWBudgetProcessTB
                    ' The weighted P&L rate is recalculated only when the entity's setting is
                    ' retrieved as on. Otherwise the step is skipped without error.
                    If .gf_RetrieveWeightedPLSetting(cboEntity) Then
                        If .gf_CalculateEX2Forex(cboEntity, lcboPeriodLookUp, cboPlan, txtPLCurRate, "TB", False, "ImportMultiple", lintExistCount, False) = False Then
                            'Rollback if there is a problem during the import
                            clsConnection.gf_RollbackTrans()

                            'Drop multiple period DB table
                            pclsWBudgetProcessTB.gf_DropTable()

                            'Show error message box calculate Forex failed
                            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                            'Show the Import TB page 
                            ShowImportTBPage()
                            Exit Function
                        End If

                    End If
                End With


                ProgressBarCOA.Increment(5)


                ' One audit entry is written per imported period, inside the open transaction, so
                ' a failed insert rolls back every period already stored. When lintExistCount is
                ' 0, the loop body never runs and no audit entry is written.
                For lintFile = 1 To lintExistCount
                    ' Iteration N repositions the lookup before the audit entry. For "Quarter" it
                    ' selects quarter code N, otherwise period N (the third pass selects "3"). For
                    ' "Year" every pass selects the same current year, so all entries carry that
                    ' year.
                    If pclsWBudgetProcessTB.pgTransactionYearType = "Year" Then
                        lcboPeriodLookUp.ReturnID(FMergeBusiness.clsData.CurrentYear, "FiscalYear")
                    Else
                        If pclsWBudgetProcessTB.pgTransactionYearType = "Quarter" Then
                            lcboPeriodLookUp.ReturnID(CStr(lintFile), "Fin_Quater_Code")
                        Else
                            lcboPeriodLookUp.ReturnID(CStr(lintFile), "FiscalPeriod")
                        End If
                    End If

                    lstrFiscalYear = ""
                    lstrFiscalPeriod = ""

                    ' Year and period are cleared before each call so that values from the
                    ' previous iteration are not reused if nothing is returned.
                    FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(lcboPeriodLookUp.Text("Fin_Period_Code"), lstrFiscalYear, lstrFiscalPeriod)
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, cboPlan.Text, "", "", "", "", "", "", cboEntity.Text, "", "", lstrFiscalYear, lstrFiscalPeriod, "", "Import", True, "") = False Then

                        gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        pclsWBudgetProcessTB.gf_DropTable()
                        ShowImportTBPage()
                        Exit Function
                    End If
                Next

                'To Initialize the Trial Balance
                If pclsWBudgetProcessTB.gf_TrialBalanceInitialize(dgvImportedTB, cboGroup, cboEntity, cboPeriod, cboPlan, txtTotalDebit, txtTotalCredit, txtRoundDiff, True) Then
                    'Commit the database if everything is good
                    clsConnection.gf_CommitTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show the next page
                    ShowImportStep2Page()
                Else
                    'Rollback if there is any problem during the initialization
                    clsConnection.gf_RollbackTrans()

                    'Drop multiple period DB table
                    pclsWBudgetProcessTB.gf_DropTable()

                    'Show the error message that has failed to initialize
                    gclsError.gf_ErrorHandler("TBImportInitializeFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the import TB page
                    ShowImportTBPage()
                    Exit Function
                End If

            Else

                ' Nine steps of 1 fill this bar exactly. Raise Maximum when adding a step.
                ProgressBarCOA.Maximum = 9
                ProgressBarCOA.Value = 0

                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", True, "", 0, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error messagNe box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    ' DoEvents after each step lets the form repaint the bar during this long
                    ' synchronous import. It also lets other queued UI events run in the middle of
                    ' the transaction.
                    System.Windows.Forms.Application.DoEvents()
                End If


                If pclsWBudgetProcessTB.gf_CalculateEX2Forex(cboEntity, cboPeriod, cboPlan, txtPLCurRate, "TB", True, "", 0, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error messagNe box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If


                'Clear the duplicate TB
                If pclsWBudgetProcessTB.gf_ClearDuplicateTB(cboEntity, cboPlan, cboPeriod, "", 0) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error messagNe box clear TB data failed
                    gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If

                'Import G/L Code
                If pclsWBudgetProcessTB.gf_ImportTrialBalance(lExcelDataset, txtLocation, cboEntity, cboPlan, cboPeriod, lstrTBStatus, False, "", "", 0, False) = False Then

                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error message that has failed to import TB
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Unable continue the import
                    ImportTrialBalance = False

                    'Show the import TB page if rollback
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If

                'To validate the GL code
                If pclsWBudgetProcessTB.gf_TBValidation(dgvImportedTB, lExcelDataset, dgvErrorList, False, cboEntity, Label19) = False Then
                    'Rollback if there is a problem during the validation
                    clsConnection.gf_RollbackTrans()

                    'Show error message that has failed to import COA
                    gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Invisable the previous panel
                    WizardInvisible()

                    'Get the import file type
                    lstrFileType = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)

                    If lstrFileType = "Fingroup.bz" Then
                        btnExportExcel.Text = "Export to Excel"
                    Else
                        btnExportExcel.Text = "Update to Excel"
                    End If

                    btnExportExcel.Visible = True

                    'Show the error list page
                    With grpErrorList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                    Exit Function

                End If

                btnExportExcel.Visible = False
                ProgressBarCOA.Increment(1)
                System.Windows.Forms.Application.DoEvents()

                'Insert TB Data
                If pclsWBudgetProcessTB.gf_InsertTrialBalance(cboEntity, cboPlan, cboPeriod, txtPLCurRate, txtCurRate, txtTotalDebit, txtTotalCredit, txtRoundDiff, rbtnYTD, "", 0, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error message box import TB failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()

                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If

                If pclsWBudgetProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(cboEntity, cboPeriod, cboPlan, "", 0) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error message box import TB failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If


                If pclsWBudgetProcessTB.gf_CalculateForex(cboEntity, cboPeriod, cboPlan, txtPLCurRate, txtCurRate, "TB", False, "", 0, False) = False Then
                    'Rollback if there is a problem during the import
                    clsConnection.gf_RollbackTrans()

                    'Show error message box calculate Forex failed
                    gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the Import TB page 
                    ShowImportTBPage()
                    Exit Function
                Else
                    ProgressBarCOA.Increment(1)
                    System.Windows.Forms.Application.DoEvents()
                End If


                'Calculate Weighted PL Rate
                With pclsWBudgetProcessTB
                    If .gf_RetrieveWeightedPLSetting(cboEntity) Then
                        If .gf_CalculateEX2Forex(cboEntity, cboPeriod, cboPlan, txtPLCurRate, "TB", False, "", 0, False) = False Then
                            'Rollback if there is a problem during the import
                            clsConnection.gf_RollbackTrans()

                            'Show error message box calculate Forex failed
                            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                            'Show the Import TB page 
                            ShowImportTBPage()
                            Exit Function
                        End If
                    End If
                End With

                ProgressBarCOA.Increment(1)
                System.Windows.Forms.Application.DoEvents()

                'Initialize the Trial Balance
                If pclsWBudgetProcessTB.gf_TrialBalanceInitialize(dgvImportedTB, cboGroup, cboEntity, cboPeriod, cboPlan, txtTotalDebit, txtTotalCredit, txtRoundDiff, True) Then

                    ' In this branch the audit entry is written after initialization succeeds but
                    ' before commit. A failed audit insert therefore still rolls back the whole
                    ' import.
                    lstrFiscalYear = ""
                    lstrFiscalPeriod = ""

                    FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), lstrFiscalYear, lstrFiscalPeriod)
                    If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, cboPlan.Text, "", "", "", "", "", "", cboEntity.Text, "", "", lstrFiscalYear, lstrFiscalPeriod, "", "Import", True, "") = False Then

                        gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        FMergeBusiness.clsConnection.gf_RollbackTrans()
                        ShowImportTBPage()
                        Exit Function
                    End If

                    'Commit the database if everything is good
                    clsConnection.gf_CommitTrans()
                    'Show the next page
                    ShowImportStep2Page()

                Else
                    'Rollback if there is any problem during the initialization
                    clsConnection.gf_RollbackTrans()

                    'Show the error message that has failed to initialize
                    gclsError.gf_ErrorHandler("TBImportInitializeFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    'Show the import TB page
                    ShowImportTBPage()
                    Exit Function
                End If

            End If


        Catch lexErr As Exception
            'Rollback if there is a problem during the import
            clsConnection.gf_RollbackTrans()
            pclsWBudgetProcessTB.gf_DropTable()

        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the other page helpers: hide the wizard pages, then dock this group box to
    ''' fill the form.
    ''' </summary>
    Private Sub ShowImportTBPage()
        WizardInvisible()

        'Show the import TB page
        With grpImportTB
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent

        End With
    End Sub

    Private Sub ShowImportStep2Page()
        WizardInvisible()

        'Show the initialization page
        With grpImportStep2
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent

        End With
    End Sub


    Private Sub ShowProgressPage()
        WizardInvisible()

        'Show the progress page
        With grpProgress
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With
    End Sub

    ''' <summary>
    ''' Returns from the error list to the import page. This is the same as ShowImportTBPage.
    ''' </summary>
    Private Sub btnErrorList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorList.Click
        'Invisable the previous panel
        WizardInvisible()

        'Show the import TB page
        With grpImportTB
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent

        End With
    End Sub

#End Region


    ''' <summary>
    ''' The exchange difference panel is visible only while the pointer is over txtExcDiff.
    ''' </summary>
    Private Sub txtExcDiff_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcDiff.MouseHover
        'Show the label
        pnlShowExcDiff.Visible = True
    End Sub

    Private Sub txtExcDiff_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcDiff.MouseLeave
        'Hide the label
        pnlShowExcDiff.Visible = False
    End Sub


End Class
