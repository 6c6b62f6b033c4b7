Imports FMergeBusiness
Imports FMergeControl
Imports FMergeForm
Imports DrateTix

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm
    ''' <summary>
    ''' Loads a saved record into the form and returns True when it loads. Any exception is reported,
    ''' and the form keeps whatever was filled before it.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            Dim blnResultOK As Boolean

            With pclsMInvTranSetupMain
                'Everything is done here.
                blnTransactionSave = .gf_checkTransactionSavePeriod(sFinCode)
                blnResultOK = .gf_RetrieveRecord(sFinCode, dgvJournalEntry, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, rbtnInvToPPE, rbtnPPEToPPE, cboSales, txtSalesDisposalProceed,
                                                 cboPurchaseOriCost, txtPurchaseOriCost, cboOriAccDepn, txtOriAccDepn, cboUnrealProf, txtUnrealProf, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboDepn, cboAccDepn,
                                                 txtRemainUsefulLife, txtOpening, chkHistoricalRecord, iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, cboRevisePeriod, cboReviseYear, txtExistUsefulLife, txtRevisedUsefulLife, dgvAmoSchedule,
                                                 cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dsAmortize, txtAmoLastPeriod, txtAmoPerPeriod, blnTransactionSave, dtUsefulLife, numUnrealProfOpeningBal, dtEditAdjMain, dtEditAdjDetail,
                                                 txtOpeningDeferTax, numDTAOpeningBal, cboYear, cboInvestingCo, iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, chkInfiniteUsefulLife, cboTaxExpRealisation, dtDispAdjMain, dtDispAdjDetail,
                                                 dgvDispSchedule, dtDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear)

                If blnResultOK = True Then
                    'Set this becos of transaction anything has change win this modify (retrieve) is done.
                    ps_rbtnCheckedChanged_Details(False)
                    'User must press button to re-cal total credit and debit.
                    .gf_VarTotalComputation(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)

                    ' False locks the transaction type radios for an existing record.
                    ps_DisableEnableControl(False)

                    ' Reset last so the freshly loaded record counts as unchanged.
                    mblnDirty = clsData.Modified.None
                    blnDetailDirty = False
                    blnGenerateAmortized = False

                    'For businessca checking, compute the alter date(-1) if not this script may err cz block date and completed date will be the same.
                    blnSaveGenerateValidate = False
                    RetrieveFormData = True
                End If
            End With

            ' Must run after ps_DisableEnableControl, which has just re-enabled btnEditAmo and
            ' txtRevisedUsefulLife.
            If chkInfiniteUsefulLife.Checked = True Then
                'If user never save infinite we donot enable the control(no record will in schedule can edit).
                If blnTransactionSave = False Then
                    btnEditAmo.Enabled = False
                    txtRevisedUsefulLife.Enabled = False
                End If
            End If

            'If not beginning period then disabled useful life.
            If sFinCode <> "" Then
                'Only first period is editable because is unknown useful life.
                If blnTransactionSave = False Then
                    ' Editing stays locked while clsExtended.IsDBNumberNull gives 0 for the
                    ' revised useful life.
                    If clsExtended.IsDBNumberNull(txtRevisedUsefulLife.Text) = 0 Then
                        txtRevisedUsefulLife.Enabled = False
                        btnEditAmo.Enabled = False
                        btnEditUP.Enabled = False
                    End If
                End If
            End If

            ' Runs even when the retrieve returned False.
            btnRefreshTaxRate.Visible = True 'Make sure refresh button is visible
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' blnControl affects only the transaction type radios. The rest depends on sFinCode and
    ''' blnTransactionSave.
    ''' </summary>
    Private Sub ps_DisableEnableControl(ByRef blnControl As Boolean)
        Try
            'We only can modified after save this unless today is the start period.

            'Tran Type must under my control.
            rbtnInvToPPE.Enabled = blnControl
            rbtnPPEToPPE.Enabled = blnControl
            ' These three are always enabled here whatever blnControl is, so a caller that needs
            ' them locked must disable them after this call.
            txtRevisedUsefulLife.Enabled = True
            btnEditAmo.Enabled = True
            btnEditUP.Enabled = True

            'If record save then we can modified only same as form setup
            If sFinCode = "" Then
                bpnlAccAmtSetup.Enabled = True
                chkInfiniteUsefulLife.Enabled = True
            ElseIf blnTransactionSave = True Then
                bpnlAccAmtSetup.Enabled = True
                chkInfiniteUsefulLife.Enabled = True
            Else
                'Else rolls back.
                bpnlAccAmtSetup.Enabled = False
                chkInfiniteUsefulLife.Enabled = False
            End If

            ' blnTransactionSave is passed as the start period flag.
            ps_VisibleStatusOfUsefulLifeControl(blnTransactionSave)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A new record or a saveable period shows part A (initial life, generate, per-period amounts).
    ''' Otherwise part B (useful life revision) is shown.
    ''' </summary>
    Private Sub ps_VisibleStatusOfUsefulLifeControl(ByRef blnTranStartPeriod As Boolean)
        Try
            If sFinCode = "" Then
                'Else user save data then what will the situation.
                'If user click any period from timeline then is posted record already.
                'If its start period then second part still have no meaning.
                ps_VisibleStatusOfUsefulLifeControl_Detail(True, False)
            ElseIf blnTranStartPeriod = True Then 'If start period then this is revise one must allow to modified, else normal show for insert & modified.
                ps_VisibleStatusOfUsefulLifeControl_Detail(True, False)
            Else
                'User open is a record and below is the item we want to show.
                ps_VisibleStatusOfUsefulLifeControl_Detail(False, True)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every call shown passes opposite values for the two parts.
    ''' </summary>
    Private Sub ps_VisibleStatusOfUsefulLifeControl_Detail(ByRef blnStatusPartA As Boolean, ByRef blnStatusPartB As Boolean)
        Try
            Dim strMsg As String
            'Refresh all warning appear.
            InfoUsefulProvider.Clear()
            strMsg = ""

            'Visible status of part a.
            lblUsefulLife.Visible = blnStatusPartA
            lblUsefulLifeLine.Visible = blnStatusPartA
            lblRemainUsefulLife.Visible = blnStatusPartA
            txtRemainUsefulLife.Visible = blnStatusPartA
            btnGenerate.Visible = blnStatusPartA

            'Visible status of part b.
            btnEditAmo.Visible = blnStatusPartB
            btnEditUP.Visible = blnStatusPartB

            ' Part A shows opening balances. Part B shows balances brought forward from earlier
            ' periods.
            If blnStatusPartA = True Then
                lblOpening.Text = "Unrealised profit opening balance"
                lblOpeningDeferTax.Text = "Deferred tax opening balance"
            Else
                lblOpening.Text = "Unrealised profit balance brought forward"
                lblOpeningDeferTax.Text = "Deferred tax balance brought forward"
            End If

            'user can edit only first period and override the historical record
            If sFinCode = "" Or blnTransactionSave = True Then
                If chkHistoricalRecord.Checked = False Then
                    txtOpening.Enabled = True
                    btnOpeningRefresh.Visible = True

                    txtOpeningDeferTax.Enabled = True
                    btnOpeningDTARefresh.Visible = True
                Else
                    txtOpening.Enabled = False
                    btnOpeningRefresh.Visible = False

                    txtOpeningDeferTax.Enabled = False
                    btnOpeningDTARefresh.Visible = False
                End If
            Else
                txtOpening.Enabled = blnStatusPartA
                btnOpeningRefresh.Visible = blnStatusPartA

                txtOpeningDeferTax.Enabled = blnStatusPartA
                btnOpeningDTARefresh.Visible = blnStatusPartA
            End If
            ' The info messages apply only when this form instance is named M_InvTranSetup_Asso.
            If Me.Name = "M_InvTranSetup_Asso" Then
                strMsg = clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt")

                InfoUsefulProvider.SetError(txtOpening, strMsg)
                InfoUsefulProvider.SetError(txtOpeningDeferTax, strMsg)
            End If

            lblAmoPerPeriod.Visible = blnStatusPartA
            txtAmoPerPeriod.Visible = blnStatusPartA
            btnPerPeriodRefresh.Visible = blnStatusPartA

            lblAmoLastPeriod.Visible = blnStatusPartA
            txtAmoLastPeriod.Visible = blnStatusPartA
            btnLastPeriodRefresh.Visible = blnStatusPartA

            'Show and unshow Amortised by user
            chkManualAmt.Visible = blnStatusPartA

            lblRevisedUsefulLifeDesc.Visible = blnStatusPartB
            lblRevisedLine.Visible = blnStatusPartB
            lblReviseYear.Visible = blnStatusPartB
            cboReviseYear.Visible = blnStatusPartB
            lblRevisedPeriod.Visible = blnStatusPartB
            cboRevisePeriod.Visible = blnStatusPartB
            lblExistUsefulLife.Visible = blnStatusPartB
            txtExistUsefulLife.Visible = blnStatusPartB
            lblRevisedUsefulLife.Visible = blnStatusPartB
            txtRevisedUsefulLife.Visible = blnStatusPartB
        Catch ex As Exception
        End Try
    End Sub

    Private Sub rbtnTransactionType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnPPEToPPE.CheckedChanged, rbtnInvToPPE.CheckedChanged
        Dim blnInvToPPE As Boolean, blnPPEtoPPE As Boolean

        ' Skips programmatic changes made under blnLoadForm, e.g. in ClearForm and when restoring
        ' a cancelled selection.
        If blnLoadForm = True Then Exit Sub 'some processing done in after load.
        blnInvToPPE = rbtnInvToPPE.Checked
        blnPPEtoPPE = rbtnPPEToPPE.Checked
        If blnTransactionNoChange = True Then
            blnTransactionNoChange = False 'When user cancel the transaction checked changed.
        Else
            If ps_rbtnCheckedChanged(blnInvToPPE, blnPPEtoPPE) = True Then
                ' Data was cleared, so nothing is left to warn about on the next change.
                blnDetailDirty = False  'No transaction so set this to default.
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks before a type change discards entered data. Returns True only when the change went
    ''' ahead.
    ''' </summary>
    Private Function ps_rbtnCheckedChanged(ByRef blnInvToPPE As Boolean, ByRef blnPPEtoPPE As Boolean) As Boolean
        Dim msgResult As DialogResult, strMsg As String
        Try
            'Transaction checked changed means whole thing must stting again.
            'Tab control and selection of PPE/PPE or Inventory to PPE is manipulated according to what user select.
            If blnDetailDirty = True Then
                strMsg = "Changing the transaction selection will remove all data including account code and amount setup, " & vbNewLine &
                                                            "amortisation setup and amortisation schedule." & vbNewLine &
                                                            "Are you sure you want to change transaction selection ?"

                msgResult = MessageBox.Show(strMsg, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)

                If msgResult = Windows.Forms.DialogResult.Yes Then
                    'User wants to change the transaction, so clear all data.
                    ps_rbtnCheckedChanged_Details(True)
                Else
                    'Get back the old check.
                    blnLoadForm = True
                    ' The values captured in the handler are the new selection, so assigning them
                    ' crosswise restores the previous one. blnLoadForm stays True meanwhile so the
                    ' handler exits without prompting again.
                    rbtnInvToPPE.Checked = blnPPEtoPPE
                    rbtnPPEToPPE.Checked = blnInvToPPE
                    blnLoadForm = False
                    ' The next CheckedChanged event that passes the blnLoadForm guard is ignored
                    ' once, then this flag resets itself in the handler.
                    blnTransactionNoChange = True
                    Exit Function
                End If
            Else
                'else use decide which one to proceed, is no data involve.
                ps_rbtnCheckedChanged_Details(True)
            End If
            ' Reached only after the data has been cleared. No, Cancel or an exception leave the
            ' result False, so the caller keeps blnDetailDirty.
            ps_rbtnCheckedChanged = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True clears the tab data and reinitialises the account combos for the new type. False keeps
    ''' current values and only redraws the layout.
    ''' </summary>
    Private Sub ps_rbtnCheckedChanged_Details(ByRef blnClearData As Boolean)
        Dim intControlIndex As Integer, strMsg As String
        Try
            strMsg = ""
            ' Cleared first so messages from the other transaction type do not carry over.
            InfoProvider.Clear()

            If blnClearData = True Then
                'User in these tab control already data after input then statuschanged.
                'Here we must make sure the status and all datagridview need to be clear
                'account code must be clear for every tab and journal entry.
                clearTabControlData()
            End If

            If rbtnInvToPPE.Checked = True Then
                lblInvAndPPEDesc.Text = "Inventory to PPE"
                lblSalesDisposalProceed.Text = "Sales"
                cboSales.Visible = True
                lblPurchaseOriCost.Text = "Purchase"

                lblOriAccDepn.Visible = False
                cboOriAccDepn.Visible = False
                txtOriAccDepn.Visible = False
                lblNetVal.Visible = False
                txtNetVal.Visible = False

                lblUnrealProf.Text = "Unrealised Profit (PPE, at cost)"

                ' 0 is Inventory to PPE and 1 is PPE to PPE. The index goes to gf_IntializeForm.
                intControlIndex = 0
                If Me.Name = "M_InvTranSetup_Asso" Then
                    txtPurchaseOriCost.Enabled = True
                    'If user is on start period, he/she can edit everything(exclude DTA), what so ever.
                    If sFinCode = "" Or blnTransactionSave = True Then
                        InfoProvider.SetError(cboSales, clsError.resourcesError.GetString("TELNODORAssoInfoSales"))
                        InfoProvider.SetError(cboPurchaseOriCost, clsError.resourcesError.GetString("TELNODORAssoInfoCost"))
                        InfoProvider.SetError(cboUnrealProf, clsError.resourcesError.GetString("TELNODORAssoInfoURP"))
                        InfoProvider.SetError(cboTaxExp, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpInitial"))
                        InfoProvider.SetError(cboTaxExpRealisation, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpSubsequent"))
                        InfoProvider.SetError(cboDepn, clsError.resourcesError.GetString("PPEAssoInfoDepn"))
                        InfoProvider.SetError(cboAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepn"))
                        strMsg = clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt")

                        InfoProvider.SetError(txtSalesDisposalProceed, strMsg)
                        InfoProvider.SetError(txtPurchaseOriCost, strMsg)
                        InfoProvider.SetError(txtDeferTax, strMsg)
                    End If
                End If

            Else
                lblInvAndPPEDesc.Text = "PPE to PPE"
                lblSalesDisposalProceed.Text = "Disposal Proceed"
                cboSales.Visible = False
                lblPurchaseOriCost.Text = "Original Cost"

                lblOriAccDepn.Visible = True
                cboOriAccDepn.Visible = True
                txtOriAccDepn.Visible = True
                lblNetVal.Visible = True
                txtNetVal.Visible = True

                lblUnrealProf.Text = "Unrealised Profit"

                intControlIndex = 1

                If Me.Name = "M_InvTranSetup_Asso" Then
                    'Update back original cost in here.
                    txtPurchaseOriCost.Text = "0"

                    txtPurchaseOriCost.Enabled = False
                    'If user is on start period, he/she can edit everything(exclude DTA), what so ever.
                    If sFinCode = "" Or blnTransactionSave = True Then
                        InfoProvider.SetError(cboPurchaseOriCost, clsError.resourcesError.GetString("PPEAssoInfoOriCost"))
                        InfoProvider.SetError(cboOriAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepn"))
                        InfoProvider.SetError(cboUnrealProf, clsError.resourcesError.GetString("PPEAssoInfoURP"))
                        InfoProvider.SetError(cboTaxExp, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpInitial"))
                        InfoProvider.SetError(cboTaxExpRealisation, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpSubsequent"))
                        InfoProvider.SetError(cboDepn, clsError.resourcesError.GetString("PPEAssoInfoDepn"))
                        InfoProvider.SetError(cboAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepn"))
                        InfoProvider.SetError(txtSalesDisposalProceed, clsError.resourcesError.GetString("PPEAssoInfoURPNetAmt"))
                        strMsg = clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt")

                        InfoProvider.SetError(txtDeferTax, strMsg)
                    End If
                End If
            End If

            ' Runs after the radios are settled because the column visibility reads rbtnInvToPPE.
            gf_hideDispDGVCol()

            If blnClearData = True Then
                pclsMInvTranSetupMain.gf_IntializeForm(intControlIndex, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp,
                                                      cboDepn, cboAccDepn, cboTaxExpRealisation)
            End If

            'Select the first tab page.
            tabAdvanceInterco.SelectTab("TabAccAmtSetup")

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing until the schedule grid has columns. GainOnDisp and AccDepn are looked up by
    ''' name, so the grid must contain both.
    ''' </summary>
    Private Sub gf_hideDispDGVCol()
        Try
            With dgvDispSchedule
                If .Columns.Count > 0 Then
                    .Columns("GainOnDisp").Visible = True

                    'if is inventory to PPE then acc dep wont ever see.
                    If rbtnInvToPPE.Checked = True Then
                        .Columns("AccDepn").Visible = False
                    Else
                        .Columns("AccDepn").Visible = True
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for a new record.
    ''' </summary>
    Private Sub ClearForm()
        ' Cleared first because ps_DisableEnableControl below treats an empty sFinCode as a new,
        ' editable record.
        sFinCode = ""
        iDeleteDirty = 0
        ' Lets the radios be set without the change handler prompting or clearing data.
        blnLoadForm = True  'Some edit box involve in this procedure need to skip if not database will clear.
        rbtnInvToPPE.Checked = True
        rbtnPPEToPPE.Checked = False
        btnGenerate.Visible = True
        btnEditAmo.Visible = False
        btnEditUP.Visible = False
        blnLoadForm = False

        iTotalUsefuleLife = 0
        iPeriodLapsed = 0
        iRemainUsefulLife = 0
        iLatestChangeEachPeriodAmt = 0
        iLatestChangeLastPeriodAmt = 0

        numUnrealProfOpeningBal = 0
        numDTAOpeningBal = 0

        ps_DisableEnableControl(True)

        blnSaveGenerateValidate = False
        blnGenerateAmortized = False

        'Button should invisible back if form load.
        pS_invisibleTaxButton()
    End Sub
End Class
