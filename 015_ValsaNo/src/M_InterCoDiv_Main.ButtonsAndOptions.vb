' Handles the button clicks and option checkboxes on a partial form for inter-company dividends,
' and sends the real work to the shared helper pclsMInterCoDivMain and to the form's ps_Compute
' routines. The action buttons first pass a security check and then a field validation. Only after
' both succeed do they load rates or build journal entries, and then recompute. Each checkbox
' handler clears errors, sets mblnDirty, and then returns early while blnLoadForm is True. After
' that it switches its linked text box between editable and locked and reruns the matching
' computations. blnNeedGenerate is cleared only by a successful Generate.
Imports FMergeBusiness
Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

    ''' <summary>
    ''' Needs both the batch-process security check and a validation of entity, investing company,
    ''' period, tab and dividend account. If either returns anything other than True, nothing is
    ''' reloaded and no figures change.
    ''' </summary>
    Private Sub btnExRateRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExRateRefresh.Click
        Try

            With pclsMInterCoDivMain

                If .gf_ValidateBatchProcessUserSecurities() = True Then

                    If .gf_Validate(Me.ErrorProvider, Me.cboEntity, Me.cboInvestingCo, Me.cboDeclarePeriod, Me.tabInterCoDiv, Me.cboAccDiv) = True Then

                        .gf_InitializeDivRate(Me.cboEntity, Me.txtExRate, Me.txtExRateCode, Me.txtExRateDesc, _
                                                     Me.cboDeclarePeriod, Me.cboAccDiv, _
                                                     Me.txtInvEntCurRate, Me.txtInvEntCurCode, Me.txtInvEntCurDesc, _
                                                     Me.txtNCICurRate, Me.txtNCICurCode, Me.txtNCICurDesc)


                        ' These recomputations run only after gf_InitializeDivRate has filled the
                        ' rate, code and description boxes, so figures drawn from those boxes use
                        ' the refreshed rates.
                        Call ps_ComputeDivAmt()
                        Call ps_ComputeTab6DivPay()
                    End If

                End If

            End With

        Catch ex As Exception
            ' Any exception from validation, rate loading or computation goes to the shared error
            ' handler instead of leaving the click event.
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Checks view permission under the "TrialBalanceRpt" form name for the current user group,
    ''' then validates only entity and declare period. This is a narrower check than the other
    ''' buttons use.
    ''' </summary>
    Private Sub IbtnReport_Click(ByVal sender As Object) Handles IbtnReport.Click
        If clsData.gf_ValidateAllowViewForm("TrialBalanceRpt", clsData.UserGroupId, True) = True Then

            With pclsMInterCoDivMain

                If .gf_Validate(Me.ErrorProvider, Me.cboEntity, Me.cboDeclarePeriod) = True Then
                    ' A new lookup instance is created and passed as the last report argument.
                    ' Nothing in this handler fills it.
                    Dim ocboYear As New DrateTix.FMerge_LookUp
                    With pclsRpt_JournalListingBYCOA
                        ' The same declare year and declare period controls are passed as both the
                        ' start and end of the range, so the report covers one year and one
                        ' period.
                        .gf_ProcessReport(New MelbeTor.Rpt_Container, Me.cboDeclareYear, Me.cboDeclareYear, Me.cboDeclarePeriod, Me.cboDeclarePeriod, Me.cboEntity, ocboYear)
                    End With

                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Validates far more inputs than the refresh button does: the income, NCI, owing and
    ''' other-payable accounts, shareholding, total dividend, exchange rate, and both optional
    ''' amount checkboxes with their amounts.
    ''' </summary>
    Private Sub btnGenrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenrate.Click
        Try
            With pclsMInterCoDivMain
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    If .gf_Validate(Me.ErrorProvider, Me.cboEntity, Me.cboInvestingCo, Me.cboDeclarePeriod, Me.tabInterCoDiv, _
                                      Me.cboAccDiv, Me.cboPercentageOfShareholding, Me.cboAccDivIncome, Me.cboAccNCI, _
                                      Me.txtTotalPropDiv, Me.txtExRate, Me.cboAccAmtOwing, Me.cboAccOtherPayable, _
                                      Me.chkAmtOwing, Me.chkOtherPayable, Me.txtAmtOwing, Me.txtOtherPayable) = True Then

                        ' Hands the journal grid, the debit, credit and variance boxes and both
                        ' transfer grids to the helper, along with the accounts and rates it reads
                        ' from.
                        .gf_IntializeForm(Me.dgvJournalEntry, Me.cboAccDivIncome, Me.txtTotalAmtOwing, Me.cboAccNCI, Me.txtTotalOtherPayable, Me.cboAccDiv, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtVariance, Me.dgvCFTrfEntity, Me.cboAccAmtOwing, Me.txtAmtOwing, Me.txtInvEntCurRate, Me.cboAccOtherPayable, Me.txtOtherPayable, Me.txtNCICurRate, Me.dgvCFTrfGroup)
                        ' Switches to the journal tab by its name, so renaming that tab page would
                        ' make this call miss it.
                        Me.tabInterCoDiv.SelectTab("TabJournalEntry")

                        ' Cleared only on the success path. If validation fails, the flag keeps
                        ' its earlier value.
                        blnNeedGenerate = False

                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkDivPayment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDivPayment.CheckedChanged

        ' Errors are cleared and the form is marked modified before the load guard, so checkbox
        ' changes made while loading still set mblnDirty.
        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        ' During loading, the panel visibility and rate reload are skipped, so the loaded state of
        ' the panel stays as it is.
        If blnLoadForm = True Then
            Exit Sub
        End If

        If Me.chkDivPayment.Checked = False Then
            pnlDivPayment.Visible = False

        Else
            pnlDivPayment.Visible = True

        End If

        With pclsMInterCoDivMain
            ' Reloads payment and receipt rates with the new checkbox state. The same call appears
            ' in the three exchange-rate override handlers below.
            .gf_InitializeDivPayRate(Me.chkDivPayment, Me.cboEntity, Me.cboDivPaymentPeriod, Me.chkCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntCurCode, Me.txtCFExtraDivPayInvEntCurDesc, _
                                           Me.chkCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCICurCode, Me.txtCFExtraDivPayNCICurDesc, Me.cboInvestingCo, Me.chkCFExtraDivRecInvEntExRate, _
                                           Me.txtCFExtraDivRecInvEntExRate, Me.txtCFExtraDivRecInvEntCurCode, Me.txtCFExtraDivRecInvEntCurDesc)

            ' Both the payment (tab 6) and receipt (tab 7) figures are recomputed because the rate
            ' call refreshes boxes for both sides.
            Call ps_ComputeTab6DivPay()
            Call ps_ComputeTab7DivRec()
        End With

    End Sub


    Private Sub chkAmtOwing_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAmtOwing.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If

        ' Checking the box opens txtAmtOwing for manual entry. Unchecking disables it but does not
        ' clear its text, so the old value stays in the box.
        If Me.chkAmtOwing.Checked = True Then
            Me.txtAmtOwing.Enabled = True
            Me.txtAmtOwing.ReadOnly = False

        Else
            Me.txtAmtOwing.Enabled = False
            Me.txtAmtOwing.ReadOnly = True

        End If
        ' Dividend amounts are recomputed on every toggle, whichever way the box moved.
        Call ps_ComputeDivAmt()

    End Sub

    Private Sub chkOtherPayable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOtherPayable.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If

        ' Same pattern as the amount-owing toggle, applied to txtOtherPayable.
        If Me.chkOtherPayable.Checked = True Then
            Me.txtOtherPayable.Enabled = True
            Me.txtOtherPayable.ReadOnly = False

        Else
            Me.txtOtherPayable.Enabled = False
            Me.txtOtherPayable.ReadOnly = True

        End If
        Call ps_ComputeDivAmt()
    End Sub

    Private Sub chkInvCoCurRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInvCoCurRate.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If


        ' Checking the box keeps whatever rate is in the box and lets the user edit it. Unchecking
        ' replaces it with the "Average" rate for the investing company and declare period, so a
        ' manual rate is lost.
        If Me.chkInvCoCurRate.Checked = True Then
            Me.txtInvCoCurRate.Enabled = True
            Me.txtInvCoCurRate.ReadOnly = False

        Else
            ' The rate is loaded before the box is locked, so the retrieved value is what stays
            ' displayed.
            clsExtended.gf_RetrieveCurrency(Me.cboInvestingCo, Me.txtInvCoCurRate, Me.txtInvCoCurCode, Me.txtInvCoCurDesc, Me.cboDeclarePeriod, "Average")
            Me.txtInvCoCurRate.Enabled = False
            Me.txtInvCoCurRate.ReadOnly = True

        End If
        Call ps_ComputeDivAmt()

    End Sub

    Private Sub chkCFExtraDivPayInvEntExRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCFExtraDivPayInvEntExRate.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If

        ' Enables or locks the investing-entity payment rate override. The rate call below then
        ' runs with the new checkbox state.
        If Me.chkCFExtraDivPayInvEntExRate.Checked = True Then
            Me.txtCFExtraDivPayInvEntExRate.Enabled = True
            Me.txtCFExtraDivPayInvEntExRate.ReadOnly = False

        Else
            Me.txtCFExtraDivPayInvEntExRate.Enabled = False
            Me.txtCFExtraDivPayInvEntExRate.ReadOnly = True

        End If


        With pclsMInterCoDivMain
            .gf_InitializeDivPayRate(Me.chkDivPayment, Me.cboEntity, Me.cboDivPaymentPeriod, Me.chkCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntCurCode, Me.txtCFExtraDivPayInvEntCurDesc, _
                                           Me.chkCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCICurCode, Me.txtCFExtraDivPayNCICurDesc, Me.cboInvestingCo, Me.chkCFExtraDivRecInvEntExRate, _
                                           Me.txtCFExtraDivRecInvEntExRate, Me.txtCFExtraDivRecInvEntCurCode, Me.txtCFExtraDivRecInvEntCurDesc)

            Call ps_ComputeTab6DivPay()
            Call ps_ComputeTab7DivRec()
        End With

    End Sub
    ''' <summary>
    ''' Same toggle-then-reload pattern as the investing-entity override, for the NCI payment rate.
    ''' </summary>
    Private Sub chkCFExtraDivPayNCIExRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCFExtraDivPayNCIExRate.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If

        If Me.chkCFExtraDivPayNCIExRate.Checked = True Then
            Me.txtCFExtraDivPayNCIExRate.Enabled = True
            Me.txtCFExtraDivPayNCIExRate.ReadOnly = False

        Else
            Me.txtCFExtraDivPayNCIExRate.Enabled = False
            Me.txtCFExtraDivPayNCIExRate.ReadOnly = True

        End If

        With pclsMInterCoDivMain
            .gf_InitializeDivPayRate(Me.chkDivPayment, Me.cboEntity, Me.cboDivPaymentPeriod, Me.chkCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntCurCode, Me.txtCFExtraDivPayInvEntCurDesc, _
                                           Me.chkCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCICurCode, Me.txtCFExtraDivPayNCICurDesc, Me.cboInvestingCo, Me.chkCFExtraDivRecInvEntExRate, _
                                           Me.txtCFExtraDivRecInvEntExRate, Me.txtCFExtraDivRecInvEntCurCode, Me.txtCFExtraDivRecInvEntCurDesc)

            Call ps_ComputeTab6DivPay()
            Call ps_ComputeTab7DivRec()
        End With

    End Sub
    ''' <summary>
    ''' Same pattern for the receipt-side rate. It still goes through gf_InitializeDivPayRate, which
    ''' takes the receipt checkbox and boxes among its arguments.
    ''' </summary>
    Private Sub chkCFExtraDivRecInvEntExRate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCFExtraDivRecInvEntExRate.CheckedChanged

        Me.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes

        If blnLoadForm = True Then
            Exit Sub
        End If

        If Me.chkCFExtraDivRecInvEntExRate.Checked = True Then
            Me.txtCFExtraDivRecInvEntExRate.Enabled = True
            Me.txtCFExtraDivRecInvEntExRate.ReadOnly = False

        Else
            Me.txtCFExtraDivRecInvEntExRate.Enabled = False
            Me.txtCFExtraDivRecInvEntExRate.ReadOnly = True

        End If

        With pclsMInterCoDivMain
            .gf_InitializeDivPayRate(Me.chkDivPayment, Me.cboEntity, Me.cboDivPaymentPeriod, Me.chkCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntExRate, Me.txtCFExtraDivPayInvEntCurCode, Me.txtCFExtraDivPayInvEntCurDesc, _
                                           Me.chkCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCIExRate, Me.txtCFExtraDivPayNCICurCode, Me.txtCFExtraDivPayNCICurDesc, Me.cboInvestingCo, Me.chkCFExtraDivRecInvEntExRate, _
                                           Me.txtCFExtraDivRecInvEntExRate, Me.txtCFExtraDivRecInvEntCurCode, Me.txtCFExtraDivRecInvEntCurDesc)

            Call ps_ComputeTab6DivPay()
            ' Tab 6 is recomputed along with tab 7, even though only a receipt-side option
            ' changed.
            Call ps_ComputeTab7DivRec()
        End With

    End Sub


End Class
