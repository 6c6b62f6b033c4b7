' Wires the setup form's lookup combos and grids to the shared pclsMInvTELNODORSetup object, which
' fills, filters and recomputes the transaction, sales, cost, unrealised profit, DTA and disposal
' grids and their backing tables. Binding-complete handlers only hide key columns and set headers
' and widths once each lookup's rows are bound. Text and validation handlers push user choices
' into pclsMInvTELNODORSetup calls, and the form-level blnLoadForm flag is raised around bulk
' updates so that the guarded handlers (period change and link setup validation) do nothing while
' the form fills itself. Choosing or clearing a link setup decides whether the brought-forward
' figures come from the linked record or from the four editable text boxes.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class M_InvTELNODORSetup_Main
    Inherits bsForm

#Region "Detailing"

    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        ' Each column named below must exist in the lookup's bound data. Otherwise the column
        ' lookup finds nothing and the property set fails.
        With cboLookup.frmLookUpDGV.dgvLookUp
            'label
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Runs after the period lookup's rows are bound, so the named columns exist by then. Setting
    ''' them any earlier would find no columns.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            'label
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        ' A blank period text, or a change made while loading, leaves the grids untouched. The
        ' flag is then set back to False rather than restored, so this should not run inside
        ' another load.
        If Not blnLoadForm Then
            If cboPeriod.Text.Trim <> "" Then
                blnLoadForm = True
                ' Rebuilds all six grids, their tables and the six year filters for the chosen
                ' period. Period-guarded handlers fired by these updates see blnLoadForm True and
                ' skip.
                pclsMInvTELNODORSetup.gf_IntializeForm(cboPeriod, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, _
                    dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, _
                    cboTranxYearFilter, cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                    dgvDisp, dtblDisp, cboDispYearFilter)
                blnLoadForm = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' One layout serves all six year-filter lookups. The sender is the lookup's drop-down form, so
    ''' it is cast to FMerge_LookUpDGV here, not read from a named control as the other handlers do.
    ''' </summary>
    Private Sub cboYearFilter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTranxYearFilter.DataCompleteBinding, cboSalesYearFilter.DataCompleteBinding, cboCostYearFilter.DataCompleteBinding, cboUnrealProfYearFilter.DataCompleteBinding, cboDTAYearFilter.DataCompleteBinding, cboDispYearFilter.DataCompleteBinding
        Dim sender_cbo As FMerge_LookUpDGV
        sender_cbo = sender
        With sender_cbo.dgvLookUp
            'label
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub

    Private Sub cboTranxYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTranxYearFilter.TextChanged
        ' Each year filter refreshes only its own grid. It passes the Fin_Year_Code column of the
        ' filter's current row. None of these six handlers checks blnLoadForm, so they also fire
        ' while gf_IntializeForm fills the filters.
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvTranx, cboTranxYearFilter.Text("Fin_Year_Code"))
    End Sub

    Private Sub cboSalesYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSalesYearFilter.TextChanged
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvSales, cboSalesYearFilter.Text("Fin_Year_Code"))
    End Sub

    Private Sub cboCostYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCostYearFilter.TextChanged
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvCost, cboCostYearFilter.Text("Fin_Year_Code"))
    End Sub

    Private Sub cboUnrealProfYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnrealProfYearFilter.TextChanged
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvUnrealProf, cboUnrealProfYearFilter.Text("Fin_Year_Code"))
    End Sub

    Private Sub cboDTAYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDTAYearFilter.TextChanged
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvDTA, cboDTAYearFilter.Text("Fin_Year_Code"))
    End Sub

    Private Sub cboDispYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDispYearFilter.TextChanged
        pclsMInvTELNODORSetup.gf_InsertAmortiseData(dgvDisp, cboDispYearFilter.Text("Fin_Year_Code"))
    End Sub

    ''' <summary>
    ''' The six account lookups share one column layout, so any new account lookup added to the
    ''' Handles list must return Fin_COA_Code, COA_Code and Description.
    ''' </summary>
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxExp.DataCompleteBinding, cboDeferTax.DataCompleteBinding, cboUnrealProf.DataCompleteBinding, cboPurchaseOriCost.DataCompleteBinding, cboSales.DataCompleteBinding, cboTaxExpRealisation.DataCompleteBinding
        Dim sender_cbo As FMerge_LookUpDGV
        sender_cbo = sender
        With sender_cbo.dgvLookUp
            'label
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboTaxRateCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxRateCategory.DataCompleteBinding
        With cboTaxRateCategory.frmLookUpDGV.dgvLookUp
            'label
            .Columns("Fin_TaxRateCode").Visible = False
            .Columns("Code").Visible = False
            .Columns("Description").HeaderText = "Tax Rate"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboTaxRateCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxRateCategory.TextChanged
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
        Dim blnWasLoading As Boolean = blnLoadForm
        blnLoadForm = True
        ' blnLoadForm is raised around the compute so that guarded handlers fired by the grid and
        ' combo updates skip their reload, then put back as it was, so a load that sets the tax
        ' rate (gf_RetrieveRecord) goes on counting as loading. This handler has no guard of its
        ' own, so a tax rate change during loading still marks the form dirty.
        pclsMInvTELNODORSetup.gf_DGVCompute(4, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
        blnLoadForm = blnWasLoading
    End Sub

    ''Get investing co
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        ' Passes the combo itself, because this sender is the drop-down form and not the
        ' FMerge_LookUp that the helper expects.
        cboInvestingCoDetailDataBinding(cboInvestingCo)
    End Sub

    Private Sub cboInvestingCoDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            'label
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboLinkSetup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLinkSetup.DataCompleteBinding
        With cboLinkSetup.frmLookUpDGV.dgvLookUp
            'label
            .Columns("Fin_InvTELNODORSetupCode").Visible = False
        End With
    End Sub

    Private Sub cboLinkSetup_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLinkSetup.Validated
        Dim intLoop As Integer
        ' This handler does nothing while loading. A non-blank link is validated and, if accepted,
        ' drives the grids from the linked record. A blank link hands control back to the editable
        ' brought-forward boxes.
        If Not blnLoadForm Then
            If cboLinkSetup.Text.Trim <> "" Then
                ' The check reports problems through ErrorProvider, using the current record code,
                ' the link and the period. On failure, none of the steps below run.
                If pclsMInvTELNODORSetup.gf_ValidateLinkSetup(ErrorProvider, sFinCode, cboLinkSetup, cboPeriod) Then
                    blnLoadForm = True
                    ' The four brought-forward boxes are locked at "0" because the linked record's
                    ' data, loaded next into the sales and cost grids, supplies those figures
                    ' instead.
                    txtEstProjectValueBf.Enabled = False : txtEstProjectValueBf.Text = "0"
                    txtAccProjectSalesBf.Enabled = False : txtAccProjectSalesBf.Text = "0"
                    txtEstProjectCostBf.Enabled = False : txtEstProjectCostBf.Text = "0"
                    txtAccProjectCostBf.Enabled = False : txtAccProjectCostBf.Text = "0"
                    ''update/create new record for link set up record.
                    pclsMInvTELNODORSetup.gf_RetrieveInitializeLinkSetup(cboLinkSetup, cboPeriod, dgvSales, dtblSales, dgvCost, dtblCosts)
                    '1st Row : Create new record/update rowno1 record for now.
                    pclsMInvTELNODORSetup.gf_DGVCompute(1, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                    '2nd Row : update rowno2.
                    pclsMInvTELNODORSetup.gf_DGVCompute(2, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                    'Disable row when row no. 1 for custom affect row date.
                    With dgvSales
                        ' Locks every sales row and shades the editable cells beige, so
                        ' adjustments cannot be typed over figures that belong to the link.
                        ' cboLinkSetup_ValidatedDetail reverses exactly these cells.
                        If .Rows.Count > 0 Then
                            For intLoop = 0 To .Rows.Count - 1
                                .Rows(intLoop).ReadOnly = True
                                .Rows(intLoop).Cells("Period").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("EstProjectValueAdj").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("AccProjectSalesAdj").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("RecognisedAmt").Style.BackColor = Color.Beige
                            Next
                        End If
                    End With
                    With dgvCost
                        If .Rows.Count > 0 Then
                            For intLoop = 0 To .Rows.Count - 1
                                .Rows(intLoop).ReadOnly = True
                                .Rows(intLoop).Cells("Period").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("EstProjectCostAdj").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("AccCostAdj").Style.BackColor = Color.Beige
                                .Rows(intLoop).Cells("CostIncurred").Style.BackColor = Color.Beige
                            Next
                        End If
                    End With
                    ' The chosen link's code is kept only after the grids are set. The blank-link
                    ' branch clears it to "", so the field is empty exactly when no link is
                    ' chosen.
                    sFinLinkInvTELNODORSetupCode = cboLinkSetup.Text("Fin_InvTELNODORSetupCode")
                    blnLoadForm = False
                Else
                    ' Failed validation keeps the user on the link combo. blnLoadForm was never
                    ' raised on this path, so nothing needs restoring.
                    cboLinkSetup.Focus()
                End If
            Else
                blnLoadForm = True
                cboLinkSetup_ValidatedDetail(chkLinkSetup)
                sFinLinkInvTELNODORSetupCode = ""
                blnLoadForm = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The parameter takes the form's link checkbox. Re-enabling the four boxes first is needed
    ''' because the non-blank branch may have left them locked at "0".
    ''' </summary>
    Private Sub cboLinkSetup_ValidatedDetail(ByRef chkLinkSetup As CheckBox)
        txtEstProjectValueBf.Enabled = True
        txtAccProjectSalesBf.Enabled = True
        txtEstProjectCostBf.Enabled = True
        txtAccProjectCostBf.Enabled = True

        ' Only when the checkbox is clear are the boxes seeded from row 0 of each grid. When it is
        ' ticked, they keep whatever text they already hold, such as the "0" left by a previous
        ' link. FormatNumber uses the machine's regional settings, so 1234.5 shows as "1,234.50"
        ' under a US locale.
        If Not chkLinkSetup.Checked Then
            'Read-only and default value amount b/f here when link setup is blank.
            If dgvSales.Rows.Count > 0 Then
                txtEstProjectValueBf.Text = FormatNumber(dgvSales.Rows(0).Cells("EstProjectValueBf").Value)
                txtAccProjectSalesBf.Text = FormatNumber(dgvSales.Rows(0).Cells("AccProjectSalesBf").Value)
            End If
            If dgvCost.Rows.Count > 0 Then
                txtEstProjectCostBf.Text = FormatNumber(dgvCost.Rows(0).Cells("EstProjectCostBf").Value)
                txtAccProjectCostBf.Text = FormatNumber(dgvCost.Rows(0).Cells("AccCostIncurredBf").Value)
            End If
        End If
        'Bring Amount B/f to sales and costs dtbl if link setup is blank. 
        'if linksetup is enable, bo further update dgv affect the DB since dbtn & dgv alrdy referred to B/F linksetup record.
        If dgvSales.Rows.Count > 0 Then
            ' Row 0 alone holds the brought-forward figures. The grid cell receives the box text
            ' as typed, while the table cell receives it through IsDBNumberNull. Both are written
            ' so the grid and the table that the compute reads stay in step.
            dgvSales.Rows(0).Cells("EstProjectValueBf").Value = txtEstProjectValueBf.Text
            dgvSales.Rows(0).Cells("AccProjectSalesBf").Value = txtAccProjectSalesBf.Text
        End If
        ' The grid and the table are checked separately because their row counts are not tied
        ' together here.
        If dtblSales.Rows.Count > 0 Then
            dtblSales.Rows(0).Item("EstProjectValueBf") = IsDBNumberNull(txtEstProjectValueBf.Text)
            dtblSales.Rows(0).Item("AccProjectSalesBf") = IsDBNumberNull(txtAccProjectSalesBf.Text)
        End If

        If dgvCost.Rows.Count > 0 Then
            dgvCost.Rows(0).Cells("EstProjectCostBf").Value = txtEstProjectCostBf.Text
            dgvCost.Rows(0).Cells("AccCostIncurredBf").Value = txtAccProjectCostBf.Text
        End If
        If dtblCosts.Rows.Count > 0 Then
            dtblCosts.Rows(0).Item("EstProjectCostBf") = IsDBNumberNull(txtEstProjectCostBf.Text)
            dtblCosts.Rows(0).Item("AccCostIncurredBf") = IsDBNumberNull(txtAccProjectCostBf.Text)
        End If

        'Compute for affect fields.(Disp y/n dtbl get developed here too.)
        pclsMInvTELNODORSetup.gf_DGVCompute(1, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
        pclsMInvTELNODORSetup.gf_DGVCompute(2, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)

        ' Undoes the beige read-only lock from the link branch on the same sales and cost cells,
        ' making every row editable again with a white background.
        With dgvSales
            If .Rows.Count > 0 Then
                For intLoop As Integer = 0 To .Rows.Count - 1
                    .Rows(intLoop).ReadOnly = False
                    .Rows(intLoop).Cells("Period").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("EstProjectValueAdj").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("AccProjectSalesAdj").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("RecognisedAmt").Style.BackColor = Color.White
                Next
            End If
        End With
        With dgvCost
            If .Rows.Count > 0 Then
                For intLoop As Integer = 0 To .Rows.Count - 1
                    .Rows(intLoop).ReadOnly = False
                    .Rows(intLoop).Cells("Period").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("EstProjectCostAdj").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("AccCostAdj").Style.BackColor = Color.White
                    .Rows(intLoop).Cells("CostIncurred").Style.BackColor = Color.White
                Next
            End If
        End With

    End Sub

    'Screen summary
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        ' Starts a new record. gf_ClearForm runs before blnLoadForm is raised, so any handler it
        ' triggers is not yet suppressed. The later clears and initialisation run under the flag,
        ' so the period and link handlers do not recompute mid-reset.
        pclsMInvTELNODORSetup.gf_ClearForm(Me)
        blnLoadForm = True
        ClearForm()
        'Link set up
        pclsMInvTELNODORSetup.gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
             dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Me.Name, dgvDisp, cboDispYearFilter, dtblDisp)

        clearTabControlData()

        ps_rbtnCheckedChanged_Details(True)
        ' The flag is lowered before focus moves to the code box, so normal editing handlers run
        ' from here on.
        blnLoadForm = False
        txtCode.Focus()
        ' Cleared last because handlers without a guard, such as the tax rate change, can mark the
        ' form dirty during the reset.
        mblnDirty = False

        ' Opens the details tab on its account amount setup page, so a new record starts on those
        ' inputs.
        tabInfomation.SelectTab("tabpDetails")
        tabAdvanceInterco.SelectTab("TabAccAmtSetup")
    End Sub

#End Region

End Class
