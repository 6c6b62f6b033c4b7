' Provides an edit form for the disposal adjustment of one financial period, opened by a parent
' form that passes in original account codes, amounts, tax-rate category and three shared
' DataTables. On load, defaults built from the originals are copied into the sEdit fields.
' clsMInvTranSetupDisp.gf_RetrieveRecord then runs against dtDispAdjMain with those fields, and
' the result drives the checkboxes, lookups and amount boxes. Each amount change re-runs a chain
' that derives unrealised profit, original gain and amount amortised, then has gf_IntializeForm
' rebuild the journal grid and its totals. Save and Delete act on the caller's tables through the
' business object, set blnDirty and hide the form.
Imports FMergeBusiness

Public Class M_InvTranSetup_Disp

#Region "Module Level"
    ''' <summary>
    ''' Business object that loads the account lookups, retrieves, validates, deletes and saves the
    ''' record, and rebuilds the journal grid whenever amounts change.
    ''' </summary>
    Dim pclsMInvTranSetupDisp As New clsMInvTranSetupDisp
    ''' <summary>
    ''' Transfer type, 0 for Inventory to PPE and 1 for PPE to PPE, set once in gs_FormLoadDetail
    ''' from blnInvToPPERadioButton and read by btnCompute_Click to pick which profit box feeds the
    ''' realisation.
    ''' </summary>
    Dim iType As Integer

    ''' <summary>
    ''' Revision year and period descriptions, shown as read-only context in the adjustment year and
    ''' period boxes.
    ''' </summary>
    Private sReviseYear As String
    Private sRevisePeriod As String
    ''' <summary>
    ''' Working values for the record being edited, seeded by ps_CopyDataFromMainForm and possibly
    ''' replaced by gf_RetrieveRecord; the fully-disposed and manual-tax flags hold the text "Yes"
    ''' or "No".
    ''' </summary>
    Private sEditFinCode As String
    Private sEditFinPeriodCode As String
    Private sEditFullyDisp As String
    Private sEditManualTax As String
    'PPE
    Private sEditPPECostCode As String
    Private sEditGainLossDispCode As String
    Private sEditAccDepnCode As String
    Private sEditDeferTaxCode As String
    Private sEditTaxExpCode As String
    Private sEditSalesOriCostAmt As String
    Private sEditPurchaseDispProceedAmt As String
    Private sEditAccDepnAmt As String
    Private sEditRealisedURPAmt As String
    Private sEditTaxRealisedURPAmt As String
    Private sParentFormName As String

    'ORI
    Private sSalesOriCostAmt As String
    ''' <summary>
    ''' Original amounts from the caller, held as text because the constructor assigns its Double
    ''' arguments to them; InitializeFullyDispAmt and btnCompute_Click convert them back with
    ''' IsDBNumberNull.
    ''' </summary>
    Private sPurchaseDispProceedAmt As String
    Private sAccDepnAmt As String
    Private sUnrealProfAmt As String
    Private sURPBFAmt As String
    Private sURPAdjAmt As String
    Private sDTABFAmt As String
    Private sDTAAdjAmt As String

    ''' <summary>
    ''' Original account codes and tax-rate category from the caller; the category selects the rate
    ''' rows in both tax-rate queries.
    ''' </summary>
    Private sOriPPECostCode As String
    Private sOriGainLossDispCode As String
    Private sOriAccDepnCode As String
    Private sOriDeferTaxCode As String
    Private sOriTaxExpCode As String
    Private sOriTaxRateCategoryCode As String
    ''' <summary>
    ''' True when the caller's record is Inventory to PPE; it sets the initial radio button and
    ''' iType, and also tells ps_rbtnCheckedChanged_Details to clear the controls.
    ''' </summary>
    Private blnInvToPPERadioButton As Boolean

    ''' <summary>
    ''' These are the caller's own DataTable objects, so rows deleted or saved through them here are
    ''' visible to the caller without being copied back.
    ''' </summary>
    Public dtDispAdjMain As DataTable
    Public dtDispAdjDetail As DataTable
    Public dtDispSchedule As DataTable

    ''' <summary>
    ''' Passed to gf_DeleteTrans when Delete is clicked; it is set to Modified.Dirty only when
    ''' gf_RetrieveRecord found an existing record.
    ''' </summary>
    Private iDeleteDirty As Integer

    'Declare errorprovider
    Private ErrorProvider As New ErrorProvider
    'Declare infoprovider
    Private InfoProvider As New ErrorProvider

    ''' <summary>
    ''' mblnDirty drives the unsaved-changes prompt on Close, while the public blnDirty tells the
    ''' caller after hiding whether a save or delete touched the shared tables.
    ''' </summary>
    Dim mblnDirty As Modified
    Public blnDirty As Boolean = False
#End Region
    ''' <summary>
    ''' Only reads its ByRef arguments into fields; the Double amounts are implicitly converted to
    ''' strings on assignment.
    ''' </summary>
    Public Sub New(ByRef objInvToPPERadioButton As Boolean, ByRef objOriPPECostCode As String, ByRef objOriGainLossDispCode As String, ByRef objOriAccDepnCode As String, ByRef objOriDeferTaxCode As String, ByRef objOriTaxExpCode As String, ByRef objTaxRateCategoryCode As String, ByRef objSalesOriCostAmt As Double, ByRef objPurchaseDispProceedAmt As Double, ByRef objAccDepnAmt As Double, ByRef objUnrealProfAmt As Double, ByRef objURPBFAmt As Double, ByRef objURPAdjAmt As Double, ByRef objDTABFAmt As Double, ByRef objDTAAdjAmt As Double, ByRef objReviseYearDesc As String, ByRef objRevisePeriodDesc As String, ByRef objEditFinCode As String, ByRef objFinPeriodCode As String, ByRef objDispMainDatatable As DataTable, ByRef objDispDetailDatatable As DataTable, ByRef objDispScheduleDataTable As DataTable, ByRef objParentFormName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        blnInvToPPERadioButton = objInvToPPERadioButton
        sOriPPECostCode = objOriPPECostCode
        sOriGainLossDispCode = objOriGainLossDispCode
        sOriAccDepnCode = objOriAccDepnCode
        sOriDeferTaxCode = objOriDeferTaxCode
        sOriTaxExpCode = objOriTaxExpCode
        sOriTaxRateCategoryCode = objTaxRateCategoryCode
        sSalesOriCostAmt = objSalesOriCostAmt
        sPurchaseDispProceedAmt = objPurchaseDispProceedAmt
        sAccDepnAmt = objAccDepnAmt
        sUnrealProfAmt = objUnrealProfAmt
        sURPBFAmt = objURPBFAmt
        sURPAdjAmt = objURPAdjAmt
        sDTABFAmt = objDTABFAmt
        sDTAAdjAmt = objDTAAdjAmt

        sReviseYear = objReviseYearDesc
        sRevisePeriod = objRevisePeriodDesc
        sEditFinPeriodCode = objFinPeriodCode
        dtDispAdjMain = objDispMainDatatable
        dtDispAdjDetail = objDispDetailDatatable
        dtDispSchedule = objDispScheduleDataTable
        sEditFinCode = objEditFinCode
        sParentFormName = objParentFormName
    End Sub
    ''' <summary>
    ''' All setup is deferred to gs_FormLoadDetail, which is public so the same load sequence can be
    ''' run outside the Load event.
    ''' </summary>
    Private Sub M_InvTranSetup_Disp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gs_FormLoadDetail()
    End Sub
    ''' <summary>
    ''' Order matters: the radio button must be set before ps_rbtnCheckedChanged_Details reads it,
    ''' and the sEdit defaults must exist before gf_RetrieveRecord and ps_AssignCboData use them.
    ''' </summary>
    Public Sub gs_FormLoadDetail()
        InfoProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
        InfoProvider.Icon = My.Resources.InfoProvider_Icon
        InfoProvider.RightToLeft = True

        ' Set both buttons explicitly so the state does not depend on designer defaults; iType
        ' follows the same choice.
        If blnInvToPPERadioButton Then '0-Inv to PPE;1-PPE to PPE
            rbtnInvToPPE.Checked = True
            rbtnPPEToPPE.Checked = False
            iType = 0
        Else
            rbtnInvToPPE.Checked = False
            rbtnPPEToPPE.Checked = True
            iType = 1
        End If

        txtEditAdjYear.Text = sReviseYear
        txtEditAdjPeriod.Text = sRevisePeriod

        ' Seeds the sEdit fields with fully-disposed defaults, so they stay in effect when no
        ' stored record exists for the period.
        ps_CopyDataFromMainForm()

        ' Overload taking the type and the five lookups; it is called again inside
        ' ps_rbtnCheckedChanged_Details when that method clears the controls.
        pclsMInvTranSetupDisp.gf_IntializeForm(iType, cboPPECost, cboGainLossDisp, cboAccDepn, cboDeferTax, cboTaxExpRealisation)
        ' The Inv-to-PPE flag is passed as blnClearData, so only that type clears the tab controls
        ' and reloads the lookups a second time here.
        ps_rbtnCheckedChanged_Details(blnInvToPPERadioButton)

        ' A stored record for this period was found; it is handed the sEdit fields, which
        ' ps_AssignCboData then reads to fill the controls.
        If pclsMInvTranSetupDisp.gf_RetrieveRecord(dtDispAdjMain, sEditFinPeriodCode, sEditPPECostCode, sEditAccDepnCode, sEditGainLossDispCode, sEditDeferTaxCode, sEditTaxExpCode, sEditFullyDisp, sEditSalesOriCostAmt, sEditPurchaseDispProceedAmt, sEditAccDepnAmt, sEditRealisedURPAmt, sEditManualTax, sEditTaxRealisedURPAmt) Then
            ps_AssignCboData()
            ' For a fully disposed record the stored amounts are replaced with values recomputed
            ' from the caller's originals.
            If sEditFullyDisp = "Yes" Then
                InitializeFullyDispAmt()
            End If
            pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
            iDeleteDirty = Modified.Dirty
        Else
            ps_AssignCboData()
            InitializeFullyDispAmt()
            pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)

        End If
        ' Reset after all the programmatic control changes above, so closing without user edits
        ' does not trigger the save prompt.
        mblnDirty = Modified.Clean

        ' When opened from the associate form, original cost and original accumulated depreciation
        ' are not user-editable.
        If sParentFormName = "M_InvTranSetup_Asso" Then
            txtSalesOriCost.Enabled = False
            txtOriAccDepn.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Checked on Shown rather than Load, so a user without view rights for "AdvInterCoSetup" sees
    ''' the form close immediately after it appears.
    ''' </summary>
    Private Sub M_InvTranSetup_Disp_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If gf_ValidateAllowViewForm("AdvInterCoSetup", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Copies the sEdit fields into the checkboxes, account lookups and amount boxes, then
    ''' recomputes the derived amounts; any exception ends it quietly with later steps skipped.
    ''' </summary>
    Private Sub ps_AssignCboData()
        Try
            'only for manual own level 4 code.
            'if tally with Orignal code, display the code from Orignal code sheet
            '1st merege version stop manual input for orignal code
            'Orignal code only can be use for own level 4

            If sEditFullyDisp = "Yes" Then
                chkFullyDisp.Checked = True
            Else
                chkFullyDisp.Checked = False
            End If

            If sEditManualTax = "Yes" Then
                chkManual.Checked = True
            Else
                chkManual.Checked = False
            End If

            ' ReturnID selects the lookup row whose Fin_COA_Code matches the stored code, with
            ' IsDBStrNull guarding empty values.
            cboPPECost.ReturnID(clsExtended.IsDBStrNull(sEditPPECostCode), "Fin_COA_Code")
            cboGainLossDisp.ReturnID(clsExtended.IsDBStrNull(sEditGainLossDispCode), "Fin_COA_Code")
            cboAccDepn.ReturnID(clsExtended.IsDBStrNull(sEditAccDepnCode), "Fin_COA_Code")
            cboDeferTax.ReturnID(clsExtended.IsDBStrNull(sEditDeferTaxCode), "Fin_COA_Code")
            cboTaxExpRealisation.ReturnID(clsExtended.IsDBStrNull(sEditTaxExpCode), "Fin_COA_Code")

            ' Only a partially disposed record shows stored amounts; for "Yes" the boxes are left
            ' for InitializeFullyDispAmt to fill from the originals.
            If sEditFullyDisp = "No" Then
                txtSalesOriCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditSalesOriCostAmt))
                txtPurchaseDispProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditPurchaseDispProceedAmt))
                txtOriAccDepn.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditAccDepnAmt))
                txtRealisationUnRealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditRealisedURPAmt))
                txtRealisationUnRealProf.Enabled = True
                txtRealisationUnRealProf.ReadOnly = False

                ' The tax box is editable only for a manual tax amount; otherwise ps_ComputeDTA is
                ' what writes it.
                If sEditManualTax = "Yes" Then
                    txtTaxRealisationUnRealProf.Enabled = True
                    chkManual.Checked = True
                Else
                    txtTaxRealisationUnRealProf.Enabled = False
                    chkManual.Checked = False
                End If
                txtTaxRealisationUnRealProf.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sEditTaxRealisedURPAmt))

            End If
            ' Derived boxes depend on the amounts just written, so they are recomputed and the
            ' journal grid rebuilt last.
            ps_ComputeUnrealisedProfit()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all five account lookups: hides the key column and relabels the code and
    ''' description columns once their grid has been bound.
    ''' </summary>
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles _
        cboDeferTax.DataCompleteBinding, cboAccDepn.DataCompleteBinding, cboGainLossDisp.DataCompleteBinding, cboPPECost.DataCompleteBinding, cboTaxExpRealisation.DataCompleteBinding
        Dim cboAccountCode_DGV As DrateTix.FMerge_LookUpDGV = DirectCast(sender, DrateTix.FMerge_LookUpDGV)
        With cboAccountCode_DGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Clears earlier validation marks whenever any account lookup passes validation.
    ''' </summary>
    Private Sub Fmerge_Lookup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        cboDeferTax.Validated, cboAccDepn.Validated, cboGainLossDisp.Validated, cboPPECost.Validated, cboTaxExpRealisation.Validated
        ErrorProvider.Clear()
    End Sub
    ''' <summary>
    ''' A changed account changes the journal lines, so the grid and its debit, credit and variance
    ''' totals are rebuilt.
    ''' </summary>
    Private Sub Fmerge_Lookup_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxExpRealisation.Validated, cboDeferTax.Validated, cboAccDepn.Validated, cboGainLossDisp.Validated, cboPPECost.Validated
        pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
    End Sub
    ''' <summary>
    ''' Every edit to an input amount re-derives the dependent boxes; the boxes this chain writes
    ''' are not in the list, so it does not retrigger itself.
    ''' </summary>
    Private Sub FMerge_NumberBox_UnProfit_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPurchaseDispProceed.TextChanged, txtSalesOriCost.TextChanged, txtOriAccDepn.TextChanged, txtTaxRealisationUnRealProf.TextChanged
        ErrorProvider.Clear()
        ps_ComputeUnrealisedProfit()
    End Sub
    ''' <summary>
    ''' After the realised amount changes, the tax on it is recomputed from the period's rate unless
    ''' the user entered tax manually.
    ''' </summary>
    Private Sub txtRealisationUnRealProf_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRealisationUnRealProf.Validated
        ErrorProvider.Clear()
        ps_ComputeUnrealisedProfit()
        If Not chkManual.Checked Then
            ps_ComputeDTA()
        End If
        pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
    End Sub
    ''' <summary>
    ''' If gf_CloseForm returns Yes the save path runs and may leave the form open on failed
    ''' validation; otherwise edits are discarded and the form hides with blnDirty False.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If gf_CloseForm((mblnDirty)) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If
        mblnDirty = Modified.Clean
        blnDirty = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Security is checked with True here, and with False before delete.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMInvTranSetupDisp
            If .gf_ValidateUserSecurities(True) Then
                gs_SaveRecord()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Replaces rather than updates: existing rows for the period are deleted from the three tables
    ''' before the new ones are saved. If validation or deletion fails, the form stays open with
    ''' blnDirty unchanged.
    ''' </summary>
    Public Sub gs_SaveRecord()
        With pclsMInvTranSetupDisp

            If .gf_Validate(ErrorProvider, cboPPECost, rbtnInvToPPE, cboAccDepn, cboGainLossDisp, cboDeferTax, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance, tabAdvanceInterco) Then
                If .gf_DeleteRecord(sEditFinPeriodCode, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule) Then
                    .gf_SaveRecord(sEditFinPeriodCode, dtDispAdjMain, cboPPECost, cboAccDepn, cboGainLossDisp, cboDeferTax, cboTaxExpRealisation, chkFullyDisp, txtSalesOriCost, txtPurchaseDispProceed, txtOriAccDepn, txtRealisationUnRealProf, chkManual, txtTaxRealisationUnRealProf, dtDispAdjDetail, dgvJournalEntry, dtDispSchedule)
                    blnDirty = True
                    Me.Hide()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Requires delete rights, then confirmation from gf_DeleteTrans, before removing the period's
    ''' rows and hiding with blnDirty True.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMInvTranSetupDisp
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteTrans((iDeleteDirty)) = DialogResult.Yes Then
                    If .gf_DeleteRecord(sEditFinPeriodCode, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule) Then
                        blnDirty = True
                        Me.Hide()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Defaults for a record not yet stored: fully disposed, automatic tax, the caller's original
    ''' codes and amounts, and zero realisation and tax; the zeros become "0" as text.
    ''' </summary>
    Private Sub ps_CopyDataFromMainForm()
        sEditFullyDisp = "Yes"
        sEditManualTax = "No"
        sEditPPECostCode = sOriPPECostCode
        sEditGainLossDispCode = sOriGainLossDispCode
        sEditAccDepnCode = sOriAccDepnCode
        sEditDeferTaxCode = sOriDeferTaxCode
        sEditTaxExpCode = sOriTaxExpCode
        sEditSalesOriCostAmt = sSalesOriCostAmt
        sEditPurchaseDispProceedAmt = sPurchaseDispProceedAmt
        sEditAccDepnAmt = sAccDepnAmt
        sEditRealisedURPAmt = 0
        sEditTaxRealisedURPAmt = 0
    End Sub
    ''' <summary>
    ''' Each step rereads the formatted text of the box written before it. Example: sales 1,000 and
    ''' purchase 600 give unrealised 400; accumulated depreciation 500 gives original gain 500 - 400
    ''' = 100; realisation 30 gives amortised 100 - 30 = 70.
    ''' </summary>
    Private Sub ps_ComputeUnrealisedProfit()

        Dim dblAmount As Double
        dblAmount = 0
        dblAmount = _
        clsExtended.IsDBNumberNull(txtSalesOriCost.Text) _
        - clsExtended.IsDBNumberNull(txtPurchaseDispProceed.Text)
        txtUnProfCostDispProceed.Text = clsExtended.FormatNumber(dblAmount)

        dblAmount = 0
        dblAmount = _
        clsExtended.IsDBNumberNull(txtOriAccDepn.Text) _
        - clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text)
        txtOriGain.Text = clsExtended.FormatNumber(dblAmount)

        dblAmount = 0
        dblAmount = _
        clsExtended.IsDBNumberNull(txtOriGain.Text) _
        - clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text)
        txtAccAmortised.Text = clsExtended.FormatNumber(dblAmount)

        pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)

    End Sub
    ''' <summary>
    ''' Relabels and shows or hides controls for the checked transfer type. The local iType shadows
    ''' the form field, so only the lookup reload below uses it. Exceptions are swallowed.
    ''' </summary>
    Private Sub ps_rbtnCheckedChanged_Details(ByRef blnClearData As Boolean)
        Dim iType As Integer

        Try
            InfoProvider.Clear()

            If blnClearData = True Then
                clearTabControlData()
            End If
            ' Inventory to PPE has no depreciation, so the accumulated depreciation account,
            ' original depreciation, original gain and amortised boxes are hidden.
            If rbtnInvToPPE.Checked = True Then
                lblInvAndPPEDesc.Text = "Inventory to PPE"
                lblAccDepn.Visible = False
                cboAccDepn.Visible = False
                '----------------------------------------------------------
                lblSalesOriCost.Text = "Original Sales"
                lblPurchaseDispProceed.Text = "Original Purchase"
                lblUnProfCostDispProceed.Text = "Unrealised Profit"
                '----------------------------------------------------------
                lblOriAccDepn.Visible = False
                txtOriAccDepn.Visible = False
                lblOriGain.Visible = False
                txtOriGain.Visible = False
                lblAccAmortised.Visible = False
                txtAccAmortised.Visible = False

                iType = 0
                ' For an associate parent, the amount boxes carry an info icon with the net-amount
                ' message.
                If sParentFormName = "M_InvTranSetup_Asso" Then
                    txtSalesOriCost.Enabled = True
                    InfoProvider.SetError(txtSalesOriCost, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                    InfoProvider.SetError(txtPurchaseDispProceed, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                    InfoProvider.SetError(txtTaxRealisationUnRealProf, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                    InfoProvider.SetError(txtTaxRealisationUnRealProf, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                End If
            Else '1
                lblInvAndPPEDesc.Text = "PPE to PPE"
                lblAccDepn.Visible = True
                cboAccDepn.Visible = True
                lblSalesOriCost.Text = "Original cost"
                lblPurchaseDispProceed.Text = "Original Disposal Proceed"
                lblUnProfCostDispProceed.Text = "Original cost less Original Disposal Proceed"
                lblOriAccDepn.Visible = True
                txtOriAccDepn.Visible = True
                lblOriGain.Visible = True
                txtOriGain.Visible = True
                lblAccAmortised.Visible = True
                txtAccAmortised.Visible = True

                iType = 1
                ' PPE to PPE from an associate parent forces original cost and depreciation to
                ' zero and locks them, so the unrealised figure is driven by the disposal proceed
                ' alone.
                If sParentFormName = "M_InvTranSetup_Asso" Then
                    txtSalesOriCost.Text = "0"
                    txtSalesOriCost.Enabled = False
                    txtOriAccDepn.Text = "0"
                    txtOriAccDepn.Enabled = False
                    InfoProvider.SetError(txtPurchaseDispProceed, clsError.resourcesError.GetString("PPEAssoInfoURPNetAmt"))
                    InfoProvider.SetError(txtTaxRealisationUnRealProf, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                    InfoProvider.SetError(txtTaxRealisationUnRealProf, clsError.resourcesError.GetString("TELNODORAssoInfoNetAmt"))
                End If

            End If
            ' Lookups are reloaded only after a clear, using the type just derived from the radio
            ' buttons.
            If blnClearData = True Then
                pclsMInvTranSetupDisp.gf_IntializeForm(iType, cboPPECost, cboGainLossDisp, cboAccDepn, cboDeferTax, cboTaxExpRealisation)
            End If
            ' Opens on the account setup tab each time the details are refreshed.
            tabAdvanceInterco.SelectTab("TabAccAmtSetup")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Empties the five account lookups, zeroes the amounts and locks the realisation and tax
    ''' boxes, then rebuilds the empty journal grid.
    ''' </summary>
    Private Sub clearTabControlData()
        cboPPECost.Text = ""
        cboGainLossDisp.Text = ""
        cboAccDepn.Text = ""
        cboDeferTax.Text = ""
        cboTaxExpRealisation.Text = ""
        clearTabControlDataDetail()
        txtRealisationUnRealProf.Enabled = False
        btnCompute.Visible = False
        chkManual.Checked = False
        txtTaxRealisationUnRealProf.Enabled = False
        pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
    End Sub
    ''' <summary>
    ''' Writes "0" rather than empty text, so the numeric chain and journal read zero.
    ''' </summary>
    Private Sub clearTabControlDataDetail()
        txtSalesOriCost.Text = "0"
        txtPurchaseDispProceed.Text = "0"
        txtUnProfCostDispProceed.Text = "0"
        txtOriAccDepn.Text = "0"
        txtOriGain.Text = "0"
        txtRealisationUnRealProf.Text = "0"
        txtAccAmortised.Text = "0"
        txtTaxRealisationUnRealProf.Text = "0"
    End Sub
    ''' <summary>
    ''' Checking reloads the amounts from the originals; unchecking leaves the zeros set by the
    ''' detail method for the user to enter.
    ''' </summary>
    Private Sub chkFullyDisp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFullyDisp.CheckedChanged
        chkFullyDisp_CheckedChangedDetail()
        If chkFullyDisp.Checked Then
            InitializeFullyDispAmt()
        End If
    End Sub
    ''' <summary>
    ''' Keeps sEditFullyDisp in step with the checkbox. Fully disposed locks every input and hides
    ''' Compute and Manual; partial disposal unlocks them and resets all amounts to zero.
    ''' </summary>
    Private Sub chkFullyDisp_CheckedChangedDetail()
        If chkFullyDisp.Checked Then
            txtSalesOriCost.Enabled = False
            txtPurchaseDispProceed.Enabled = False
            txtOriAccDepn.Enabled = False
            txtRealisationUnRealProf.Enabled = False
            btnCompute.Visible = False
            chkManual.Visible = False
            chkManual.Checked = False
            sEditFullyDisp = "Yes"
        Else
            txtSalesOriCost.Enabled = True
            txtPurchaseDispProceed.Enabled = True
            txtOriAccDepn.Enabled = True
            txtRealisationUnRealProf.Enabled = True
            txtRealisationUnRealProf.ReadOnly = False
            btnCompute.Visible = True
            chkManual.Visible = True
            clearTabControlDataDetail()
            sEditFullyDisp = "No"
        End If
    End Sub
    ''' <summary>
    ''' Unchecking Manual recomputes the tax from the period rate, but only for partial disposals;
    ''' fully disposed tax comes from InitializeFullyDispAmt.
    ''' </summary>
    Private Sub chkManual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkManual.CheckedChanged
        ErrorProvider.Clear()
        If chkManual.Checked Then
            txtTaxRealisationUnRealProf.Enabled = True
            txtTaxRealisationUnRealProf.ReadOnly = False
            sEditManualTax = "Yes"
        Else
            txtTaxRealisationUnRealProf.Enabled = False
            sEditManualTax = "No"
            If sEditFullyDisp = "No" Then
                ps_ComputeDTA()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the boxes for a full disposal. Realisation is the whole unrealised profit brought
    ''' forward plus its adjustment. Tax is the deferred tax brought forward plus its adjustment,
    ''' corrected by the rate change between the previous period and this one.
    ''' </summary>
    Private Sub InitializeFullyDispAmt()
        ErrorProvider.Clear()
        Dim dsTaxRate As New DataSet
        Dim dblAmount As Double
        Dim dblCurrTaxRate As Double = 0
        Dim dblPrevTaxRate As Double = 0
        Dim dblTaxRateAdjAmt As Double
        Dim sSql As String
        Dim drCurrPeriod() As DataRow
        Dim drPrevPeriod() As DataRow
        ' Quotes are doubled so the codes stay inside the SQL string literals.
        Dim sTaxRateCode As String = Replace(sOriTaxRateCategoryCode, "'", "''")
        Dim sPeriodCode As String = Replace(sEditFinPeriodCode, "'", "''")

        txtSalesOriCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sSalesOriCostAmt), False)
        txtPurchaseDispProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sPurchaseDispProceedAmt), False)
        txtOriAccDepn.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(sAccDepnAmt), False)

        dblAmount = clsExtended.IsDBNumberNull(sURPBFAmt) + clsExtended.IsDBNumberNull(sURPAdjAmt)
        txtRealisationUnRealProf.Text = clsExtended.FormatNumber(dblAmount, False)

        dblAmount = 0
        ' Fetches the category's rate for this period and for the latest period of the same group
        ' that starts before it, so at most two periods are matched.
        sSql = "SELECT Fin_Period_Code, TaxRateDetail FROM M_TaxRate_DetailYear A WITH (NOLOCK) INNER JOIN M_TaxRate_DetailPeriod B WITH (NOLOCK) ON      A.Fin_TaxRateDetailCode = B.Fin_TaxRateDetailCode WHERE Fin_TaxRateCode = '" & sTaxRateCode & _
            "' AND       (Fin_Period_Code = '" & sPeriodCode & _
            "' OR        Fin_Period_Code = (SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK)                           WHERE GroupCode = '" & CStr(clsData.GroupId) & _
            "' AND                                 StartDate < (SELECT StartDate FROM M_Period WITH (NOLOCK)                                              WHERE GroupCode = '" & CStr(clsData.GroupId) & _
            "' AND                                                    Fin_Period_Code = '" & sPeriodCode & "')))"
        dsTaxRate = clsConnection.gf_ExecuteDataset(sSql)
        With dsTaxRate
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Rows are split by period code; if several match either side, only the
                        ' first is used, and a missing side leaves that rate at zero.
                        drCurrPeriod = .Select("Fin_Period_Code = '" & sPeriodCode & "'")
                        If drCurrPeriod.Length > 0 Then
                            dblCurrTaxRate = CDbl(drCurrPeriod(0)("TaxRateDetail"))
                        End If
                        drPrevPeriod = .Select("Fin_Period_Code <> '" & sPeriodCode & "'")
                        If drPrevPeriod.Length > 0 Then
                            dblPrevTaxRate = CDbl(drPrevPeriod(0)("TaxRateDetail"))
                        End If
                    End If
                End With
            End If
        End With

        ' Rates are percentages. Example: brought-forward URP 10,000, current rate 24 and previous
        ' 25 give Round(10,000 × -1) = -10,000, then / 100 = -100, so DTA brought forward 2,500
        ' with no adjustment becomes 2,400.
        dblTaxRateAdjAmt = Math.Round(Math.Round(clsExtended.IsDBNumberNull(sURPBFAmt) * (dblCurrTaxRate - dblPrevTaxRate)) / 100)
        dblAmount = clsExtended.IsDBNumberNull(sDTABFAmt) + clsExtended.IsDBNumberNull(sDTAAdjAmt) + dblTaxRateAdjAmt
        txtTaxRealisationUnRealProf.Text = clsExtended.FormatNumber(dblAmount, False)

        ' Recomputes the derived boxes and the journal grid after the amounts above change.
        ps_ComputeUnrealisedProfit()
    End Sub
    ''' <summary>
    ''' Realises the brought-forward URP in the ratio of the current unrealised profit to the
    ''' original unrealised profit. Example: profit 400, original 1,000 and URP total 2,000 give 400
    ''' / 1,000 × 2,000 = 800.
    ''' </summary>
    Private Sub btnCompute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCompute.Click
        Dim dblRealisedAmt As Double
        Dim dblUnrealProfit As Double
        Dim dblURPAmt As Double
        Try
            ErrorProvider.Clear()
            dblUnrealProfit = 0
            dblURPAmt = 0

            ' Inventory to PPE uses unrealised profit, and PPE to PPE the original gain net of
            ' depreciation.
            If iType = 0 Then
                dblUnrealProfit = clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text)
            Else
                dblUnrealProfit = clsExtended.IsDBNumberNull(txtOriGain.Text)
            End If

            dblURPAmt = clsExtended.IsDBNumberNull(sURPBFAmt) + clsExtended.IsDBNumberNull(sURPAdjAmt)
            ' Double division does not throw: a zero original unrealised profit gives an infinite
            ' or NaN result instead of an exception.
            dblRealisedAmt = dblUnrealProfit / clsExtended.IsDBNumberNull(sUnrealProfAmt) * dblURPAmt
            ' Math.Round with no mode rounds halves to even, so 2.5 becomes 2.
            dblRealisedAmt = Math.Round(dblRealisedAmt, 0)
            txtRealisationUnRealProf.Text = clsExtended.FormatNumber(dblRealisedAmt, False)

            If Not chkManual.Checked Then
                ps_ComputeDTA()
            End If
            pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tax on the realised amount at this period's rate for the category; with no rate row the rate
    ''' stays zero and the tax is 0.
    ''' </summary>
    Private Sub ps_ComputeDTA()
        Dim dsTaxRate As New DataSet
        Dim dblTaxAmt As Double
        Dim dblTaxRate As Double = 0
        Dim sSql As String

        sSql = "SELECT TaxRateDetail FROM M_TaxRate_DetailYear A WITH (NOLOCK) INNER JOIN M_TaxRate_DetailPeriod B WITH (NOLOCK) ON      A.Fin_TaxRateDetailCode = B.Fin_TaxRateDetailCode WHERE Fin_TaxRateCode = '" & Replace(sOriTaxRateCategoryCode, "'", "''") & _
            "' AND Fin_Period_Code = '" & Replace(sEditFinPeriodCode, "'", "''") & "'"
        dsTaxRate = clsConnection.gf_ExecuteDataset(sSql)
        With dsTaxRate
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        dblTaxRate = CDbl(.Rows(0)("TaxRateDetail"))
                    End If
                End With
            End If
        End With

        ' Example: realised 800 at rate 24 gives Round(19,200) / 100 = 192; the product is rounded
        ' before dividing and again after.
        dblTaxAmt = Math.Round(Math.Round(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * dblTaxRate, 0) / 100, 0)
        dblTaxAmt = Math.Round(dblTaxAmt, 0)
        txtTaxRealisationUnRealProf.Text = clsExtended.FormatNumber(dblTaxAmt, False)

        ' Rebuilds the journal grid so its totals include the new tax amount.
        pclsMInvTranSetupDisp.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboPPECost, txtRealisationUnRealProf, cboGainLossDisp, txtUnProfCostDispProceed, cboAccDepn, txtOriAccDepn, txtAccAmortised, cboDeferTax, txtTaxRealisationUnRealProf, cboTaxExpRealisation, txtTotalDebit, txtTotalCredit, txtVariance)
    End Sub
End Class
