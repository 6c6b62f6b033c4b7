' Lets the user move down and up through records listed in the summary grid, loads the selected
' record into the detail controls, and resets the form to a blank entry. Each record is keyed by
' sFinCode, read from the grid row at iCurRow, and every load and save is handed to the shared
' pclsMInvTELNODORSetup object. The flags mblnDirty, blnLoadForm and iDeleteDirty are shared
' across all routines. Because filling controls raises the TextChanged handlers that set
' mblnDirty, each load or reset path sets mblnDirty back to Unmodified only after the controls are
' filled.
Imports FMergeBusiness.clsData
Imports RalviRel.clsTools
Imports FMergeControl.clsControl
Imports FMergeBusiness.clsMInvTELNODORSetup
Imports RalviRel
Imports DrateTix
Imports System.Math

Partial Public Class M_InvTELNODORSetup_Main
    Inherits bsForm


    ''Toolbar -> Navigate Down
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMInvTELNODORSetup
            ' Only a Yes from gf_NavigateRecord takes the validate-and-save path; any other result
            ' moves straight down and drops unsaved edits.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then 'Navigate to Next Row
                ' The security check, validation and save act as gates in turn; if any returns
                ' False, nothing else runs and the form stays on the current record with its
                ' edits.
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, cboSellingEntity, cboBuyingEntity, cboSales, _
                                    cboPurchaseOriCost, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, tabAdvanceInterco, cboInvestingCo, _
                                    chkLinkSetup, cboLinkSetup, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, _
                                    dgvSales, dgvCost, cboTaxExpRealisation, blnTransactionSave) Then 'validate and save current dirty
                        If .gf_SaveRecord(sFinCode, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, _
                                          txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, _
                                             cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, _
                                             cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, _
                                             cboInvestingCo, Name, chkLinkSetup, cboLinkSetup, cboTaxExpRealisation, Me.dtblDisp, Me.chkCompleted) Then
                            ' blnLoadForm stays True from here until the flags are reset below, so
                            ' the whole clear and re-initialisation counts as a load.
                            .gf_ClearForm(Me) : blnLoadForm = True : ClearForm()
                            ' This re-initialisation reloads the summary grid, so the row count
                            ' checked below is taken after the save.
                            .gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, _
                                              cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                                              dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Name, dgvDisp, cboDispYearFilter, dtblDisp)
                            ' Passing True to ps_rbtnCheckedChanged_Details clears the tab data a
                            ' second time and also re-initialises the account combos.
                            tabInfomation.SelectTab("tabpDetails") : clearTabControlData() : ps_rbtnCheckedChanged_Details(True)

                            ' The clears above change control text and so set mblnDirty through
                            ' the TextChanged handlers; it is reset here, after those clears.
                            txtCode.Focus() : iDeleteDirty = 0 : mblnDirty = Modified.Unmodified : blnLoadForm = False
                            ' Worked case: with 5 rows and iCurRow at 4, the test is 4 >= 4, so
                            ' iCurRow becomes 3 and NavigateDown loads row 4 again.
                            If iCurRow >= dgvSummary.dgvData.Rows.Count - 1 Then
                                ' On the last row, step back one so the saved row itself is reloaded.
                                iCurRow = dgvSummary.dgvData.Rows.Count - 2
                            End If
                            NavigateDown()
                        End If
                    End If
                End If
            Else 'do not save
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        ' The current code is kept so it can be put back if the next record fails to load.
        Dim sPrevCode As String = sFinCode
        Try
            ' On the first row (iCurRow = 0) nothing happens and the current record stays shown.
            If iCurRow > 0 Then
                ' The key of the row above is set into sFinCode before loading, because
                ' RetrieveFormData reads sFinCode.
                Me.sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_InvTELNODORSetupCode").Value)
                blnLoadForm = True
                If Not RetrieveFormData() Then
                    Me.sFinCode = sPrevCode
                    blnLoadForm = False
                    Exit Sub
                End If
                blnLoadForm = False : iDeleteDirty = 1 : mblnDirty = Modified.Unmodified
                ' The row index moves last, so a failed load leaves it on the previous row, with
                ' sFinCode put back. The error is reported.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' Failures in RetrieveFormData are handled inside it and come back as False; this
            ' handler only sees errors raised elsewhere in this routine.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' Moves only while a row exists below; with 5 rows, iCurRow 3 moves to 4, and at 4 the
            ' call does nothing.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Me.sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_InvTELNODORSetupCode").Value)
                blnLoadForm = True
                If Not RetrieveFormData() Then
                    Me.sFinCode = sPrevCode
                    blnLoadForm = False
                    Exit Sub
                End If
                ' iDeleteDirty is set to 1 whenever a stored record is on screen; the clear paths
                ' set it back to 0.
                blnLoadForm = False : iDeleteDirty = 1 : mblnDirty = Modified.Unmodified
                ' The index moves only after a successful load, so a failed load leaves iCurRow on
                ' the record still shown.
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DetailDataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnrealProf.TextChanged, cboTaxExp.TextChanged, cboDeferTax.TextChanged, cboPurchaseOriCost.TextChanged, cboSales.TextChanged, cboTaxExpRealisation.TextChanged
        ' These handlers also fire when code fills or clears the controls, which is why every load
        ' path resets mblnDirty afterwards.
        mblnDirty = Modified.Modified : ErrorProvider.Clear()
    End Sub
    Private Sub MainDataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, cboBuyingEntity.TextChanged, cboSellingEntity.TextChanged, cboPeriod.TextChanged, txtDesc.TextChanged, cboYear.TextChanged
        mblnDirty = Modified.Modified : ErrorProvider.Clear()
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Clicking the first tab resets the whole form to a blank entry; any other tab only moves
        ' focus and marks the form unmodified.
        If tabInfomation.SelectedIndex = 0 Then 'tabInfo.SelectedIndex = 0: display all
            With pclsMInvTELNODORSetup
                .gf_ClearForm(Me) : blnLoadForm = True : ClearForm()
                .gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, _
                                  cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                                  dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Name, dgvDisp, cboDispYearFilter, dtblDisp)
                clearTabControlData() : ps_rbtnCheckedChanged_Details(True) : blnLoadForm = False

                ' ps_rbtnCheckedChanged_Details has already selected this tab; it is selected
                ' again after the reset.
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
            End With

            ErrorProvider.Clear()
            ' The clears above set mblnDirty through TextChanged, so it is reset only after they
            ' finish.
            mblnDirty = Modified.Unmodified : iDeleteDirty = 0
        Else
            txtCode.Focus() : mblnDirty = Modified.Unmodified
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        ' Nothing is prompted unless iClickTime differs from 1 and focus has moved to the tab
        ' strip itself.
        If iClickTime <> 1 Then
            If tabInfomation.Focused Then
                With pclsMInvTELNODORSetup
                    'to prevent from moving to other tabpage.
                    If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                        ' A Yes hands the save to the Save-and-New toolbar handler; any other
                        ' answer discards edits and resets the form below.
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Else
                        .gf_ClearForm(Me) : blnLoadForm = True : ClearForm()
                        .gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, _
                                          cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                                          dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Name, dgvDisp, cboDispYearFilter, dtblDisp)
                        clearTabControlData() : ps_rbtnCheckedChanged_Details(True)
                        blnLoadForm = False : mblnDirty = Modified.Unmodified : iDeleteDirty = 0
                    End If
                End With
            End If
        End If
    End Sub

    ''Retrieve Form Data Based on Fin_InvTELNODORSetupCode
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsMInvTELNODORSetup
                ' The result is True only when gf_RetrieveRecord succeeds; if it returns False or
                ' throws, the function keeps its default of False.
                If .gf_RetrieveRecord(sFinCode, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, _
                                      txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, _
                                         cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, _
                                         cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, _
                                         cboTranxYearFilter, cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                                         dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboYear, cboInvestingCo, chkLinkSetup, cboLinkSetup, sFinLinkInvTELNODORSetupCode, _
                                         cboTaxExpRealisation, dgvDisp, cboDispYearFilter, Me.dtblDisp, Me.chkCompleted) Then
                    ' False here only selects the TabAccAmtSetup tab, leaving the just-loaded
                    ' values in place.
                    ps_rbtnCheckedChanged_Details(False)
                    ' blnTransactionSave must be set before ps_DisableEnableControl, which reads
                    ' it; the down-navigation save path also passes it to gf_Validate.
                    blnTransactionSave = .gf_checkTransactionSavePeriod(sFinCode)

                    ps_DisableEnableControl(False)
                    ' The effective tax rate is computed after the record has filled the controls.
                    gs_ComputeEffectiveTaxRate()

                    ' Filling the controls set mblnDirty through TextChanged, so it is reset last
                    ' and a freshly loaded record counts as unmodified.
                    mblnDirty = Modified.Unmodified
                    RetrieveFormData = True
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Private Sub ps_DisableEnableControl(ByRef blnControl As Boolean)
        Try
            ' An empty sFinCode means a blank form, so the panel and link checkbox are always
            ' enabled there.
            If sFinCode = "" Then                                           'at new click or load
                bpnlAccAmtSetup.Enabled = True : chkLinkSetup.Enabled = True
            Else 'for avoid the dgv umretrictable allow user add other row.

                If blnTransactionSave Then          'satisfied transaction save
                    bpnlAccAmtSetup.Enabled = True : chkLinkSetup.Enabled = True

                Else
                    ' When the transaction check fails, cboLinkSetup is also disabled; the enable
                    ' branches leave it as it was.
                    bpnlAccAmtSetup.Enabled = False : chkLinkSetup.Enabled = False
                    cboLinkSetup.Enabled = False

                End If


            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ps_rbtnCheckedChanged_Details(ByRef blnClearData As Boolean)
        Try
            ' On True, the tab data is cleared and the account combos are re-initialised through
            ' gf_IntializeForm; either way the TabAccAmtSetup tab ends up selected.
            If blnClearData Then clearTabControlData()
            If blnClearData Then
                With pclsMInvTELNODORSetup
                    .gf_IntializeForm(cboSales, cboPurchaseOriCost, cboUnrealProf, _
                               cboTaxRateCategory, cboDeferTax, cboTaxExp, cboTaxExpRealisation)
                End With
            End If
            tabAdvanceInterco.SelectTab("TabAccAmtSetup")

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearForm()
        ' sFinCode is emptied before ps_DisableEnableControl runs, so that call always takes the
        ' blank-form branch and enables the panel and link checkbox.
        Me.sFinCode = "" : Me.sFinLinkInvTELNODORSetupCode = "" : ps_DisableEnableControl(True)
        iDeleteDirty = 0

    End Sub

    ''' <summary>
    ''' Resets the link setup, the brought-forward amounts, and the unrealised-profit and tax fields
    ''' to blank or "0"; setting the combo text fires DetailDataTextChanged, so callers reset
    ''' mblnDirty afterwards.
    ''' </summary>
    Private Sub clearTabControlData()
        ''LinksetupTab
        chkLinkSetup.Checked = False : chkLinkSetup.Enabled = True : cboLinkSetup.Text = "" : _
        cboLinkSetup.Enabled = False
        ' The completed flag is cleared together with the link setup, so a blank form always
        ' starts not completed.
        chkCompleted.Checked = False

        'tabAcclosingBf
        txtEstProjectValueBf.Enabled = True : txtEstProjectValueBf.Text = "0"
        txtAccProjectSalesBf.Enabled = True : txtAccProjectSalesBf.Text = "0"
        txtEstProjectCostBf.Enabled = True : txtEstProjectCostBf.Text = "0"
        txtAccProjectCostBf.Enabled = True : txtAccProjectCostBf.Text = "0"


        'tabunreline profit and def tax
        cboSales.Text = "" : cboPurchaseOriCost.Text = "" : cboUnrealProf.Text = "" : txtUnrealProf.Text = "0" : _
        txtUnrealProfReconBF.Text = "0" : cboTaxRateCategory.Text = "" : cboDeferTax.Text = "" : txtDeferTax.Text = "0" : _
        lblEffectiveTaxRate.Text = "Effective Tax Rate : 0%" : cboTaxExp.Text = ""
        'tabtaxexpd
        cboTaxExpRealisation.Text = ""




    End Sub

    Private Sub btnTranxFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTranxLastYear.Click, btnTranxNextYear.Click, btnTranxFirstYear.Click, btnTranxPrevYear.Click
        Try
            ' All four year buttons share this handler; the clicked button's Text tells
            ' gf_NextPrevHandler which way to move cboTranxYearFilter and dgvTranx.
            Dim btnclicked As Button = CType(sender, Button)
            With pclsMInvTELNODORSetup
                'call NextHandler common function
                .gf_NextPrevHandler(btnclicked.Text, cboTranxYearFilter, dgvTranx)
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
