' Resets and reloads the intercompany dividend form's detail tab. Selecting the details tab, or
' leaving it and declining to save, runs one reset sequence: the shared business object clears and
' reinitialises grids and combo boxes, the form's own clear routines restore defaults, and the
' first sub-tab is selected. RetrieveFormData fills every control from the business object for the
' record in sFinCode and marks the form clean only when that call succeeds. blnLoadForm is True
' for the length of each bulk update, and mblnDirty is reset after each clear or load.
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Partial Public Class M_InterCoDiv_Main
    Inherits bsForm


    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Index 0 is the details tab, and selecting it discards current entry and rebuilds the
        ' form. Any other tab only moves focus to txtCode and marks the form unmodified.
        If tabInfomation.SelectedIndex = 0 Then 'Tab Details
            With pclsMInterCoDivMain
                blnLoadForm = True
                ' The shared clear on Me runs before the local ClearForm, so the defaults
                ' ClearForm sets are applied after it.
                Call .gf_ClearForm(Me)
                Call Me.ClearForm()
                ' The two gf_IntializeForm calls take different argument lists: grids and header
                ' combos first, then the account combos.
                Call .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
                Call .gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, cboCFExtraDivPayAccTwo, cboCFExtraDivRecAccOne)
                Call .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                Call .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
                ' Runs after initialisation, so the zero amounts, default remark and header
                ' selections it sets are what the user sees. It also reinitialises the journal and
                ' transfer grids.
                clearTabControlData()
                blnLoadForm = False
                tabInterCoDiv.SelectTab("TabPropDiv")
            End With
            ErrorProvider.Clear()
            ' Cleared after the reset, so the programmatic changes above are not counted as user
            ' edits.
            mblnDirty = clsData.Modified.False
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.False
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Dim vbResult As DialogResult
        ErrorProvider.Clear()

        ' With iClickTime equal to 1 the handler leaves before any save prompt.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' Prompts only when the tab strip holds focus, which is the case when the user leaves by
        ' clicking another tab.
        If tabInfomation.Focused = False Then
            Exit Sub
        End If

        With pclsMInterCoDivMain
            ' gf_CloseForm is given the dirty flag and returns a DialogResult. Yes saves through
            ' the save-and-new handler, and any other result discards the entry and resets the
            ' form.
            vbResult = clsData.gf_CloseForm(mblnDirty)

            If vbResult = Windows.Forms.DialogResult.Yes Then
                Me.tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                blnLoadForm = True
                Call .gf_ClearForm(Me)
                Call Me.ClearForm()
                Call .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
                Call .gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, cboCFExtraDivPayAccTwo, cboCFExtraDivRecAccOne)
                Call .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                Call .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
                clearTabControlData()
                blnLoadForm = False

                ' Unlike TabInfomation_Click, this also reselects tabpDetails, so the user stays
                ' on a blank details tab after discarding.
                tabInterCoDiv.SelectTab("TabPropDiv")
                tabInfomation.SelectTab("tabpDetails")
                txtCode.Focus()
                iDeleteDirty = 0
                mblnDirty = clsData.Modified.False
            End If

        End With
    End Sub

    Private Sub RetrieveFormData()
        Try
            Dim blnSuccess As Boolean
            blnLoadForm = True
            With pclsMInterCoDivMain
                ' sFinCode identifies the record to load. Every input, grid, total box and flag is
                ' passed in, including blnIsOpeningYear, so the business object fills the whole
                ' form in one call.
                blnSuccess = .gf_RetrieveRecord(sFinCode, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, cboPercentageOfShareholding, cboAggregate, txtAggregateCode2, chkDivPayment, pnlDivPayment, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, txtExRate, txtExRateCode, txtExRateDesc, cboAccDiv, txtInvEntCurRate, txtInvEntCurCode, txtInvEntCurDesc, txtNCICurRate, txtNCICurCode, txtNCICurDesc, cboPayingParty, txtInvCoCurRate, txtInvCoCurCode, txtInvCoCurDesc, cboDivPayRecInvCo, cboReceivingParty, cboAccDivIncome, cboAccNCI, cboCFExtraDivPayAccTwo, txtTotalPropDiv, cboAccAmtOwing, cboCFExtraDivPayAccOne, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing, cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, cboCFExtraDivRecAccOne, txtAmtOwningBy, chkInvCoCurRate, txtTotalAmtOwningBy, txtRemarks, dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance, dgvCFTrfEntity, dgvCFTrfGroup, cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayInvEntTranx, txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt, cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCITranx, txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt, cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecInvEntTranx, txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, blnIsOpeningYear, chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntCurCode, txtCFExtraDivPayInvEntCurDesc, chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCICurCode, txtCFExtraDivPayNCICurDesc, chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntCurCode, txtCFExtraDivRecInvEntCurDesc)
                ' On failure the dirty flag and blnNeedGenerate keep their previous values.
                If blnSuccess Then
                    mblnDirty = clsData.Modified.False
                    blnNeedGenerate = False
                End If
            End With
            blnLoadForm = False
            txtCode.Focus()
        Catch ex As Exception
            ' Any exception from the load goes to the shared error handler instead of propagating
            ' to the caller.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub ClearForm()

        ' An empty sFinCode marks the form as holding no loaded record.
        sFinCode = ""
        cboDeclarePeriod.Enabled = True
        ' The aggregate description is fixed text, while the aggregate and shareholding combos are
        ' emptied and disabled.
        txtAggregateCode2.Text = "Interco Div Elimination"
        cboAggregate.Text = ""
        cboAggregate.Enabled = False
        cboPercentageOfShareholding.Text = ""
        cboPercentageOfShareholding.Enabled = False
        chkDivPayment.Checked = False
        pnlDivPayment.Visible = False

        ' In an opening year the dividend payment checkbox and panel are disabled. The panel is
        ' also hidden here because the checkbox was just unchecked.
        If blnIsOpeningYear Then
            chkDivPayment.Enabled = False
            pnlDivPayment.Enabled = False
        Else
            chkDivPayment.Enabled = True
            pnlDivPayment.Enabled = True
        End If

    End Sub

    Private Sub clearTabControlData()
        cboAccDiv.Text = ""
        cboAccDivIncome.Text = ""
        cboAccNCI.Text = ""
        ' Amount and rate boxes are reset to "0" rather than left empty, and code and description
        ' boxes to empty text.
        txtTotalPropDiv.Text = "0"
        txtExRate.Text = "0"
        txtExRateCode.Text = ""
        txtExRateDesc.Text = ""
        txtInvEntCurCode.Text = ""
        txtInvEntCurDesc.Text = ""
        cboAccAmtOwing.Text = ""
        txtAmtOwing.Text = "0"
        ' Each manual amount or rate box is paired with a checkbox. The box is disabled and
        ' read-only while its checkbox is unchecked, and both are reset together.
        txtAmtOwing.Enabled = False
        txtAmtOwing.ReadOnly = True
        chkAmtOwing.Checked = False
        txtInvEntCurRate.Text = "0"
        txtTotalAmtOwing.Text = "0"
        txtNCICurCode.Text = ""
        txtNCICurDesc.Text = ""
        cboAccOtherPayable.Text = ""
        txtOtherPayable.Text = "0"
        txtOtherPayable.Enabled = False
        txtOtherPayable.ReadOnly = True
        chkOtherPayable.Checked = False
        txtNCICurRate.Text = "0"
        txtTotalOtherPayable.Text = "0"
        cboDivPayRecInvCo.Text = ""
        txtInvCoCurCode.Text = ""
        txtInvCoCurDesc.Text = ""
        cboAccAmtOwingBy.Text = ""
        txtAmtOwningBy.Text = "0"
        txtInvCoCurRate.Text = "0"
        txtInvCoCurRate.Enabled = False
        txtInvCoCurRate.ReadOnly = True
        chkInvCoCurRate.Checked = False
        txtTotalAmtOwningBy.Text = "0"

        ' Cleared alongside the journal grid reset below, so the form starts with no pending
        ' generation.
        blnNeedGenerate = False
        ' The single-argument overload reinitialises only the journal entry grid, whose totals and
        ' variance are zeroed next.
        Call pclsMInterCoDivMain.gf_IntializeForm(dgvJournalEntry)
        txtTotalDebit.Text = "0"
        txtTotalCredit.Text = "0"
        txtVariance.Text = "0"
        ' Restores the default journal remark for a new entry.
        txtRemarks.Text = "Being elimination of intercompany dividend"
        Call pclsMInterCoDivMain.gf_initializeDGVTrf(dgvCFTrfEntity, dgvCFTrfGroup)
        cboPayingParty.Text = ""
        cboCFExtraDivPayAccOne.Text = ""
        cboCFExtraDivPayIntEntSubCat.Text = ""
        ' Header combos are reset by ReturnID with a code and the Fin_HeaderCode key, not by
        ' clearing their text. Both paying-side headers use "4".
        cboCFExtraDivPayIntEntHeader.ReturnID("4", "Fin_HeaderCode")
        cboCFExtraDivPayInvEntTranx.Text = ""
        ' Transaction combos start empty and disabled.
        cboCFExtraDivPayInvEntTranx.Enabled = False
        txtCFExtraDivPayInvEntAmt.Text = "0"
        txtCFExtraDivPayInvEntCurCode.Text = ""
        txtCFExtraDivPayInvEntCurDesc.Text = ""
        txtCFExtraDivPayInvEntExRate.Text = "0"
        txtCFExtraDivPayInvEntExRate.Enabled = False
        txtCFExtraDivPayInvEntExRate.ReadOnly = True
        chkCFExtraDivPayInvEntExRate.Checked = False
        txtCFExtraDivPayInvEntLocalAmt.Text = "0"
        cboCFExtraDivPayAccTwo.Text = ""
        cboCFExtraDivPayNCISubCat.Text = ""
        cboCFExtraDivPayNCIHeader.ReturnID("4", "Fin_HeaderCode")
        cboCFExtraDivPayNCITranx.Text = ""
        cboCFExtraDivPayNCITranx.Enabled = False
        txtCFExtraDivPayNCIAmt.Text = "0"
        txtCFExtraDivPayNCICurCode.Text = ""
        txtCFExtraDivPayNCICurDesc.Text = ""
        txtCFExtraDivPayNCIExRate.Text = "0"
        txtCFExtraDivPayNCIExRate.Enabled = False
        txtCFExtraDivPayNCIExRate.ReadOnly = True
        chkCFExtraDivPayNCIExRate.Checked = False
        txtCFExtraDivPayNCILocalAmt.Text = "0"
        cboReceivingParty.Text = ""
        cboCFExtraDivRecAccOne.Text = ""
        cboCFExtraDivRecIntEntSubCat.Text = ""
        ' The receiving-side header is reset with "3", while both paying-side headers use "4".
        cboCFExtraDivRecIntEntHeader.ReturnID("3", "Fin_HeaderCode")
        cboCFExtraDivRecInvEntTranx.Text = ""
        cboCFExtraDivRecInvEntTranx.Enabled = False
        txtCFExtraDivRecInvEntAmt.Text = "0"
        txtCFExtraDivRecInvEntCurCode.Text = ""
        txtCFExtraDivRecInvEntCurDesc.Text = ""
        txtCFExtraDivRecInvEntExRate.Text = "0"
        txtCFExtraDivRecInvEntExRate.Enabled = False
        txtCFExtraDivRecInvEntExRate.ReadOnly = True
        chkCFExtraDivRecInvEntExRate.Checked = False
        txtCFExtraDivRecInvEntLocalAmt.Text = "0"

    End Sub
End Class
