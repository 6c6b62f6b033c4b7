' A dialog for editing a per-period adjustment to an inventory or PPE transfer setup: it derives
' unrealised profit and deferred tax from the amounts entered and saves them as journal data. The
' caller passes the original account codes, the period and two DataTables, then reads blnDirty and
' the same table objects once the dialog hides itself. Load copies the originals into working
' fields, lays out the form for the transfer type, and calls
' clsMInvTranSetupEditAdj.gf_RetrieveRecord for any saved adjustment before pushing values into
' the controls. Amount boxes recompute the figures as the user types, and validation events
' rebuild the journal grid through gf_IntializeForm. Save and delete both remove the period's
' records first, and neither close nor save disposes the form, so the caller keeps access to its
' results.
Imports FMergeBusiness

Public Class M_InvTranSetup_EditAdj
    Private pclsMInvTranSetupMain As New clsMInvTranSetupMain
    Private pclsMInvTranSetupEditAdj As New clsMInvTranSetupEditAdj
    ''' <summary>
    ''' Transfer type code: 0 for inventory-to-PPE and 1 for PPE-to-PPE. Load sets it, and it is
    ''' passed to the lookup setup and to gf_SaveRecord.
    ''' </summary>
    Private iType As Integer
    ''' <summary>
    ''' Working account codes and amounts. ps_CopyDataFromMainForm fills them from the sOri fields,
    ''' they are handed to gf_RetrieveRecord, and ps_AssignCboData reads them into the controls
    ''' afterwards.
    ''' </summary>
    Private sEditSalesCode As String
    Private sEditOriAccDepnCode As String
    Private sEditPurchaseOriCostCode As String
    Private sEditUnrealProfCode As String
    Private sEditTaxRateCategoryCode As String
    Private sEditDeferTaxCode As String
    Private sEditTaxExpCode As String
    Private sEditDepnCode As String
    Private sEditAccDepnCode As String
    Private sReviseYear As String
    Private sRevisePeriod As String
    Private sEditFinCode As String
    Private sEditFinPeriodCode As String
    Private sEditSalesDisposalProceedAmt As String
    Private sEditPurchaseOriCostAmt As String
    Private sEditOriAccDepnAmt As String
    Private sEditUnrealProfAmt As String
    Private sEditDeferTaxAmt As String
    Private sParentFormName As String
    ''' <summary>
    ''' Codes from the constructor, never changed afterwards, so a delete can return the form to the
    ''' caller's defaults through ps_CopyDataFromMainForm.
    ''' </summary>
    Private sOriSalesCode As String
    Private sOriOriAccDepnCode As String
    Private sOriPurchaseOriCostCode As String
    Private sOriUnrealProfCode As String
    Private sOriTaxRateCategoryCode As String
    Private sOriDeferTaxCode As String
    Private sOriTaxExpCode As String
    Private sOriDepnCode As String
    Private sOriAccDepnCode As String
    ''' <summary>
    ''' Transfer direction chosen by the caller. It is also the clear flag for
    ''' ps_rbtnCheckedChanged_Details, so the inventory-to-PPE layout starts from cleared controls
    ''' on load and after a delete.
    ''' </summary>
    Private blnInvToPPERadioButton As Boolean

    ''' <summary>
    ''' These hold the same DataTable objects the caller passed, so changes that gf_DeleteRecord or
    ''' gf_SaveRecord make to them are visible to the caller.
    ''' </summary>
    Public dtEditAdjMain As DataTable
    Public dtEditAdjDetail As DataTable

    ''' <summary>
    ''' Set to 1 when Load finds a saved adjustment and back to 0 after a confirmed delete. It is
    ''' passed to clsData.gf_DeleteTrans.
    ''' </summary>
    Private iDeleteDirty As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' A second provider with its own icon, used only for the hints shown when the parent is
    ''' M_InvTranSetup_Asso. It is kept apart from ErrorProvider so that clearing validation errors
    ''' leaves the hints in place.
    ''' </summary>
    Private InfoProvider As New ErrorProvider
    ''' <summary>
    ''' Internal edit flag. numberbox_TextChanged sets it to Yes on any amount change, and close
    ''' passes it to gf_CloseForm to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Result flag the caller reads after the dialog hides. Only a save made after an edit sets it
    ''' to True.
    ''' </summary>
    Public blnDirty As Boolean = False

    Public Sub New(ByRef objInvToPPERadioButton As Boolean, ByRef objSalesCode As String, ByRef objOriAccDepnCode As String, _
    ByRef objPurchaseOriCostCode As String, ByRef objUnrealProfCode As String, ByRef objTaxRateCategoryCode As String, _
    ByRef objDeferTaxCode As String, ByRef objTaxExpCode As String, ByRef objDepnCode As String, ByRef objAccDepnCode As String, _
    ByRef objReviseYearDesc As String, ByRef objRevisePeriodDesc As String, ByRef objEditFinCode As String, ByRef objFinPeriodCode As String, _
    ByRef objEditMainDatatable As DataTable, ByRef objEditDetailDatatable As DataTable, ByRef objParentFormName As String)

        InitializeComponent()
        ' The parameters are ByRef, but they are only read here and stored.
        Me.blnInvToPPERadioButton = objInvToPPERadioButton
        Me.sOriSalesCode = objSalesCode
        Me.sOriOriAccDepnCode = objOriAccDepnCode
        Me.sOriPurchaseOriCostCode = objPurchaseOriCostCode
        Me.sOriUnrealProfCode = objUnrealProfCode
        Me.sOriTaxRateCategoryCode = objTaxRateCategoryCode
        Me.sOriDeferTaxCode = objDeferTaxCode
        Me.sOriTaxExpCode = objTaxExpCode
        Me.sOriDepnCode = objDepnCode
        Me.sOriAccDepnCode = objAccDepnCode
        Me.sReviseYear = objReviseYearDesc
        Me.sRevisePeriod = objRevisePeriodDesc
        Me.sEditFinPeriodCode = objFinPeriodCode
        Me.dtEditAdjMain = objEditMainDatatable
        Me.dtEditAdjDetail = objEditDetailDatatable
        Me.sEditFinCode = objEditFinCode
        Me.sParentFormName = objParentFormName

    End Sub


    Private Sub M_InvTranSetup_EditAdj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        InfoProvider.BlinkStyle = Windows.Forms.ErrorBlinkStyle.NeverBlink
        InfoProvider.Icon = My.Resources.InfoProvider_Icon
        InfoProvider.RightToLeft = True

        ' The radio buttons and iType are set from the caller's choice before any layout or lookup
        ' setup, because both of those read rbtnInvToPPE or iType.
        If Me.blnInvToPPERadioButton = True Then

            Me.rbtnInvToPPE.Checked = True
            Me.rbtnPPEToPPE.Checked = False
            iType = 0

        Else

            Me.rbtnInvToPPE.Checked = False
            Me.rbtnPPEToPPE.Checked = True
            iType = 1

        End If

        Me.txtEditAdjYear.Text = sReviseYear
        Me.txtEditAdjPeriod.Text = sRevisePeriod
        ' This must run before the ReturnID on the tax rate category, which reads
        ' sEditTaxRateCategoryCode filled here.
        ps_CopyDataFromMainForm()

        pclsMInvTranSetupMain.gf_IntializeForm(iType, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, cboTaxRateCategory, _
        cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, Nothing)

        Call ps_rbtnCheckedChanged_Details(blnInvToPPERadioButton)
        Me.cboTaxRateCategory.ReturnID(sEditTaxRateCategoryCode, "Fin_TaxRateCode")
        ' Loading the rate into txtTaxRateCategory raises its TextChanged handler, which
        ' recomputes deferred tax.
        pclsMInvTranSetupMain.gf_RetrieveRecord("", sEditFinPeriodCode, sEditTaxRateCategoryCode, txtTaxRateCategory, True)

        ' Both branches assign the controls and rebuild the grid. Only a successful retrieve marks
        ' the period as holding a saved record for the delete prompt.
        If pclsMInvTranSetupEditAdj.gf_RetrieveRecord(sEditFinPeriodCode, sEditSalesCode, sEditOriAccDepnCode, _
        sEditSalesDisposalProceedAmt, sEditPurchaseOriCostCode, sEditPurchaseOriCostAmt, sEditOriAccDepnAmt, _
        sEditUnrealProfCode, sEditUnrealProfAmt, sEditDeferTaxCode, sEditDeferTaxAmt, sEditTaxExpCode, sEditDepnCode, _
        sEditAccDepnCode, dtEditAdjMain) = True Then

            ps_AssignCboData()
            pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, _
            cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, _
            cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)
            iDeleteDirty = 1

        Else

            ps_AssignCboData()
            pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, _
            cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, _
            cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)

        End If
        ' Reset last, because the programmatic text changes above already set the flag through
        ' numberbox_TextChanged.
        mblnDirty = clsData.Modified.No

        ' With this parent, the original accumulated depreciation amount stays read-only. Its
        ' value still comes from ps_AssignCboData.
        If sParentFormName = "M_InvTranSetup_Asso" Then
            Me.txtOriAccDepn.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' The permission check runs after Load, so a user without the AdvInterCoSetup view right sees
    ''' the form load and then close.
    ''' </summary>
    Private Sub M_InvTranSetup_EditAdj_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnGrant As Boolean
        blnGrant = clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId, False)
        If blnGrant = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the working fields into the lookups and amount boxes, passing each through the
    ''' IsDBStrNull and IsDBNumberNull helpers first. Each amount assignment raises the TextChanged
    ''' handlers, so profit and deferred tax are recomputed as values arrive and the edit flag is
    ''' set. The final figures are correct only after the last amount is assigned.
    ''' </summary>
    Private Sub ps_AssignCboData()
        Try
            Me.cboSales.ReturnID(clsExtended.IsDBStrNull(sEditSalesCode), "Fin_COA_Code")
            Me.txtSalesDisposalProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditSalesDisposalProceedAmt), False)
            Me.cboPurchaseOriCost.ReturnID(clsExtended.IsDBStrNull(sEditPurchaseOriCostCode), "Fin_COA_Code")
            Me.txtPurchaseOriCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditPurchaseOriCostAmt), False)
            Me.cboOriAccDepn.ReturnID(clsExtended.IsDBStrNull(sEditAccDepnCode), "Fin_COA_Code")
            Me.txtOriAccDepn.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditOriAccDepnAmt), False)
            Me.cboUnrealProf.ReturnID(clsExtended.IsDBStrNull(sEditUnrealProfCode), "Fin_COA_Code")
            Me.txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditUnrealProfAmt), False)
            Me.cboDeferTax.ReturnID(clsExtended.IsDBStrNull(sEditDeferTaxCode), "Fin_COA_Code")
            Me.txtDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditDeferTaxAmt), False)
            Me.cboTaxExp.ReturnID(clsExtended.IsDBStrNull(sEditTaxExpCode), "Fin_COA_Code")
            Me.cboDepn.ReturnID(clsExtended.IsDBStrNull(sEditDepnCode), "Fin_COA_Code")
            Me.cboAccDepn.ReturnID(clsExtended.IsDBStrNull(sEditAccDepnCode), "Fin_COA_Code")

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Covers the eight account lookups but not the tax rate category, which is keyed on
    ''' Fin_TaxRateCode. It hides the key column and relabels the columns that remain.
    ''' </summary>
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSales.DataCompleteBinding, cboPurchaseOriCost.DataCompleteBinding, cboOriAccDepn.DataCompleteBinding, cboUnrealProf.DataCompleteBinding, cboTaxExp.DataCompleteBinding, cboDeferTax.DataCompleteBinding, cboAccDepn.DataCompleteBinding, cboDepn.DataCompleteBinding

        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Runs for seven of the account lookups; cboDepn and the tax rate category are not included.
    ''' </summary>
    Private Sub Fmerge_Lookup_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSales.Validated, cboPurchaseOriCost.Validated, cboOriAccDepn.Validated, cboUnrealProf.Validated, cboTaxExp.Validated, cboDeferTax.Validated, cboAccDepn.Validated

        ' When accumulated depreciation has a value, the original accumulated depreciation lookup
        ' is pointed at its Fin_COA_Code, so both stay on the same account.
        If Me.cboAccDepn.Text.Trim() <> "" Then
            Call Me.cboOriAccDepn.ReturnID(Me.cboAccDepn.Text("Fin_COA_Code"), "Fin_COA_Code")
        End If

        ' The journal grid and totals are rebuilt after any account change.
        pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, _
         txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, _
         cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, _
         cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, _
         cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)

    End Sub
    ''' <summary>
    ''' Profit must be computed before deferred tax, because ps_ComputeDTA reads txtUnrealProf.
    ''' Setting txtUnrealProf raises only numberbox_TextChanged, so the deferred tax call here is
    ''' what keeps the two in step. In inventory-to-PPE mode, the profit routine writes
    ''' txtOriAccDepn, which can raise this handler again.
    ''' </summary>
    Private Sub FMerge_NumberBox_UnProfit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesDisposalProceed.TextChanged, txtPurchaseOriCost.TextChanged, txtOriAccDepn.TextChanged
        ErrorProvider.Clear()
        ps_ComputeUnrealisedProfit()
        ps_ComputeDTA()
    End Sub
    ''' <summary>
    ''' A new rate changes only the deferred tax, since unrealised profit does not depend on it.
    ''' </summary>
    Private Sub txtTaxRateCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaxRateCategory.TextChanged
        ErrorProvider.Clear()
        ps_ComputeDTA()
    End Sub
    ''' <summary>
    ''' Whichever box was validated, the tax rate text is reformatted and the grid rebuilt from
    ''' every amount.
    ''' </summary>
    Private Sub Fmerge_numberBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaxRateCategory.Validated, txtSalesDisposalProceed.Validated, txtPurchaseOriCost.Validated, txtDeferTax.Validated, txtOriAccDepn.Validated

        Me.txtTaxRateCategory.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(Me.txtTaxRateCategory.Text))

        pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, _
         txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, _
         cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, _
         cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, _
         cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' A Yes answer goes through the full save path. That path hides the form only if security,
        ' validation and the delete all pass; otherwise the dialog stays open with its errors.
        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If
        ' This runs when the user chose not to save. The form is hidden rather than closed,
        ' so the caller can still read blnDirty and the data tables.
        mblnDirty = clsData.Modified.No
        blnDirty = False
        Me.Hide()

    End Sub
    ''' <summary>
    ''' The order is permission, then field validation, then deleting the period's existing records,
    ''' then saving. Saving replaces the records rather than updating them, so if the delete fails
    ''' nothing is written and the form stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        If pclsMInvTranSetupEditAdj.gf_ValidateUserSecurities(True) = True Then

            If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, sEditFinCode, _
            rbtnInvToPPE, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, txtUnrealProf, _
            cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, txtTotalDebit, txtTotalCredit, txtVariance, tabAdvanceInterco, True, Nothing) = True Then

                If pclsMInvTranSetupEditAdj.gf_DeleteRecord(sEditFinPeriodCode, dtEditAdjMain, dtEditAdjDetail) = True Then

                    pclsMInvTranSetupEditAdj.gf_SaveRecord(sEditFinPeriodCode, dtEditAdjMain, iType, _
                    cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboOriAccDepn, cboUnrealProf, txtUnrealProf, _
                    cboDeferTax, txtDeferTax, cboTaxExp, cboDepn, cboAccDepn, dtEditAdjDetail, dgvJournalEntry, txtOriAccDepn)

                    ' A save without any amount edit leaves blnDirty False.
                    If mblnDirty = clsData.Modified.Yes Then
                        blnDirty = True
                    End If
                    Me.Hide()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The security call receives False here and True on save. The confirmation prompt is given
    ''' iDeleteDirty.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        If pclsMInvTranSetupEditAdj.gf_ValidateUserSecurities(False) = True Then
            If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then

                If pclsMInvTranSetupEditAdj.gf_DeleteRecord(sEditFinPeriodCode, dtEditAdjMain, dtEditAdjDetail) = True Then

                    ' After a successful delete, the form is rebuilt in the same order as Load:
                    ' lookup setup, layout, tax rate, then the originals copied back and assigned.
                    ' Amounts therefore return to zero and codes to the caller's defaults.
                    pclsMInvTranSetupMain.gf_IntializeForm(iType, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, _
                    cboTaxRateCategory, cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, Nothing)

                    Call ps_rbtnCheckedChanged_Details(blnInvToPPERadioButton)
                    Me.cboTaxRateCategory.ReturnID(sEditTaxRateCategoryCode, "Fin_TaxRateCode")
                    pclsMInvTranSetupMain.gf_RetrieveRecord("", sEditFinPeriodCode, sEditTaxRateCategoryCode, txtTaxRateCategory, True)
                    ps_CopyDataFromMainForm()
                    ps_AssignCboData()

                End If
                ' These resets run whenever the user confirms, whether or not gf_DeleteRecord
                ' returns True.
                iDeleteDirty = 0
                mblnDirty = clsData.Modified.No
            End If
        End If

    End Sub
    ''' <summary>
    ''' Restores the codes from the constructor values and zeroes the amounts. VB converts the 0 to
    ''' the string "0", which ps_AssignCboData later reads through IsDBNumberNull.
    ''' </summary>
    Private Sub ps_CopyDataFromMainForm()

        Me.sEditSalesCode = Me.sOriSalesCode
        Me.sEditOriAccDepnCode = Me.sOriOriAccDepnCode
        Me.sEditPurchaseOriCostCode = Me.sOriPurchaseOriCostCode
        Me.sEditUnrealProfCode = Me.sOriUnrealProfCode
        Me.sEditTaxRateCategoryCode = Me.sOriTaxRateCategoryCode
        Me.sEditDeferTaxCode = Me.sOriDeferTaxCode
        Me.sEditTaxExpCode = Me.sOriTaxExpCode
        Me.sEditDepnCode = Me.sOriDepnCode
        Me.sEditAccDepnCode = Me.sOriAccDepnCode

        Me.sEditSalesDisposalProceedAmt = 0
        Me.sEditPurchaseOriCostAmt = 0
        Me.sEditOriAccDepnAmt = 0
        Me.sEditUnrealProfAmt = 0
        Me.sEditDeferTaxAmt = 0

    End Sub

    ''' <summary>
    ''' Deferred tax is unrealised profit times the rate percentage. For example, profit 10,000 at
    ''' rate 24 gives 10,000 × 0.24 = 2,400. Blank text is read as a number through IsDBNumberNull.
    ''' </summary>
    Private Sub ps_ComputeDTA()
        Me.txtDeferTax.Text = "0"
        Me.txtDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.txtUnrealProf.Text) * (clsExtended.IsDBNumberNull(Me.txtTaxRateCategory.Text) / 100), False)
    End Sub
    ''' <summary>
    ''' Inventory-to-PPE: profit = sales − purchase, with accumulated depreciation and net value
    ''' forced to 0; sales 120,000 and purchase 100,000 give 20,000. PPE-to-PPE: net value = cost −
    ''' accumulated depreciation, and profit = proceeds − net value; cost 100,000, depreciation
    ''' 30,000 and proceeds 90,000 give net 70,000 and profit 20,000. The formatted net value text
    ''' is read back through IsDBNumberNull.
    ''' </summary>
    Private Sub ps_ComputeUnrealisedProfit()
        If Me.rbtnInvToPPE.Checked = True Then
            Me.txtOriAccDepn.Text = "0"
            Me.txtNetVal.Text = "0"
            Me.txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.txtSalesDisposalProceed.Text) - clsExtended.IsDBNumberNull(Me.txtPurchaseOriCost.Text), False)
        Else
            Me.txtNetVal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.txtPurchaseOriCost.Text) - clsExtended.IsDBNumberNull(Me.txtOriAccDepn.Text), False)
            Me.txtUnrealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.txtSalesDisposalProceed.Text) - clsExtended.IsDBNumberNull(Me.txtNetVal.Text), False)
        End If
    End Sub
    ''' <summary>
    ''' Sets labels and visibility from whichever radio button is checked. When the parameter is
    ''' True, it also clears every control and sets the lookups up again for the type. The local
    ''' iType shadows the field, so it reaches only the gf_IntializeForm call below and the field
    ''' keeps its value.
    ''' </summary>
    Private Sub ps_rbtnCheckedChanged_Details(ByRef blnClearData As Boolean)
        Dim iType As Integer

        Try
            ' Hints are cleared first, so the other layout's hints do not remain after a switch.
            Me.InfoProvider.Clear()

            If blnClearData = True Then
                Call clearTabControlData()
            End If

            If Me.rbtnInvToPPE.Checked = True Then

                Me.lblInvAndPPEDesc.Text = "Inventory to PPE"
                Me.lblSalesDisposalProceed.Text = "Sales"
                Me.cboSales.Visible = True
                Me.lblPurchaseOriCost.Text = "Purchase"
                Me.lblOriAccDepn.Visible = False
                Me.cboOriAccDepn.Visible = False
                Me.txtOriAccDepn.Visible = False
                Me.lblNetVal.Visible = False
                Me.txtNetVal.Visible = False
                Me.lblUnrealProf.Text = "Unrealised Profit (PPE, at cost)"
                iType = 0

                ' The hints apply only when the caller is the associate form, and they come from
                ' resource keys.
                If Me.sParentFormName = "M_InvTranSetup_Asso" Then

                    Me.txtPurchaseOriCost.Enabled = True
                    Me.InfoProvider.SetError(Me.cboSales, clsError.resourcesError.GetString("TELNODORAssoInfoSales"))
                    Me.InfoProvider.SetError(Me.cboPurchaseOriCost, clsError.resourcesError.GetString("TELNODORAssoInfoCost"))
                    Me.InfoProvider.SetError(Me.cboUnrealProf, clsError.resourcesError.GetString("TELNODORAssoInfoURP"))
                    Me.InfoProvider.SetError(Me.cboTaxExp, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpInitial"))
                    Me.InfoProvider.SetError(Me.cboDepn, clsError.resourcesError.GetString("PPEAssoInfoDepn"))
                    Me.InfoProvider.SetError(Me.cboAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepn"))
                    Dim strURPInfo As String
                    strURPInfo = clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt")
                    Me.InfoProvider.SetError(Me.txtSalesDisposalProceed, strURPInfo)
                    Me.InfoProvider.SetError(Me.txtPurchaseOriCost, strURPInfo)
                    Me.InfoProvider.SetError(Me.txtDeferTax, strURPInfo)

                End If

            Else

                Me.lblInvAndPPEDesc.Text = "PPE to PPE"
                Me.lblSalesDisposalProceed.Text = "Disposal Proceed"
                Me.cboSales.Visible = False
                Me.lblPurchaseOriCost.Text = "Original Cost"
                Me.lblOriAccDepn.Visible = True
                Me.cboOriAccDepn.Visible = True
                Me.txtOriAccDepn.Visible = True
                Me.lblNetVal.Visible = True
                Me.txtNetVal.Visible = True
                Me.lblUnrealProf.Text = "Unrealised Profit"
                iType = 1

                If Me.sParentFormName = "M_InvTranSetup_Asso" Then

                    ' In this mode the original cost is forced to 0 and locked. The change raises
                    ' TextChanged, so profit and deferred tax are recomputed and the form is
                    ' marked edited.
                    Me.txtPurchaseOriCost.Text = "0"
                    Me.txtPurchaseOriCost.Enabled = False
                    Me.InfoProvider.SetError(Me.cboPurchaseOriCost, clsError.resourcesError.GetString("PPEAssoInfoOriCost"))
                    Me.InfoProvider.SetError(Me.cboOriAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepnSameAcc"))
                    Me.InfoProvider.SetError(Me.cboUnrealProf, clsError.resourcesError.GetString("PPEAssoInfoURP"))
                    Me.InfoProvider.SetError(Me.cboTaxExp, clsError.resourcesError.GetString("TELNODORAssoInfoTaxExpInitial"))
                    Me.InfoProvider.SetError(Me.cboDepn, clsError.resourcesError.GetString("PPEAssoInfoDepn"))
                    Me.InfoProvider.SetError(Me.cboAccDepn, clsError.resourcesError.GetString("PPEAssoInfoAccDepn"))
                    Me.InfoProvider.SetError(Me.txtSalesDisposalProceed, clsError.resourcesError.GetString("PPEAssoInfoURPNetAmt"))
                    Dim strURPInfo As String
                    strURPInfo = clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt")
                    Me.InfoProvider.SetError(Me.txtDeferTax, strURPInfo)

                End If
            End If

            If blnClearData = True Then
                pclsMInvTranSetupMain.gf_IntializeForm(iType, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, _
                cboTaxRateCategory, cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, Nothing)
            End If

            Me.tabAdvanceInterco.SelectTab("TabAccAmtSetup")

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Blanks every code and zeroes every amount, then rebuilds the grid. The amount changes raise
    ''' the recompute and edit handlers.
    ''' </summary>
    Private Sub clearTabControlData()

        Me.cboSales.Text = ""
        Me.txtSalesDisposalProceed.Text = "0"
        Me.cboPurchaseOriCost.Text = ""
        Me.txtPurchaseOriCost.Text = "0"
        Me.cboOriAccDepn.Text = ""
        Me.txtOriAccDepn.Text = "0"
        Me.txtNetVal.Text = "0"
        Me.cboUnrealProf.Text = ""
        Me.txtUnrealProf.Text = "0"
        Me.cboTaxRateCategory.Text = ""
        Me.txtTaxRateCategory.Text = "0"
        Me.cboDeferTax.Text = ""
        Me.txtDeferTax.Text = "0"
        Me.cboTaxExp.Text = ""
        Me.cboDepn.Text = ""
        Me.cboAccDepn.Text = ""
        pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, _
        cboPurchaseOriCost, txtPurchaseOriCost, cboUnrealProf, txtUnrealProf, cboOriAccDepn, _
        txtOriAccDepn, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, _
        cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)

    End Sub

    ''' <summary>
    ''' Any change to these boxes, including programmatic ones and the computed profit and deferred
    ''' tax, marks the form edited. Load and delete reset the flag after their own assignments for
    ''' this reason.
    ''' </summary>
    Private Sub numberbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeferTax.TextChanged, txtUnrealProf.TextChanged, txtOriAccDepn.TextChanged, txtPurchaseOriCost.TextChanged, txtSalesDisposalProceed.TextChanged

        mblnDirty = clsData.Modified.Yes

    End Sub
End Class
