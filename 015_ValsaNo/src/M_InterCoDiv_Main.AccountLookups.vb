' Handles the inter-company dividend form's lookup-combo events, amount and rate edits, and its
' Add, Delete, Close and summary double-click actions. When a lookup grid finishes binding, it
' hides internal code columns and sets the displayed headers. Every edit handler clears errors and
' marks the form modified, then stops if blnLoadForm is set. Otherwise it recomputes amounts or
' cascades a chosen account into the cash-flow extra combos and their transaction lookups. Add and
' Delete reset the whole form with blnLoadForm held True, so the cascades stay quiet during the
' reset. They set mblnDirty back to NoValue only after that.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeControl.clsGeneral
Partial Public Class M_InterCoDiv_Main
    Inherits DrateTix.bsForm

#Region "Variables"
#End Region

#Region "Controls"
#End Region

#Region "Event"

    ''' <summary>
    ''' Shared by all nine account lookups. A column name missing from the bound data makes the
    ''' matching property set fail, so every bound source must supply Fin_COA_Code, COA_Code and
    ''' Description.
    ''' </summary>
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAccNCI.DataCompleteBinding, cboAccAmtOwing.DataCompleteBinding, cboAccDiv.DataCompleteBinding, cboAccDivIncome.DataCompleteBinding, cboAccAmtOwingBy.DataCompleteBinding, cboAccOtherPayable.DataCompleteBinding, cboCFExtraDivPayAccOne.DataCompleteBinding, cboCFExtraDivPayAccTwo.DataCompleteBinding, cboCFExtraDivRecAccOne.DataCompleteBinding
        Dim tmpCombo = DirectCast(sender, FMerge_LookUpDGV)
        Dim tmpGrid = tmpCombo.dgvLookUp
        tmpGrid.Columns("Fin_COA_Code").Visible = False
        tmpGrid.Columns("COA_Code").HeaderText = "Code"
        tmpGrid.Columns("Description").HeaderText = "Description"
        tmpGrid.Columns("Description").Width = 105
        tmpGrid = Nothing
    End Sub

    ''' <summary>
    ''' Changing the dividend account runs ps_EntityPeriod before ps_ComputeDivAmt, so the amount is
    ''' computed after the period step has run.
    ''' </summary>
    Private Sub cboAccDiv_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccDiv.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        ' The dirty flag is set before this load check, so values filled during a load still mark
        ' the form modified. Add, Delete and double-click reset mblnDirty to NoValue once they
        ' finish.
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_EntityPeriod()
            ps_ComputeDivAmt()
        End If
    End Sub

    ''' <summary>
    ''' For the NCI and dividend income accounts, the only effect outside loading is to flag that
    ''' the journal entries must be generated again. btnGenrate clears the flag after its validation
    ''' passes.
    ''' </summary>
    Private Sub cboAccount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccNCI.TextChanged, cboAccDivIncome.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            blnNeedGenerate = True
        End If
    End Sub
    ''' <summary>
    ''' The other-payable account drives the second extra payment account, the NCI sub-category and
    ''' the NCI transaction combos.
    ''' </summary>
    Private Sub cboAccOtherPayable_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccOtherPayable.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ' A chosen account is copied into its extra combo, its sub-category is looked up and
            ' set, and the dependent transaction is blanked. A blank or all-space account instead
            ' empties all three dependants.
            If cboAccOtherPayable.Text.Trim <> "" Then
                cboCFExtraDivPayAccTwo.ReturnID(cboAccOtherPayable.Text("Fin_COA_Code"), "Fin_COA_Code")
                With pclsMInterCoDivMain
                    Dim sSubCatId As String = .gf_RetrieveSubCatCode(cboAccOtherPayable)
                    cboCFExtraDivPayNCISubCat.ReturnID(sSubCatId, "Fin_SubCategoryCode")
                End With
                ' The transaction is blanked after the sub-category is set, because a transaction
                ' picked under the old sub-category would no longer match.
                cboCFExtraDivPayNCITranx.Text = ""
            Else
                cboCFExtraDivPayAccTwo.Text = ""
                cboCFExtraDivPayNCISubCat.Text = ""
                cboCFExtraDivPayNCITranx.Text = ""
            End If
            blnNeedGenerate = True
        End If
    End Sub
    ''' <summary>
    ''' Works like the other-payable cascade, but fills the first extra payment account and the
    ''' interest-entity sub-category and transaction combos.
    ''' </summary>
    Private Sub cboAccAmtOwing_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccAmtOwing.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            If cboAccAmtOwing.Text.Trim <> "" Then
                cboCFExtraDivPayAccOne.ReturnID(cboAccAmtOwing.Text("Fin_COA_Code"), "Fin_COA_Code")
                With pclsMInterCoDivMain
                    Dim sSubCatId As String = .gf_RetrieveSubCatCode(cboAccAmtOwing)
                    cboCFExtraDivPayIntEntSubCat.ReturnID(sSubCatId, "Fin_SubCategoryCode")
                End With
                cboCFExtraDivPayInvEntTranx.Text = ""
            Else
                cboCFExtraDivPayAccOne.Text = ""
                cboCFExtraDivPayIntEntSubCat.Text = ""
                cboCFExtraDivPayInvEntTranx.Text = ""
            End If
            blnNeedGenerate = True
        End If
    End Sub
    ''' <summary>
    ''' Works like the payable cascades for the receivable side, but it leaves blnNeedGenerate
    ''' unchanged.
    ''' </summary>
    Private Sub cboAccAmtOwingBy_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccAmtOwingBy.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            If cboAccAmtOwingBy.Text.Trim <> "" Then
                cboCFExtraDivRecAccOne.ReturnID(cboAccAmtOwingBy.Text("Fin_COA_Code"), "Fin_COA_Code")

                With pclsMInterCoDivMain
                    Dim sSubCatId As String = .gf_RetrieveSubCatCode(cboAccAmtOwingBy)
                    cboCFExtraDivRecIntEntSubCat.ReturnID(sSubCatId, "Fin_SubCategoryCode")
                End With
                cboCFExtraDivRecInvEntTranx.Text = ""
            Else
                cboCFExtraDivRecAccOne.Text = ""
                cboCFExtraDivRecIntEntSubCat.Text = ""
                cboCFExtraDivRecInvEntTranx.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each sub-category handler and its header handler call the same rebuild helper, so the pair
    ''' can be filled in either order.
    ''' </summary>
    Private Sub cboCFExtraDivPayIntEntSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivPayIntEntSubCat.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivPayIntEntCFTranx()
        End If
    End Sub

    Private Sub cboCFExtraDivPayNCISubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivPayNCISubCat.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivPayNCITranx()
        End If
    End Sub

    Private Sub cboCFExtraDivRecIntEntSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivRecIntEntSubCat.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivRecInvEntTranx()
        End If

    End Sub

    ''' <summary>
    ''' Shared by the three cash-flow transaction lookups. Their bound data must include
    ''' Fin_TransactionHeaderCode, RowNo and Description.
    ''' </summary>
    Private Sub cboCFExtraTranx_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCFExtraDivPayNCITranx.DataCompleteBinding, cboCFExtraDivPayInvEntTranx.DataCompleteBinding, cboCFExtraDivRecInvEntTranx.DataCompleteBinding
        Dim tmpCombo = DirectCast(sender, FMerge_LookUpDGV)
        Dim tmpGrid = tmpCombo.dgvLookUp
        tmpGrid.Columns("Fin_TransactionHeaderCode").Visible = False
        tmpGrid.Columns("RowNo").Visible = False
        tmpGrid.Columns("Description").Width = 105
        tmpGrid = Nothing
    End Sub

    ''' <summary>
    ''' Shared by the three cash-flow header lookups. Their bound data must include Fin_HeaderCode
    ''' and Description.
    ''' </summary>
    Private Sub cboCFExtraHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCFExtraDivPayIntEntHeader.DataCompleteBinding, cboCFExtraDivRecIntEntHeader.DataCompleteBinding, cboCFExtraDivPayNCIHeader.DataCompleteBinding
        Dim tmpCombo = DirectCast(sender, FMerge_LookUpDGV)
        Dim tmpGrid = tmpCombo.dgvLookUp
        tmpGrid.Columns("Fin_HeaderCode").Visible = False
        tmpGrid.Columns("Description").Width = 105
        tmpGrid = Nothing
    End Sub


    Private Sub cboCFExtraDivPayIntEntHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivPayIntEntHeader.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivPayIntEntCFTranx()
        End If
    End Sub

    Private Sub cboCFExtraDivPayNCIHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivPayNCIHeader.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivPayNCITranx()
        End If
    End Sub

    Private Sub cboCFExtraDivRecIntEntHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCFExtraDivRecIntEntHeader.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_CFExtraDivRecInvEntTranx()
        End If
    End Sub

    ''' <summary>
    ''' Loads the transaction lookup only when both the header and the sub-category hold non-blank
    ''' text. For example, with a header chosen and the sub-category blank, the transaction is
    ''' emptied and disabled.
    ''' </summary>
    Private Sub ps_CFExtraDivPayIntEntCFTranx()
        'CF Xtra Header: Div Pay Int Entity - Dr
        'CF Xtra Tranx of Int Entity Sub Category - Div Pay Int Entity - Dr
        If cboCFExtraDivPayIntEntSubCat.Text.Trim <> "" And cboCFExtraDivPayIntEntHeader.Text.Trim <> "" Then
            ' The lookup is loaded from the header and sub-category first, and only then is the
            ' combo enabled for selection.
            pclsMInterCoDivMain.gf_InitializeCFTranx(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx)
            cboCFExtraDivPayInvEntTranx.Enabled = True
        Else
            cboCFExtraDivPayInvEntTranx.Text = ""
            cboCFExtraDivPayInvEntTranx.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the NCI pair: both the NCI header and the NCI sub-category must be non-blank
    ''' before the NCI transaction is loaded and enabled.
    ''' </summary>
    Private Sub ps_CFExtraDivPayNCITranx()
        'CF Xtra Tranx of NCI - Div Pay NCI - Dr
        If cboCFExtraDivPayNCISubCat.Text.Trim <> "" And cboCFExtraDivPayNCIHeader.Text.Trim <> "" Then
            pclsMInterCoDivMain.gf_InitializeCFTranx(cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx)
            cboCFExtraDivPayNCITranx.Enabled = True
        Else
            cboCFExtraDivPayNCITranx.Text = ""
            cboCFExtraDivPayNCITranx.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the receivable pair, using the receivable header and the interest-entity
    ''' sub-category.
    ''' </summary>
    Private Sub ps_CFExtraDivRecInvEntTranx()
        'CF Xtra Tranx of Int Entity Sub Category - Dr
        'CF Xtra Header: Div Rec from Int Entity - Dr
        If cboCFExtraDivRecIntEntSubCat.Text.Trim <> "" And cboCFExtraDivRecIntEntHeader.Text.Trim <> "" Then
            pclsMInterCoDivMain.gf_InitializeCFTranx(cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx)
            cboCFExtraDivRecInvEntTranx.Enabled = True
        Else
            cboCFExtraDivRecInvEntTranx.Text = ""
            cboCFExtraDivRecInvEntTranx.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Starts a new record. blnLoadForm is raised before any clearing, so each TextChanged handler
    ''' fired by the reset exits early instead of cascading or recomputing.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        blnLoadForm = True
        With pclsMInterCoDivMain
            .gf_ClearForm(Me)
            ClearForm()
            .gf_IntializeForm(Me.dgvSummary, Me.dgvJournalEntry, Me.dgvCFTrfEntity, Me.dgvCFTrfGroup, Me.cboEntity, Me.cboInvestingCo, Me.cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, Me.cboDivPaymentYear, Me.cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
            ' This second call re-initialises the nine account lookups, and the next two calls set
            ' up the sub-category and header lookups.
            .gf_IntializeForm(Me.cboAccDiv, Me.cboAccDivIncome, Me.cboAccNCI, Me.cboAccAmtOwing, Me.cboAccOtherPayable, Me.cboAccAmtOwingBy, Me.cboCFExtraDivPayAccOne, Me.cboCFExtraDivPayAccTwo, Me.cboCFExtraDivRecAccOne)
            .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
            .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
            clearTabControlData()
            ' The load guard is lowered only after every control is reset.
            blnLoadForm = False
            txtCode.Focus()
            ' The dirty flag is reset last, after the resets have marked the form modified.
            mblnDirty = Modified.NoValue
            Me.tabInfomation.SelectTab("tabpDetails")
            Me.tabInterCoDiv.SelectTab("TabPropDiv")
        End With

    End Sub

    ''' <summary>
    ''' Loads the double-clicked summary row. The first cell becomes sFinCode, which Delete later
    ''' passes to validation and deletion.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With an empty grid there is no current row, so the guard skips the load.
        If dgvSummary.dgvData.RowCount > 0 Then
            Me.iCurRow = dgvSummary.dgvData.CurrentRow.Index
            Me.sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
            RetrieveFormData()
            tabInfomation.SelectTab("tabpDetails")
            Me.tabInterCoDiv.SelectTab("TabPropDiv")
            ' Marks a record as loaded, and Delete passes this flag to gf_DeleteTrans. Only a
            ' successful delete sets it back to 0.
            iDeleteDirty = 1
            mblnDirty = Modified.NoValue

        End If
    End Sub

    ''' <summary>
    ''' A new exchange rate is copied into both the investing-entity and the NCI current-rate
    ''' fields. The dividend amount and the tab-6 payment are then recomputed from those fields.
    ''' </summary>
    Private Sub txtExRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExRate.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            Me.txtExRate.Text = Me.txtExRate.Text
            Me.txtInvEntCurRate.Text = Me.txtExRate.Text
            Me.txtNCICurRate.Text = Me.txtExRate.Text
            ps_ComputeDivAmt()
            ps_ComputeTab6DivPay()
        End If
    End Sub

    ''' <summary>
    ''' An edit to the proposed dividend, amount owing or other payable recomputes both the dividend
    ''' amount and the tab-6 payment.
    ''' </summary>
    Private Sub FMerge_NumberBox_PropDiv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalPropDiv.TextChanged, txtAmtOwing.TextChanged, txtOtherPayable.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_ComputeDivAmt()
            ps_ComputeTab6DivPay()
        End If
    End Sub

    ''' <summary>
    ''' Receivable-side inputs run ps_ComputeDivRec before ps_ComputeTab7DivRec, and the payment
    ''' side is left alone.
    ''' </summary>
    Private Sub FMerge_NumberBox_DivRec_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmtOwningBy.TextChanged, txtInvCoCurRate.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_ComputeDivRec()
            ps_ComputeTab7DivRec()
        End If
    End Sub

    ''' <summary>
    ''' The extra payment rates feed only tab 6, so only that tab is recomputed.
    ''' </summary>
    Private Sub FMerge_NumberBox_Tab6DivPay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCFExtraDivPayNCIExRate.TextChanged, txtCFExtraDivPayInvEntExRate.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_ComputeTab6DivPay()
        End If
    End Sub

    ''' <summary>
    ''' The extra receipt rate feeds only tab 7.
    ''' </summary>
    Private Sub FMerge_NumberBox_Tab7DivRec_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCFExtraDivRecInvEntExRate.TextChanged
        ErrorProvider.Clear()
        mblnDirty = Modified.TextChanged
        If blnLoadForm = True Then
            Exit Sub
        Else
            ps_ComputeTab7DivRec()
        End If
    End Sub

    ''' <summary>
    ''' iClickTime stays 1 while the close prompt and any save run, then returns to 0. Yes saves
    ''' through the save-and-close path, and No discards by clearing the dirty flag. Any other
    ''' result leaves the form modified.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim iResult As DialogResult
        iResult = FMergeBusiness.clsData.gf_CloseForm(Me, Me.mblnDirty)
        If iResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iResult = Windows.Forms.DialogResult.No Then
            Me.mblnDirty = Modified.NoValue
        End If
        iClickTime = 0
    End Sub

#End Region

    ''' <summary>
    ''' Deleting goes through four checks in order: user security, a confirmation from
    ''' gf_DeleteTrans based on iDeleteDirty, record validation with sFinCode, declared period and
    ''' payment checkbox, and the delete itself. A failure at any step leaves the form untouched.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMInterCoDivMain
            Dim iResult As DialogResult
            If .gf_ValidateUserSecurities(False) = True Then
                iResult = gf_DeleteTrans(Me.iDeleteDirty)
                If iResult = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateYLRecord(Me.ErrorProvider, Me.sFinCode, True, Me.cboDeclarePeriod, Me.chkDivPayment) = True Then
                        If .gf_DeleteRecord(Me.sFinCode, True, Me.Name) = True Then
                            ' On success the form goes through the same guarded reset as Add.
                            blnLoadForm = True
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvJournalEntry, Me.dgvCFTrfEntity, Me.dgvCFTrfGroup, Me.cboEntity, Me.cboInvestingCo, Me.cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, Me.cboDivPaymentYear, Me.cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
                            .gf_IntializeForm(Me.cboAccDiv, Me.cboAccDivIncome, Me.cboAccNCI, Me.cboAccAmtOwing, Me.cboAccOtherPayable, Me.cboAccAmtOwingBy, Me.cboCFExtraDivPayAccOne, Me.cboCFExtraDivPayAccTwo, Me.cboCFExtraDivRecAccOne)
                            .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                            .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
                            clearTabControlData()
                            blnLoadForm = False
                            Me.tabInfomation.SelectTab("tabpDetails")
                            Me.tabInterCoDiv.SelectTab("TabPropDiv")
                            txtCode.Focus()
                            mblnDirty = Modified.NoValue
                            ' The form now holds no loaded record, so the delete flag goes back to
                            ' 0 until another summary row is opened.
                            Me.iDeleteDirty = 0
                        End If
                    End If
                End If
            End If
        End With
    End Sub
End Class
