Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardCFTrf3 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel25 = New System.Windows.Forms.Panel
        Me.txtCFTrf3BottomForexEquityTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFTrf3BottomForexTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFTrf3SubCat = New System.Windows.Forms.Label
        Me.BPanelCFTrf3 = New VbPowerPack.BlendPanel
        Me.lblHelpCFTrf3 = New System.Windows.Forms.Label
        Me.picBoxCFTrf3 = New System.Windows.Forms.PictureBox
        Me.txtCFTrf3BottomEquityTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFTrf3BottomTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFTrf3BottomTotal = New System.Windows.Forms.Label
        Me.txtCFTrf3Total = New DrateTix.FMerge_NumberBox
        Me.lblCFTrf3Total = New System.Windows.Forms.Label
        Me.btnCFTrf3RemoveBottom = New System.Windows.Forms.Button
        Me.btnCFTrf3Bottom = New System.Windows.Forms.Button
        Me.btnCFTrf3RemoveTop = New System.Windows.Forms.Button
        Me.btnCFTrf3Top = New System.Windows.Forms.Button
        Me.dgCFTrf3Bottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFTrf3Top = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFTrf3TopHeader = New System.Windows.Forms.Label
        Me.lblCFTrf3BottomHeader = New System.Windows.Forms.Label
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label139 = New System.Windows.Forms.Label
        Me.Label140 = New System.Windows.Forms.Label
        Me.Label141 = New System.Windows.Forms.Label
        Me.Label143 = New System.Windows.Forms.Label
        Me.Label144 = New System.Windows.Forms.Label
        Me.Label146 = New System.Windows.Forms.Label
        Me.Label147 = New System.Windows.Forms.Label
        Me.Label148 = New System.Windows.Forms.Label
        Me.Label150 = New System.Windows.Forms.Label
        Me.Label151 = New System.Windows.Forms.Label
        Me.Label152 = New System.Windows.Forms.Label
        Me.Label153 = New System.Windows.Forms.Label
        Me.Label154 = New System.Windows.Forms.Label
        Me.Label155 = New System.Windows.Forms.Label
        Me.Label156 = New System.Windows.Forms.Label
        Me.Label269 = New System.Windows.Forms.Label
        Me.WizardCFTrf2 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel24 = New System.Windows.Forms.Panel
        Me.txtCFTrd2ForexEquityTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFTrf2ForexTotal = New DrateTix.FMerge_NumberBox
        Me.BPanelCFTrf2 = New VbPowerPack.BlendPanel
        Me.lblHelpCFTrf2 = New System.Windows.Forms.Label
        Me.btnCFTrf2ClearPost = New System.Windows.Forms.Button
        Me.lblCFTrf2SubCat = New System.Windows.Forms.Label
        Me.lblCFTrf2BottomHeader = New System.Windows.Forms.Label
        Me.picBoxCFTrf2 = New System.Windows.Forms.PictureBox
        Me.txtCFTrf2EquityTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFTrf2Total = New DrateTix.FMerge_NumberBox
        Me.lblCFTrf2Total = New System.Windows.Forms.Label
        Me.btnCFTrf2 = New System.Windows.Forms.Button
        Me.dgCFTrf2Bottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFTrf2Top = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFTrf2TopHeader = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label121 = New System.Windows.Forms.Label
        Me.Label122 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.Label132 = New System.Windows.Forms.Label
        Me.Label133 = New System.Windows.Forms.Label
        Me.Label134 = New System.Windows.Forms.Label
        Me.Label135 = New System.Windows.Forms.Label
        Me.Label136 = New System.Windows.Forms.Label
        Me.Label137 = New System.Windows.Forms.Label
        Me.Label138 = New System.Windows.Forms.Label
        Me.Label268 = New System.Windows.Forms.Label
        Me.WizardCFTrf1 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.BPanelCFTrf1 = New VbPowerPack.BlendPanel
        Me.lblHelpCFTrf1 = New System.Windows.Forms.Label
        Me.btnCFTrf1ClearPost = New System.Windows.Forms.Button
        Me.lblCFTrf1SubCat = New System.Windows.Forms.Label
        Me.lblCFTrf1BottomHeader = New System.Windows.Forms.Label
        Me.picBoxCFTrf1 = New System.Windows.Forms.PictureBox
        Me.txtCFTrf1Total = New DrateTix.FMerge_NumberBox
        Me.lblCFTrf1Total = New System.Windows.Forms.Label
        Me.btnCFTrf1 = New System.Windows.Forms.Button
        Me.dgCFTrf1Bottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFTrf1Top = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFTrf1TopHeader = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label112 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label131 = New System.Windows.Forms.Label
        Me.WizardCFMv2 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.BPanelCFMv2 = New VbPowerPack.BlendPanel
        Me.lblHelpCFMv2 = New System.Windows.Forms.Label
        Me.txtCFMv2ForexEquityTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFMv2EquityTotal = New DrateTix.FMerge_NumberBox
        Me.btnCFMv2ClearPost = New System.Windows.Forms.Button
        Me.lblCFMV2SubCat = New System.Windows.Forms.Label
        Me.picBoxCFMv2 = New System.Windows.Forms.PictureBox
        Me.lblCFMv2BottomHeader = New System.Windows.Forms.Label
        Me.txtCFMv2ForexTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFMv2Total = New DrateTix.FMerge_NumberBox
        Me.lblCFMv2Total = New System.Windows.Forms.Label
        Me.btnCFMv2 = New System.Windows.Forms.Button
        Me.dgCFMv2Bottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFMv2Top = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFMv2TopHeader = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.WizardCFMv1 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BPanelCFMv1 = New VbPowerPack.BlendPanel
        Me.lblHelpCFMv1 = New System.Windows.Forms.Label
        Me.btnCFMv1ClearPost = New System.Windows.Forms.Button
        Me.lblCFMV1SubCat = New System.Windows.Forms.Label
        Me.picBoxCFMv1 = New System.Windows.Forms.PictureBox
        Me.txtCFMv1Total = New DrateTix.FMerge_NumberBox
        Me.lblCFMv1Total = New System.Windows.Forms.Label
        Me.btnCFMv1 = New System.Windows.Forms.Button
        Me.dgCFMv1Bottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFMv1Top = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFMV1TopHeader = New System.Windows.Forms.Label
        Me.lblCFMV1BottomHeader = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label125 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.WizardCFCatDetails = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnSubCatDetailBF = New VbPowerPack.ImageButton
        Me.lblInvSubsiSubCat = New System.Windows.Forms.Label
        Me.BPanelCFCatDetails = New VbPowerPack.BlendPanel
        Me.lblHelpCFCatDetails = New System.Windows.Forms.Label
        Me.picBoxCFCatDetails = New System.Windows.Forms.PictureBox
        Me.btnSubCatDetail = New VbPowerPack.ImageButton
        Me.dgSubCatDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblInvSubsiHeader = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label123 = New System.Windows.Forms.Label
        Me.Label124 = New System.Windows.Forms.Label
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BPanelSubsi = New VbPowerPack.BlendPanel
        Me.lblHelpSubsi = New System.Windows.Forms.Label
        Me.lblSelectLine2 = New System.Windows.Forms.Label
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.lblTranxExcludeText = New System.Windows.Forms.Label
        Me.lblTranxExclude = New System.Windows.Forms.Label
        Me.lblTranxExcludeLine = New System.Windows.Forms.Label
        Me.picBoxSubsi = New System.Windows.Forms.PictureBox
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.lblSubsiMain = New System.Windows.Forms.Label
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Panel31 = New System.Windows.Forms.Panel
        Me.lblIntroInfo = New System.Windows.Forms.Label
        Me.lblIntroHelp = New System.Windows.Forms.Label
        Me.picBoxIntroInfo = New System.Windows.Forms.PictureBox
        Me.picBoxIntroHelp = New System.Windows.Forms.PictureBox
        Me.lblIntroText2 = New System.Windows.Forms.Label
        Me.lblIntroText1 = New System.Windows.Forms.Label
        Me.lblIntroMain = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label267 = New System.Windows.Forms.Label
        Me.Label220 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label145 = New System.Windows.Forms.Label
        Me.Label166 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.lblPostingSubCat = New System.Windows.Forms.Label
        Me.chkPost = New System.Windows.Forms.CheckBox
        Me.lblPostingText = New System.Windows.Forms.Label
        Me.txtAmount = New DrateTix.FMerge_NumberBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.cboCashFlowHeader = New DrateTix.FMerge_LookUp
        Me.lblCashFlowHeader = New System.Windows.Forms.Label
        Me.cboTransactionDesc = New DrateTix.FMerge_LookUp
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblPostingHeader = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel16 = New VbPowerPack.BlendPanel
        Me.Label262 = New System.Windows.Forms.Label
        Me.Label263 = New System.Windows.Forms.Label
        Me.Label264 = New System.Windows.Forms.Label
        Me.Label266 = New System.Windows.Forms.Label
        Me.Label271 = New System.Windows.Forms.Label
        Me.Label272 = New System.Windows.Forms.Label
        Me.Label273 = New System.Windows.Forms.Label
        Me.Label274 = New System.Windows.Forms.Label
        Me.Label276 = New System.Windows.Forms.Label
        Me.Label277 = New System.Windows.Forms.Label
        Me.Label278 = New System.Windows.Forms.Label
        Me.Label279 = New System.Windows.Forms.Label
        Me.Label280 = New System.Windows.Forms.Label
        Me.Label281 = New System.Windows.Forms.Label
        Me.Label282 = New System.Windows.Forms.Label
        Me.Label306 = New System.Windows.Forms.Label
        Me.WizardReconciliation = New DrateTix.UI.Wizard.WizardPage
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.BPanelReconciliationHelp = New VbPowerPack.BlendPanel
        Me.lblHelpCFReconciliation = New System.Windows.Forms.Label
        Me.BPanelReconciliationInfo = New VbPowerPack.BlendPanel
        Me.lblInfoCFReconciliation = New System.Windows.Forms.Label
        Me.btnAdjustedForexManual = New System.Windows.Forms.Button
        Me.btnAdjForexEquityReport = New VbPowerPack.ImageButton
        Me.txtAdjustedEquityForex = New DrateTix.FMerge_NumberBox
        Me.lblAdjustedEquityForex = New System.Windows.Forms.Label
        Me.btnCFSubGroupForexReport = New VbPowerPack.ImageButton
        Me.lblSignCashFlowSubGroupForex = New System.Windows.Forms.Label
        Me.txtCashFlowSubGroupForex = New DrateTix.FMerge_NumberBox
        Me.lblCashFlowSubGroupForex = New System.Windows.Forms.Label
        Me.btnAdjForexReport = New VbPowerPack.ImageButton
        Me.btnWAvgForexReport = New VbPowerPack.ImageButton
        Me.btnCFForexReport = New VbPowerPack.ImageButton
        Me.btnTBForexReport = New VbPowerPack.ImageButton
        Me.btnReconciliationReport = New VbPowerPack.ImageButton
        Me.lblReconciliationSubCat = New System.Windows.Forms.Label
        Me.lblEndSign = New System.Windows.Forms.Label
        Me.lblCFEntryTotalSign = New System.Windows.Forms.Label
        Me.lblCFForexSign = New System.Windows.Forms.Label
        Me.lblTBForexSign = New System.Windows.Forms.Label
        Me.txtAdjustedForexManual = New DrateTix.FMerge_NumberBox
        Me.lblAdjustedForexManual = New System.Windows.Forms.Label
        Me.picBoxReconciliationHelp = New System.Windows.Forms.PictureBox
        Me.picBoxReconciliationInfo = New System.Windows.Forms.PictureBox
        Me.lblCFEntryTotal = New System.Windows.Forms.Label
        Me.txtNonCashWeightedAverage = New DrateTix.FMerge_NumberBox
        Me.lblNonCashWeightedForex = New System.Windows.Forms.Label
        Me.txtAdjustedForex = New DrateTix.FMerge_NumberBox
        Me.lblAdjustedForex = New System.Windows.Forms.Label
        Me.txtCashFlowForex = New DrateTix.FMerge_NumberBox
        Me.txtForexTotal = New DrateTix.FMerge_NumberBox
        Me.lblForexToTal = New System.Windows.Forms.Label
        Me.lblCashFlowForex = New System.Windows.Forms.Label
        Me.txtTBForex = New DrateTix.FMerge_NumberBox
        Me.lblTBForex = New System.Windows.Forms.Label
        Me.lblEndMinus = New System.Windows.Forms.Label
        Me.lblEndPlus2 = New System.Windows.Forms.Label
        Me.lblEndPlus1 = New System.Windows.Forms.Label
        Me.lblEndPreAcq = New System.Windows.Forms.Label
        Me.txtEndPreAcq = New DrateTix.FMerge_NumberBox
        Me.lblTotalEnd = New System.Windows.Forms.Label
        Me.lblDisposal = New System.Windows.Forms.Label
        Me.lblTBEnd = New System.Windows.Forms.Label
        Me.txtTotalEnd = New DrateTix.FMerge_NumberBox
        Me.txtDisposal = New DrateTix.FMerge_NumberBox
        Me.lblJournalEntriesEnd = New System.Windows.Forms.Label
        Me.txtJournalEntriesEnd = New DrateTix.FMerge_NumberBox
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.txtTBEndPeriod = New DrateTix.FMerge_NumberBox
        Me.lblTBEndPeriod = New System.Windows.Forms.Label
        Me.txtReconciliationAmt = New DrateTix.FMerge_NumberBox
        Me.lblOpeningMinus = New System.Windows.Forms.Label
        Me.lblOpeningPlus2 = New System.Windows.Forms.Label
        Me.lblOpeningPlus1 = New System.Windows.Forms.Label
        Me.lblBeginDisposal = New System.Windows.Forms.Label
        Me.txtDisposalBegin = New DrateTix.FMerge_NumberBox
        Me.lblOpeningTotal = New System.Windows.Forms.Label
        Me.lblOpenPreAcq = New System.Windows.Forms.Label
        Me.lblOpeningTB = New System.Windows.Forms.Label
        Me.txtPreAcqBegin = New DrateTix.FMerge_NumberBox
        Me.txtTotalBegin = New DrateTix.FMerge_NumberBox
        Me.txtJournalEntries = New DrateTix.FMerge_NumberBox
        Me.lblOpenJournalEntries = New System.Windows.Forms.Label
        Me.txtTBBegin = New DrateTix.FMerge_NumberBox
        Me.lblTBBegin = New System.Windows.Forms.Label
        Me.lblReconciliationHeader = New System.Windows.Forms.Label
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.BlendPanel15 = New VbPowerPack.BlendPanel
        Me.Label245 = New System.Windows.Forms.Label
        Me.Label246 = New System.Windows.Forms.Label
        Me.Label247 = New System.Windows.Forms.Label
        Me.Label249 = New System.Windows.Forms.Label
        Me.Label250 = New System.Windows.Forms.Label
        Me.Label251 = New System.Windows.Forms.Label
        Me.Label252 = New System.Windows.Forms.Label
        Me.Label253 = New System.Windows.Forms.Label
        Me.Label255 = New System.Windows.Forms.Label
        Me.Label256 = New System.Windows.Forms.Label
        Me.Label257 = New System.Windows.Forms.Label
        Me.Label258 = New System.Windows.Forms.Label
        Me.Label259 = New System.Windows.Forms.Label
        Me.Label260 = New System.Windows.Forms.Label
        Me.Label261 = New System.Windows.Forms.Label
        Me.Label305 = New System.Windows.Forms.Label
        Me.WizardSummary = New DrateTix.UI.Wizard.WizardPage
        Me.Panel30 = New System.Windows.Forms.Panel
        Me.lblSummaryNCIPLEntity = New System.Windows.Forms.Label
        Me.lblSummaryNCIPLGrp = New System.Windows.Forms.Label
        Me.txtSummaryNCIPLEntity = New DrateTix.FMerge_NumberBox
        Me.txtSummaryNCIPLGrp = New DrateTix.FMerge_NumberBox
        Me.lblSummarySubCat = New System.Windows.Forms.Label
        Me.txtSummaryTotal = New DrateTix.FMerge_NumberBox
        Me.lblSummaryTotal = New System.Windows.Forms.Label
        Me.txtSummaryNCIAcqDisp = New DrateTix.FMerge_NumberBox
        Me.lblSummaryNCIAcqDisp = New System.Windows.Forms.Label
        Me.txtSummaryNonCash2 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryNonCash2 = New System.Windows.Forms.Label
        Me.txtSummaryNonCash1 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryNonCash1 = New System.Windows.Forms.Label
        Me.txtSummaryCFTrf3Entity = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFTrf3Entity = New System.Windows.Forms.Label
        Me.txtSummaryCFTrf3Group = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFTrf3Group = New System.Windows.Forms.Label
        Me.txtSummaryCFTrf2 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFTrf2 = New System.Windows.Forms.Label
        Me.txtSummaryCFTrf1 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFTrf1 = New System.Windows.Forms.Label
        Me.txtSummaryCFMv2 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFMv2 = New System.Windows.Forms.Label
        Me.txtSummaryCFMv1 = New DrateTix.FMerge_NumberBox
        Me.lblSummaryCFMv1 = New System.Windows.Forms.Label
        Me.lblSummaryHeader = New System.Windows.Forms.Label
        Me.Panel29 = New System.Windows.Forms.Panel
        Me.BlendPanel14 = New VbPowerPack.BlendPanel
        Me.Label228 = New System.Windows.Forms.Label
        Me.Label229 = New System.Windows.Forms.Label
        Me.Label230 = New System.Windows.Forms.Label
        Me.Label232 = New System.Windows.Forms.Label
        Me.Label233 = New System.Windows.Forms.Label
        Me.Label234 = New System.Windows.Forms.Label
        Me.Label235 = New System.Windows.Forms.Label
        Me.Label236 = New System.Windows.Forms.Label
        Me.Label238 = New System.Windows.Forms.Label
        Me.Label239 = New System.Windows.Forms.Label
        Me.Label240 = New System.Windows.Forms.Label
        Me.Label241 = New System.Windows.Forms.Label
        Me.Label242 = New System.Windows.Forms.Label
        Me.Label243 = New System.Windows.Forms.Label
        Me.Label244 = New System.Windows.Forms.Label
        Me.Label304 = New System.Windows.Forms.Label
        Me.WizardNCIPL = New DrateTix.UI.Wizard.WizardPage
        Me.Panel33 = New System.Windows.Forms.Panel
        Me.BPanelNCIPL = New VbPowerPack.BlendPanel
        Me.lblHelpCFNCIPL = New System.Windows.Forms.Label
        Me.lblMIPLSubCat = New System.Windows.Forms.Label
        Me.lblMIPLEntityHedaer = New System.Windows.Forms.Label
        Me.picBoxCFNCIPL = New System.Windows.Forms.PictureBox
        Me.txtCFNCIPLBottomTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFNCIPLBottomTotal = New System.Windows.Forms.Label
        Me.txtCFNCIPLTopTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFNCIPLTopTotal = New System.Windows.Forms.Label
        Me.btnCFNCIPLRemoveBottom = New System.Windows.Forms.Button
        Me.btnCFNCIPLBottom = New System.Windows.Forms.Button
        Me.btnCFNCIPLRemoveTop = New System.Windows.Forms.Button
        Me.btnCFNCIPLTop = New System.Windows.Forms.Button
        Me.dgCFNCIPLBottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCFNCIPLTop = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMIPLGrpHedaer = New System.Windows.Forms.Label
        Me.Panel32 = New System.Windows.Forms.Panel
        Me.BlendPanel17 = New VbPowerPack.BlendPanel
        Me.Label286 = New System.Windows.Forms.Label
        Me.Label287 = New System.Windows.Forms.Label
        Me.Label288 = New System.Windows.Forms.Label
        Me.Label290 = New System.Windows.Forms.Label
        Me.Label291 = New System.Windows.Forms.Label
        Me.Label292 = New System.Windows.Forms.Label
        Me.Label293 = New System.Windows.Forms.Label
        Me.Label294 = New System.Windows.Forms.Label
        Me.Label296 = New System.Windows.Forms.Label
        Me.Label297 = New System.Windows.Forms.Label
        Me.Label298 = New System.Windows.Forms.Label
        Me.Label299 = New System.Windows.Forms.Label
        Me.Label300 = New System.Windows.Forms.Label
        Me.Label301 = New System.Windows.Forms.Label
        Me.Label302 = New System.Windows.Forms.Label
        Me.Label303 = New System.Windows.Forms.Label
        Me.WizardNCIAcqDisp = New DrateTix.UI.Wizard.WizardPage
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.lblMIAcqDispSubCat = New System.Windows.Forms.Label
        Me.BPanelNCIAcqDisp = New VbPowerPack.BlendPanel
        Me.lblHelpCFNCIAcqDisp = New System.Windows.Forms.Label
        Me.btnNCIAcqDispRemove = New System.Windows.Forms.Button
        Me.btnNCIAcqDisp = New System.Windows.Forms.Button
        Me.picBoxNCIAcqDisp = New System.Windows.Forms.PictureBox
        Me.llblMIAcqDisp = New System.Windows.Forms.LinkLabel
        Me.txtMIAcqDispTotal = New DrateTix.FMerge_NumberBox
        Me.lblMIAcqDispTotal = New System.Windows.Forms.Label
        Me.dgMIAcqDisp = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMIAcqDispHedaer = New System.Windows.Forms.Label
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.BlendPanel13 = New VbPowerPack.BlendPanel
        Me.Label209 = New System.Windows.Forms.Label
        Me.Label210 = New System.Windows.Forms.Label
        Me.Label211 = New System.Windows.Forms.Label
        Me.Label213 = New System.Windows.Forms.Label
        Me.Label214 = New System.Windows.Forms.Label
        Me.Label215 = New System.Windows.Forms.Label
        Me.Label216 = New System.Windows.Forms.Label
        Me.Label217 = New System.Windows.Forms.Label
        Me.Label221 = New System.Windows.Forms.Label
        Me.Label222 = New System.Windows.Forms.Label
        Me.Label223 = New System.Windows.Forms.Label
        Me.Label224 = New System.Windows.Forms.Label
        Me.Label225 = New System.Windows.Forms.Label
        Me.Label226 = New System.Windows.Forms.Label
        Me.Label227 = New System.Windows.Forms.Label
        Me.Label285 = New System.Windows.Forms.Label
        Me.WizardCFNonCash2 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.lblCFNonCash2SubCat = New System.Windows.Forms.Label
        Me.BPanelCFNonCash2 = New VbPowerPack.BlendPanel
        Me.lblHelpCFNonCash2 = New System.Windows.Forms.Label
        Me.picBoxCFNonCash2 = New System.Windows.Forms.PictureBox
        Me.txtCFNonCash2ForexTotal = New DrateTix.FMerge_NumberBox
        Me.txtCFNonCash2Total = New DrateTix.FMerge_NumberBox
        Me.lblCFNonCash2Total = New System.Windows.Forms.Label
        Me.btnCFNonCash2Remove = New System.Windows.Forms.Button
        Me.btnCFNonCash2 = New System.Windows.Forms.Button
        Me.dgCFNonCash2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFNonCash2Header = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel12 = New VbPowerPack.BlendPanel
        Me.Label192 = New System.Windows.Forms.Label
        Me.Label193 = New System.Windows.Forms.Label
        Me.Label194 = New System.Windows.Forms.Label
        Me.Label196 = New System.Windows.Forms.Label
        Me.Label197 = New System.Windows.Forms.Label
        Me.Label198 = New System.Windows.Forms.Label
        Me.Label199 = New System.Windows.Forms.Label
        Me.Label200 = New System.Windows.Forms.Label
        Me.Label202 = New System.Windows.Forms.Label
        Me.Label203 = New System.Windows.Forms.Label
        Me.Label204 = New System.Windows.Forms.Label
        Me.Label205 = New System.Windows.Forms.Label
        Me.Label206 = New System.Windows.Forms.Label
        Me.Label207 = New System.Windows.Forms.Label
        Me.Label208 = New System.Windows.Forms.Label
        Me.Label284 = New System.Windows.Forms.Label
        Me.WizardCFNonCash1 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel27 = New System.Windows.Forms.Panel
        Me.lblCFNonCash1SubCat = New System.Windows.Forms.Label
        Me.BPanelCFNonCash1 = New VbPowerPack.BlendPanel
        Me.lblHelpCFNonCash1 = New System.Windows.Forms.Label
        Me.picBoxCFNonCash1 = New System.Windows.Forms.PictureBox
        Me.txtCFNonCash1Total = New DrateTix.FMerge_NumberBox
        Me.lblCFNonCash1Total = New System.Windows.Forms.Label
        Me.btnCFNonCash1Remove = New System.Windows.Forms.Button
        Me.btnCFNonCash1 = New System.Windows.Forms.Button
        Me.dgCFNonCash1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFNonCash1Header = New System.Windows.Forms.Label
        Me.Panel26 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label176 = New System.Windows.Forms.Label
        Me.Label177 = New System.Windows.Forms.Label
        Me.Label179 = New System.Windows.Forms.Label
        Me.Label180 = New System.Windows.Forms.Label
        Me.Label181 = New System.Windows.Forms.Label
        Me.Label182 = New System.Windows.Forms.Label
        Me.Label183 = New System.Windows.Forms.Label
        Me.Label185 = New System.Windows.Forms.Label
        Me.Label186 = New System.Windows.Forms.Label
        Me.Label187 = New System.Windows.Forms.Label
        Me.Label188 = New System.Windows.Forms.Label
        Me.Label189 = New System.Windows.Forms.Label
        Me.Label190 = New System.Windows.Forms.Label
        Me.Label191 = New System.Windows.Forms.Label
        Me.Label283 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.numAvrClosingRate = New DrateTix.FMerge_NumberBox
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardCFTrf3.SuspendLayout()
        Me.Panel25.SuspendLayout()
        Me.BPanelCFTrf3.SuspendLayout()
        CType(Me.picBoxCFTrf3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf3Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf3Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.WizardCFTrf2.SuspendLayout()
        Me.Panel24.SuspendLayout()
        Me.BPanelCFTrf2.SuspendLayout()
        CType(Me.picBoxCFTrf2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf2Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf2Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardCFTrf1.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.BPanelCFTrf1.SuspendLayout()
        CType(Me.picBoxCFTrf1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf1Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFTrf1Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardCFMv2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.BPanelCFMv2.SuspendLayout()
        CType(Me.picBoxCFMv2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFMv2Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFMv2Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardCFMv1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.BPanelCFMv1.SuspendLayout()
        CType(Me.picBoxCFMv1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFMv1Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFMv1Top, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardCFCatDetails.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.BPanelCFCatDetails.SuspendLayout()
        CType(Me.picBoxCFCatDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSubCatDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.BPanelSubsi.SuspendLayout()
        CType(Me.picBoxSubsi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.Panel31.SuspendLayout()
        CType(Me.picBoxIntroInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxIntroHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel16.SuspendLayout()
        Me.WizardReconciliation.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.BPanelReconciliationHelp.SuspendLayout()
        Me.BPanelReconciliationInfo.SuspendLayout()
        CType(Me.picBoxReconciliationHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxReconciliationInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel22.SuspendLayout()
        Me.BlendPanel15.SuspendLayout()
        Me.WizardSummary.SuspendLayout()
        Me.Panel30.SuspendLayout()
        Me.Panel29.SuspendLayout()
        Me.BlendPanel14.SuspendLayout()
        Me.WizardNCIPL.SuspendLayout()
        Me.Panel33.SuspendLayout()
        Me.BPanelNCIPL.SuspendLayout()
        CType(Me.picBoxCFNCIPL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFNCIPLBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFNCIPLTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel32.SuspendLayout()
        Me.BlendPanel17.SuspendLayout()
        Me.WizardNCIAcqDisp.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.BPanelNCIAcqDisp.SuspendLayout()
        CType(Me.picBoxNCIAcqDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgMIAcqDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel20.SuspendLayout()
        Me.BlendPanel13.SuspendLayout()
        Me.WizardCFNonCash2.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.BPanelCFNonCash2.SuspendLayout()
        CType(Me.picBoxCFNonCash2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFNonCash2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel12.SuspendLayout()
        Me.WizardCFNonCash1.SuspendLayout()
        Me.Panel27.SuspendLayout()
        Me.BPanelCFNonCash1.SuspendLayout()
        CType(Me.picBoxCFNonCash1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCFNonCash1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel26.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardReconciliation)
        Me.WizardStep0.Controls.Add(Me.WizardSummary)
        Me.WizardStep0.Controls.Add(Me.WizardNCIPL)
        Me.WizardStep0.Controls.Add(Me.WizardNCIAcqDisp)
        Me.WizardStep0.Controls.Add(Me.WizardCFNonCash2)
        Me.WizardStep0.Controls.Add(Me.WizardCFNonCash1)
        Me.WizardStep0.Controls.Add(Me.WizardCFTrf3)
        Me.WizardStep0.Controls.Add(Me.WizardCFTrf2)
        Me.WizardStep0.Controls.Add(Me.WizardCFTrf1)
        Me.WizardStep0.Controls.Add(Me.WizardCFMv2)
        Me.WizardStep0.Controls.Add(Me.WizardCFMv1)
        Me.WizardStep0.Controls.Add(Me.WizardCFCatDetails)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardCFCatDetails, Me.WizardCFMv1, Me.WizardCFMv2, Me.WizardCFTrf1, Me.WizardCFTrf2, Me.WizardCFTrf3, Me.WizardCFNonCash1, Me.WizardCFNonCash2, Me.WizardNCIAcqDisp, Me.WizardNCIPL, Me.WizardSummary, Me.WizardReconciliation, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardCFTrf3
        '
        Me.WizardCFTrf3.Controls.Add(Me.Panel25)
        Me.WizardCFTrf3.Controls.Add(Me.Panel17)
        Me.WizardCFTrf3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFTrf3.IsFinishPage = False
        Me.WizardCFTrf3.IsValidating = True
        Me.WizardCFTrf3.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFTrf3.Name = "WizardCFTrf3"
        Me.WizardCFTrf3.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFTrf3.TabIndex = 7
        '
        'Panel25
        '
        Me.Panel25.Controls.Add(Me.txtCFTrf3BottomForexEquityTotal)
        Me.Panel25.Controls.Add(Me.txtCFTrf3BottomForexTotal)
        Me.Panel25.Controls.Add(Me.lblCFTrf3SubCat)
        Me.Panel25.Controls.Add(Me.BPanelCFTrf3)
        Me.Panel25.Controls.Add(Me.picBoxCFTrf3)
        Me.Panel25.Controls.Add(Me.txtCFTrf3BottomEquityTotal)
        Me.Panel25.Controls.Add(Me.txtCFTrf3BottomTotal)
        Me.Panel25.Controls.Add(Me.lblCFTrf3BottomTotal)
        Me.Panel25.Controls.Add(Me.txtCFTrf3Total)
        Me.Panel25.Controls.Add(Me.lblCFTrf3Total)
        Me.Panel25.Controls.Add(Me.btnCFTrf3RemoveBottom)
        Me.Panel25.Controls.Add(Me.btnCFTrf3Bottom)
        Me.Panel25.Controls.Add(Me.btnCFTrf3RemoveTop)
        Me.Panel25.Controls.Add(Me.btnCFTrf3Top)
        Me.Panel25.Controls.Add(Me.dgCFTrf3Bottom)
        Me.Panel25.Controls.Add(Me.dgCFTrf3Top)
        Me.Panel25.Controls.Add(Me.lblCFTrf3TopHeader)
        Me.Panel25.Controls.Add(Me.lblCFTrf3BottomHeader)
        Me.Panel25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel25.Location = New System.Drawing.Point(200, 0)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(780, 428)
        Me.Panel25.TabIndex = 12
        '
        'txtCFTrf3BottomForexEquityTotal
        '
        Me.txtCFTrf3BottomForexEquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf3BottomForexEquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf3BottomForexEquityTotal.DecimalPoint = 0
        Me.txtCFTrf3BottomForexEquityTotal.Enabled = False
        Me.txtCFTrf3BottomForexEquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf3BottomForexEquityTotal.Location = New System.Drawing.Point(183, 401)
        Me.txtCFTrf3BottomForexEquityTotal.Name = "txtCFTrf3BottomForexEquityTotal"
        Me.txtCFTrf3BottomForexEquityTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrf3BottomForexEquityTotal.TabIndex = 0
        Me.txtCFTrf3BottomForexEquityTotal.TabStop = False
        Me.txtCFTrf3BottomForexEquityTotal.Text = "0"
        Me.txtCFTrf3BottomForexEquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFTrf3BottomForexEquityTotal.Visible = False
        '
        'txtCFTrf3BottomForexTotal
        '
        Me.txtCFTrf3BottomForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf3BottomForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf3BottomForexTotal.DecimalPoint = 0
        Me.txtCFTrf3BottomForexTotal.Enabled = False
        Me.txtCFTrf3BottomForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf3BottomForexTotal.Location = New System.Drawing.Point(53, 401)
        Me.txtCFTrf3BottomForexTotal.Name = "txtCFTrf3BottomForexTotal"
        Me.txtCFTrf3BottomForexTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrf3BottomForexTotal.TabIndex = 0
        Me.txtCFTrf3BottomForexTotal.TabStop = False
        Me.txtCFTrf3BottomForexTotal.Text = "0"
        Me.txtCFTrf3BottomForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFTrf3BottomForexTotal.Visible = False
        '
        'lblCFTrf3SubCat
        '
        Me.lblCFTrf3SubCat.AutoSize = True
        Me.lblCFTrf3SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf3SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFTrf3SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFTrf3SubCat.Name = "lblCFTrf3SubCat"
        Me.lblCFTrf3SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFTrf3SubCat.TabIndex = 1
        Me.lblCFTrf3SubCat.Text = "Sub Category"
        '
        'BPanelCFTrf3
        '
        Me.BPanelCFTrf3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFTrf3.Controls.Add(Me.lblHelpCFTrf3)
        Me.BPanelCFTrf3.Location = New System.Drawing.Point(133, 148)
        Me.BPanelCFTrf3.Name = "BPanelCFTrf3"
        Me.BPanelCFTrf3.Size = New System.Drawing.Size(366, 150)
        Me.BPanelCFTrf3.TabIndex = 1
        Me.BPanelCFTrf3.Visible = False
        '
        'lblHelpCFTrf3
        '
        Me.lblHelpCFTrf3.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFTrf3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFTrf3.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFTrf3.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFTrf3.Name = "lblHelpCFTrf3"
        Me.lblHelpCFTrf3.Size = New System.Drawing.Size(358, 113)
        Me.lblHelpCFTrf3.TabIndex = 1
        Me.lblHelpCFTrf3.Text = resources.GetString("lblHelpCFTrf3.Text")
        '
        'picBoxCFTrf3
        '
        Me.picBoxCFTrf3.Image = Global.ValsaNo.My.Resources.Resources.els_help_48
        Me.picBoxCFTrf3.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFTrf3.Name = "picBoxCFTrf3"
        Me.picBoxCFTrf3.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFTrf3.TabIndex = 21
        Me.picBoxCFTrf3.TabStop = False
        '
        'txtCFTrf3BottomEquityTotal
        '
        Me.txtCFTrf3BottomEquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf3BottomEquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf3BottomEquityTotal.DecimalPoint = 0
        Me.txtCFTrf3BottomEquityTotal.Enabled = False
        Me.txtCFTrf3BottomEquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf3BottomEquityTotal.Location = New System.Drawing.Point(668, 401)
        Me.txtCFTrf3BottomEquityTotal.Name = "txtCFTrf3BottomEquityTotal"
        Me.txtCFTrf3BottomEquityTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrf3BottomEquityTotal.TabIndex = 14
        Me.txtCFTrf3BottomEquityTotal.TabStop = False
        Me.txtCFTrf3BottomEquityTotal.Text = "0"
        Me.txtCFTrf3BottomEquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFTrf3BottomTotal
        '
        Me.txtCFTrf3BottomTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf3BottomTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf3BottomTotal.DecimalPoint = 0
        Me.txtCFTrf3BottomTotal.Enabled = False
        Me.txtCFTrf3BottomTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf3BottomTotal.Location = New System.Drawing.Point(560, 401)
        Me.txtCFTrf3BottomTotal.Name = "txtCFTrf3BottomTotal"
        Me.txtCFTrf3BottomTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrf3BottomTotal.TabIndex = 13
        Me.txtCFTrf3BottomTotal.TabStop = False
        Me.txtCFTrf3BottomTotal.Text = "0"
        Me.txtCFTrf3BottomTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFTrf3BottomTotal
        '
        Me.lblCFTrf3BottomTotal.AutoSize = True
        Me.lblCFTrf3BottomTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrf3BottomTotal.Location = New System.Drawing.Point(440, 404)
        Me.lblCFTrf3BottomTotal.Name = "lblCFTrf3BottomTotal"
        Me.lblCFTrf3BottomTotal.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrf3BottomTotal.TabIndex = 12
        Me.lblCFTrf3BottomTotal.Text = "(Debit)/Credit - Net"
        '
        'txtCFTrf3Total
        '
        Me.txtCFTrf3Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf3Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf3Total.DecimalPoint = 0
        Me.txtCFTrf3Total.Enabled = False
        Me.txtCFTrf3Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf3Total.Location = New System.Drawing.Point(654, 215)
        Me.txtCFTrf3Total.Name = "txtCFTrf3Total"
        Me.txtCFTrf3Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrf3Total.TabIndex = 7
        Me.txtCFTrf3Total.TabStop = False
        Me.txtCFTrf3Total.Text = "0"
        Me.txtCFTrf3Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFTrf3Total
        '
        Me.lblCFTrf3Total.AutoSize = True
        Me.lblCFTrf3Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrf3Total.Location = New System.Drawing.Point(540, 218)
        Me.lblCFTrf3Total.Name = "lblCFTrf3Total"
        Me.lblCFTrf3Total.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrf3Total.TabIndex = 6
        Me.lblCFTrf3Total.Text = "(Debit)/Credit - Net"
        '
        'btnCFTrf3RemoveBottom
        '
        Me.btnCFTrf3RemoveBottom.Location = New System.Drawing.Point(601, 241)
        Me.btnCFTrf3RemoveBottom.Name = "btnCFTrf3RemoveBottom"
        Me.btnCFTrf3RemoveBottom.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf3RemoveBottom.TabIndex = 9
        Me.btnCFTrf3RemoveBottom.Text = "Remove all"
        Me.btnCFTrf3RemoveBottom.UseVisualStyleBackColor = True
        '
        'btnCFTrf3Bottom
        '
        Me.btnCFTrf3Bottom.Location = New System.Drawing.Point(693, 241)
        Me.btnCFTrf3Bottom.Name = "btnCFTrf3Bottom"

        Call InitializeComponentPart2()
        Call InitializeComponentPart3()
        Call InitializeComponentPart4()
        Call InitializeComponentPart5()
        Call InitializeComponentPart6()
        Call InitializeComponentPart7()
        Call InitializeComponentPart8()
        Call InitializeComponentPart9()

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents Label269 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Label116 As System.Windows.Forms.Label
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents Label268 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel16 As VbPowerPack.BlendPanel
    Friend WithEvents Label262 As System.Windows.Forms.Label
    Friend WithEvents Label263 As System.Windows.Forms.Label
    Friend WithEvents Label264 As System.Windows.Forms.Label
    Friend WithEvents Label266 As System.Windows.Forms.Label
    Friend WithEvents Label271 As System.Windows.Forms.Label
    Friend WithEvents Label272 As System.Windows.Forms.Label
    Friend WithEvents Label273 As System.Windows.Forms.Label
    Friend WithEvents Label274 As System.Windows.Forms.Label
    Friend WithEvents Label276 As System.Windows.Forms.Label
    Friend WithEvents Label277 As System.Windows.Forms.Label
    Friend WithEvents Label278 As System.Windows.Forms.Label
    Friend WithEvents Label279 As System.Windows.Forms.Label
    Friend WithEvents Label280 As System.Windows.Forms.Label
    Friend WithEvents Label281 As System.Windows.Forms.Label
    Friend WithEvents Label282 As System.Windows.Forms.Label
    Friend WithEvents Label306 As System.Windows.Forms.Label
    Friend WithEvents BPanelReconciliationHelp As VbPowerPack.BlendPanel
    Friend WithEvents lblHelpCFReconciliation As System.Windows.Forms.Label
    Friend WithEvents BlendPanel15 As VbPowerPack.BlendPanel
    Friend WithEvents Label245 As System.Windows.Forms.Label
    Friend WithEvents Label246 As System.Windows.Forms.Label
    Friend WithEvents Label247 As System.Windows.Forms.Label
    Friend WithEvents Label249 As System.Windows.Forms.Label
    Friend WithEvents Label250 As System.Windows.Forms.Label
    Friend WithEvents Label251 As System.Windows.Forms.Label
    Friend WithEvents Label252 As System.Windows.Forms.Label
    Friend WithEvents Label253 As System.Windows.Forms.Label
    Friend WithEvents Label255 As System.Windows.Forms.Label
    Friend WithEvents Label256 As System.Windows.Forms.Label
    Friend WithEvents Label257 As System.Windows.Forms.Label
    Friend WithEvents Label258 As System.Windows.Forms.Label
    Friend WithEvents Label259 As System.Windows.Forms.Label
    Friend WithEvents Label260 As System.Windows.Forms.Label
    Friend WithEvents Label261 As System.Windows.Forms.Label
    Friend WithEvents Label305 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel14 As VbPowerPack.BlendPanel
    Friend WithEvents Label228 As System.Windows.Forms.Label
    Friend WithEvents Label229 As System.Windows.Forms.Label
    Friend WithEvents Label230 As System.Windows.Forms.Label
    Friend WithEvents Label232 As System.Windows.Forms.Label
    Friend WithEvents Label233 As System.Windows.Forms.Label
    Friend WithEvents Label234 As System.Windows.Forms.Label
    Friend WithEvents Label235 As System.Windows.Forms.Label
    Friend WithEvents Label236 As System.Windows.Forms.Label
    Friend WithEvents Label238 As System.Windows.Forms.Label
    Friend WithEvents Label239 As System.Windows.Forms.Label
    Friend WithEvents Label240 As System.Windows.Forms.Label
    Friend WithEvents Label241 As System.Windows.Forms.Label
    Friend WithEvents Label242 As System.Windows.Forms.Label
    Friend WithEvents Label243 As System.Windows.Forms.Label
    Friend WithEvents Label244 As System.Windows.Forms.Label
    Friend WithEvents Label304 As System.Windows.Forms.Label
    Friend WithEvents Panel33 As System.Windows.Forms.Panel
    Friend WithEvents BPanelNCIPL As VbPowerPack.BlendPanel
    Friend WithEvents lblHelpCFNCIPL As System.Windows.Forms.Label
    Friend WithEvents lblMIPLSubCat As System.Windows.Forms.Label
    Friend WithEvents lblMIPLEntityHedaer As System.Windows.Forms.Label
    Friend WithEvents picBoxCFNCIPL As System.Windows.Forms.PictureBox
    Friend WithEvents txtCFNCIPLBottomTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCFNCIPLBottomTotal As System.Windows.Forms.Label
    Friend WithEvents txtCFNCIPLTopTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCFNCIPLTopTotal As System.Windows.Forms.Label
    Friend WithEvents btnCFNCIPLRemoveBottom As System.Windows.Forms.Button
    Friend WithEvents btnCFNCIPLBottom As System.Windows.Forms.Button
    Friend WithEvents btnCFNCIPLRemoveTop As System.Windows.Forms.Button
    Friend WithEvents btnCFNCIPLTop As System.Windows.Forms.Button
    Friend WithEvents dgCFNCIPLBottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCFNCIPLTop As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblMIPLGrpHedaer As System.Windows.Forms.Label
    Friend WithEvents Panel32 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel17 As VbPowerPack.BlendPanel
    Friend WithEvents Label286 As System.Windows.Forms.Label
    Friend WithEvents Label287 As System.Windows.Forms.Label
    Friend WithEvents Label288 As System.Windows.Forms.Label
    Friend WithEvents Label290 As System.Windows.Forms.Label
    Friend WithEvents Label291 As System.Windows.Forms.Label
    Friend WithEvents Label292 As System.Windows.Forms.Label
    Friend WithEvents Label293 As System.Windows.Forms.Label
    Friend WithEvents Label294 As System.Windows.Forms.Label
    Friend WithEvents Label296 As System.Windows.Forms.Label
    Friend WithEvents Label297 As System.Windows.Forms.Label
    Friend WithEvents Label298 As System.Windows.Forms.Label
    Friend WithEvents Label299 As System.Windows.Forms.Label
    Friend WithEvents Label300 As System.Windows.Forms.Label
    Friend WithEvents Label301 As System.Windows.Forms.Label
    Friend WithEvents Label302 As System.Windows.Forms.Label
    Friend WithEvents Label303 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel13 As VbPowerPack.BlendPanel
    Friend WithEvents Label209 As System.Windows.Forms.Label
    Friend WithEvents Label210 As System.Windows.Forms.Label
    Friend WithEvents Label211 As System.Windows.Forms.Label
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents Label214 As System.Windows.Forms.Label
    Friend WithEvents Label215 As System.Windows.Forms.Label
    Friend WithEvents Label216 As System.Windows.Forms.Label
    Friend WithEvents Label217 As System.Windows.Forms.Label
    Friend WithEvents Label221 As System.Windows.Forms.Label
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Label223 As System.Windows.Forms.Label
    Friend WithEvents Label224 As System.Windows.Forms.Label
    Friend WithEvents Label225 As System.Windows.Forms.Label
    Friend WithEvents Label226 As System.Windows.Forms.Label
    Friend WithEvents Label227 As System.Windows.Forms.Label
    Friend WithEvents Label285 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel12 As VbPowerPack.BlendPanel
    Friend WithEvents Label192 As System.Windows.Forms.Label
    Friend WithEvents Label193 As System.Windows.Forms.Label
    Friend WithEvents Label194 As System.Windows.Forms.Label
    Friend WithEvents Label196 As System.Windows.Forms.Label
    Friend WithEvents Label197 As System.Windows.Forms.Label
    Friend WithEvents Label198 As System.Windows.Forms.Label
    Friend WithEvents Label199 As System.Windows.Forms.Label
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents Label203 As System.Windows.Forms.Label
    Friend WithEvents Label204 As System.Windows.Forms.Label
    Friend WithEvents Label205 As System.Windows.Forms.Label
    Friend WithEvents Label206 As System.Windows.Forms.Label
    Friend WithEvents Label207 As System.Windows.Forms.Label
    Friend WithEvents Label208 As System.Windows.Forms.Label
    Friend WithEvents Label284 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel11 As VbPowerPack.BlendPanel
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents Label177 As System.Windows.Forms.Label
    Friend WithEvents Label179 As System.Windows.Forms.Label
    Friend WithEvents Label180 As System.Windows.Forms.Label
    Friend WithEvents Label181 As System.Windows.Forms.Label
    Friend WithEvents Label182 As System.Windows.Forms.Label
    Friend WithEvents Label183 As System.Windows.Forms.Label
    Friend WithEvents Label185 As System.Windows.Forms.Label
    Friend WithEvents Label186 As System.Windows.Forms.Label
    Friend WithEvents Label187 As System.Windows.Forms.Label
    Friend WithEvents Label188 As System.Windows.Forms.Label
    Friend WithEvents Label189 As System.Windows.Forms.Label
    Friend WithEvents Label190 As System.Windows.Forms.Label
    Friend WithEvents Label191 As System.Windows.Forms.Label
    Friend WithEvents Label283 As System.Windows.Forms.Label
End Class
