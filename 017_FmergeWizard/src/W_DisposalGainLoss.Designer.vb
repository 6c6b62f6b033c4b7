Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardRemainShares = New DrateTix.UI.Wizard.WizardPage
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.lblRemainRemeasureGainLoss = New System.Windows.Forms.Label
        Me.cboRemainRemeasureGainLoss = New DrateTix.FMerge_LookUp
        Me.btnRemainPostAcqEquity = New System.Windows.Forms.Button
        Me.btnRemainGainRemeasurement = New System.Windows.Forms.Button
        Me.btnRemainPostAcqReserve = New System.Windows.Forms.Button
        Me.btnRemainCOI = New System.Windows.Forms.Button
        Me.btnFairValueRemain = New System.Windows.Forms.Button
        Me.numRemainTotalGainRemeasurementAmt = New DrateTix.FMerge_NumberBox
        Me.numRemainTotalCarryAmt = New DrateTix.FMerge_NumberBox
        Me.numRemainPostAcqEquity = New DrateTix.FMerge_NumberBox
        Me.numRemainGainRemeasurement = New DrateTix.FMerge_NumberBox
        Me.numRemainImpairmentGoodwill = New DrateTix.FMerge_NumberBox
        Me.numRemainPostAcqReserve = New DrateTix.FMerge_NumberBox
        Me.numRemainCOI = New DrateTix.FMerge_NumberBox
        Me.numFairValueRemain = New DrateTix.FMerge_NumberBox
        Me.lblRemainTotalGainRemeasurementAmt = New System.Windows.Forms.Label
        Me.lblRemainPostAcqEquity = New System.Windows.Forms.Label
        Me.lblRemainGainRemeasurement = New System.Windows.Forms.Label
        Me.lblRemainImpairmentGoodwill = New System.Windows.Forms.Label
        Me.lblRemainPostAcqReserve = New System.Windows.Forms.Label
        Me.lblRemainCOI = New System.Windows.Forms.Label
        Me.lblCarryingAmt = New System.Windows.Forms.Label
        Me.lblFairValueRemain = New System.Windows.Forms.Label
        Me.lblInvestmentAssociates = New System.Windows.Forms.Label
        Me.cboInvestmentAssociates = New DrateTix.FMerge_LookUp
        Me.lblRemainSharesSelectAcc = New System.Windows.Forms.Label
        Me.lblRemainSharesSelectAccLine = New System.Windows.Forms.Label
        Me.lblRemainSharesText = New System.Windows.Forms.Label
        Me.lblRemainSharesHeader = New System.Windows.Forms.Label
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label154 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label134 = New System.Windows.Forms.Label
        Me.Label143 = New System.Windows.Forms.Label
        Me.Label144 = New System.Windows.Forms.Label
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.rbtnManual = New System.Windows.Forms.RadioButton
        Me.rbtnAuto = New System.Windows.Forms.RadioButton
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.lblGainLossInvestmentSubsiSign = New System.Windows.Forms.Label
        Me.lblGainLossDisposalSign = New System.Windows.Forms.Label
        Me.btnGoodwillAcqReport = New VbPowerPack.ImageButton
        Me.lblGainLossInvestmentSubsi = New System.Windows.Forms.Label
        Me.cboGainLossInvestmentSubsi = New DrateTix.FMerge_LookUp
        Me.lblAmortisationReserveConsolidation = New System.Windows.Forms.Label
        Me.lblTotalGoodwillAcq = New System.Windows.Forms.Label
        Me.lblAccImpairmentGoodwill = New System.Windows.Forms.Label
        Me.lblGoodwillAcqCode = New System.Windows.Forms.Label
        Me.cboAccImpairmentGoodwill = New DrateTix.FMerge_LookUp
        Me.cboGoodwillAcq = New DrateTix.FMerge_LookUp
        Me.btnUpdatePostAcqIncome = New System.Windows.Forms.Button
        Me.btnUpdateGainRemeasurement = New System.Windows.Forms.Button
        Me.txtGoodwillOnAcquisition = New DrateTix.FMerge_NumberBox
        Me.lblGoodwillAcquisition = New System.Windows.Forms.Label
        Me.txtPostAcqEquityInterest = New DrateTix.FMerge_NumberBox
        Me.txtGainLossRemeaurement = New DrateTix.FMerge_NumberBox
        Me.lblPostAcqEquityInterest = New System.Windows.Forms.Label
        Me.lblGainLossRemeasurement = New System.Windows.Forms.Label
        Me.lblSelectPreSubsiCOA = New System.Windows.Forms.Label
        Me.lblSelectPreSubsiCOALine = New System.Windows.Forms.Label
        Me.lblRealisedDisposal = New System.Windows.Forms.Label
        Me.cboRealised = New DrateTix.FMerge_LookUp
        Me.lblGainLossDisposal = New System.Windows.Forms.Label
        Me.cboOtherIncome = New DrateTix.FMerge_LookUp
        Me.numAmortised = New DrateTix.FMerge_NumberBox
        Me.lblImpairmentGoodwill = New System.Windows.Forms.Label
        Me.cboAmortised = New DrateTix.FMerge_LookUp
        Me.lblSelectOtherCOA = New System.Windows.Forms.Label
        Me.lblSelectOtherCOALine = New System.Windows.Forms.Label
        Me.lblSelecAdditionalCOA = New System.Windows.Forms.Label
        Me.lblSelecAdditionalCOALine = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label152 = New System.Windows.Forms.Label
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.WizardDisposalII = New DrateTix.UI.Wizard.WizardPage
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Label137 = New System.Windows.Forms.Label
        Me.numDispAvrRate = New DrateTix.FMerge_NumberBox
        Me.numDispAvrDesc = New DrateTix.FMerge_TextBox
        Me.numDispAvrCode = New DrateTix.FMerge_TextBox
        Me.Label138 = New System.Windows.Forms.Label
        Me.numDispClosingRate = New DrateTix.FMerge_NumberBox
        Me.numDispClosingDesc = New DrateTix.FMerge_TextBox
        Me.numDispClosingCode = New DrateTix.FMerge_TextBox
        Me.dgDisposalII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label104 = New System.Windows.Forms.Label
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label151 = New System.Windows.Forms.Label
        Me.Label173 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label107 = New System.Windows.Forms.Label
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label112 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.WizardDisposalI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.chkDisposalProceed = New System.Windows.Forms.CheckBox
        Me.Label114 = New System.Windows.Forms.Label
        Me.numDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.dgDisposalI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label94 = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label150 = New System.Windows.Forms.Label
        Me.Label172 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.WizardAcquisitionII = New DrateTix.UI.Wizard.WizardPage
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.lblAcquisitionIINote = New System.Windows.Forms.Label
        Me.Label135 = New System.Windows.Forms.Label
        Me.numAcqAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAcqAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAcqAvrCode = New DrateTix.FMerge_TextBox
        Me.Label136 = New System.Windows.Forms.Label
        Me.numAcqClosingRate = New DrateTix.FMerge_NumberBox
        Me.numAcqClosingDesc = New DrateTix.FMerge_TextBox
        Me.numAcqClosingCode = New DrateTix.FMerge_TextBox
        Me.dgAcquisitionII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblAcquisitionIIHeader = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label149 = New System.Windows.Forms.Label
        Me.Label171 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.WizardAcquisitionI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label139 = New System.Windows.Forms.Label
        Me.dgAcquisitionI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label43 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label148 = New System.Windows.Forms.Label
        Me.Label170 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.WizardShareIssue = New DrateTix.UI.Wizard.WizardPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.chkShareCheck = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.numShareholding = New DrateTix.FMerge_NumberBox
        Me.dgShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label169 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.numTotalCOIShareAcq = New DrateTix.FMerge_NumberBox
        Me.lblTotalSubsiSharePurchase = New System.Windows.Forms.Label
        Me.numSubsiSharePurchase = New DrateTix.FMerge_NumberBox
        Me.dgSubsidiary = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkSubsiCostCheck = New System.Windows.Forms.CheckBox
        Me.lblInvSubsiHeader = New System.Windows.Forms.Label
        Me.lblTotalShareDisposeInfo = New System.Windows.Forms.Label
        Me.numCost = New DrateTix.FMerge_NumberBox
        Me.chkCostCheck = New System.Windows.Forms.CheckBox
        Me.numSharePurchase = New DrateTix.FMerge_NumberBox
        Me.numInvestmentCost = New DrateTix.FMerge_NumberBox
        Me.dgInvestment = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label33 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label168 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.txtOCIEntry = New DrateTix.FMerge_TextBox
        Me.txtJournal = New DrateTix.FMerge_TextBox
        Me.lblOCI = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.lblAggregateTitle = New System.Windows.Forms.Label
        Me.Label142 = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lbldate = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label147 = New System.Windows.Forms.Label
        Me.Label167 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label145 = New System.Windows.Forms.Label
        Me.Label166 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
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
        Me.lblRemainRsltGainRemeasurement = New System.Windows.Forms.Label
        Me.txtRemainRsltGainRemeasurement = New DrateTix.FMerge_TextBox
        Me.dgOCIResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblOCIItem = New System.Windows.Forms.Label
        Me.txtOCIItem = New DrateTix.FMerge_TextBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.dgJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label141 = New System.Windows.Forms.Label
        Me.Label140 = New System.Windows.Forms.Label
        Me.txtAcquisition = New DrateTix.FMerge_TextBox
        Me.Label132 = New System.Windows.Forms.Label
        Me.Label131 = New System.Windows.Forms.Label
        Me.Label130 = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label125 = New System.Windows.Forms.Label
        Me.Label124 = New System.Windows.Forms.Label
        Me.txtDisposalGroup = New DrateTix.FMerge_TextBox
        Me.txtPostAcqReserveEquity = New DrateTix.FMerge_TextBox
        Me.txtAmortised = New DrateTix.FMerge_TextBox
        Me.txtRemeasurement = New DrateTix.FMerge_TextBox
        Me.txtDisposalCompany = New DrateTix.FMerge_TextBox
        Me.txtCostofInvestment = New DrateTix.FMerge_TextBox
        Me.txtDisposalProceed = New DrateTix.FMerge_TextBox
        Me.Label123 = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label64 = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label156 = New System.Windows.Forms.Label
        Me.Label177 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.WizardOCI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.btnOtherGoodwillOCI = New System.Windows.Forms.Button
        Me.btnReserveOCI = New System.Windows.Forms.Button
        Me.btnWriteOffOCI = New System.Windows.Forms.Button
        Me.cboMI_PL = New DrateTix.FMerge_LookUp
        Me.lblMIPL = New System.Windows.Forms.Label
        Me.numOCINCITotal = New DrateTix.FMerge_NumberBox
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox
        Me.chkOverwrite = New System.Windows.Forms.CheckBox
        Me.numOCIPercentage = New DrateTix.FMerge_NumberBox
        Me.lblPercentageOCI = New System.Windows.Forms.Label
        Me.chkOCINCIManualInput = New System.Windows.Forms.CheckBox
        Me.btnOtherGoodwill = New VbPowerPack.ImageButton
        Me.btnReserve = New VbPowerPack.ImageButton
        Me.btnWriteOff = New VbPowerPack.ImageButton
        Me.lblNCI = New System.Windows.Forms.Label
        Me.numOtherGoodwillNCI = New DrateTix.FMerge_NumberBox
        Me.numReserveNCI = New DrateTix.FMerge_NumberBox
        Me.numWriteOffNCI = New DrateTix.FMerge_NumberBox
        Me.lblTax = New System.Windows.Forms.Label
        Me.numOtherGoodwillTax = New DrateTix.FMerge_NumberBox
        Me.numReserveTax = New DrateTix.FMerge_NumberBox
        Me.numWriteOffTax = New DrateTix.FMerge_NumberBox
        Me.lblGainLossNCIPortion = New System.Windows.Forms.Label
        Me.lblOCISubCat = New System.Windows.Forms.Label
        Me.cboOtherGoodwillOCISub = New DrateTix.FMerge_LookUp
        Me.cboReserveOCISub = New DrateTix.FMerge_LookUp
        Me.cboWriteOffOCISub = New DrateTix.FMerge_LookUp
        Me.cboOtherGoodwill = New DrateTix.FMerge_LookUp
        Me.numOtherGoodwill = New DrateTix.FMerge_NumberBox
        Me.numReserve = New DrateTix.FMerge_NumberBox
        Me.numWriteOff = New DrateTix.FMerge_NumberBox
        Me.cboReserve = New DrateTix.FMerge_LookUp
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.cboGoodwill = New DrateTix.FMerge_LookUp
        Me.lblSelectOCICode = New System.Windows.Forms.Label
        Me.lblSelectOCICodeLine = New System.Windows.Forms.Label
        Me.lblOCITitle = New System.Windows.Forms.Label
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.BlendPanel12 = New VbPowerPack.BlendPanel
        Me.Label155 = New System.Windows.Forms.Label
        Me.Label176 = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label153 = New System.Windows.Forms.Label
        Me.Label163 = New System.Windows.Forms.Label
        Me.Label164 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.numAvrClosingRate = New DrateTix.FMerge_NumberBox
        Me.btnRemainGainRecognised = New System.Windows.Forms.Button
        Me.numRemainGainRecognised = New DrateTix.FMerge_NumberBox
        Me.lblRemainGainRecognised = New System.Windows.Forms.Label
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardRemainShares.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardDisposalII.SuspendLayout()
        Me.Panel17.SuspendLayout()
        CType(Me.dgDisposalII, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel18.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.WizardDisposalI.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.dgDisposalI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel15.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.WizardAcquisitionII.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardAcquisitionI.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardShareIssue.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardInvestment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgSubsidiary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardOCI.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.BlendPanel12.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardRemainShares)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardDisposalII)
        Me.WizardStep0.Controls.Add(Me.WizardDisposalI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardOCI)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardDisposalI, Me.WizardDisposalII, Me.WizardCOA, Me.WizardRemainShares, Me.WizardOCI, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardRemainShares
        '
        Me.WizardRemainShares.Controls.Add(Me.Panel21)
        Me.WizardRemainShares.Controls.Add(Me.Panel20)
        Me.WizardRemainShares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardRemainShares.IsFinishPage = False
        Me.WizardRemainShares.IsValidating = True
        Me.WizardRemainShares.Location = New System.Drawing.Point(0, 0)
        Me.WizardRemainShares.Name = "WizardRemainShares"
        Me.WizardRemainShares.Size = New System.Drawing.Size(980, 428)
        Me.WizardRemainShares.TabIndex = 9
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.btnRemainGainRecognised)
        Me.Panel21.Controls.Add(Me.numRemainGainRecognised)
        Me.Panel21.Controls.Add(Me.lblRemainGainRecognised)
        Me.Panel21.Controls.Add(Me.lblRemainRemeasureGainLoss)
        Me.Panel21.Controls.Add(Me.cboRemainRemeasureGainLoss)
        Me.Panel21.Controls.Add(Me.btnRemainPostAcqEquity)
        Me.Panel21.Controls.Add(Me.btnRemainGainRemeasurement)
        Me.Panel21.Controls.Add(Me.btnRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.btnRemainCOI)
        Me.Panel21.Controls.Add(Me.btnFairValueRemain)
        Me.Panel21.Controls.Add(Me.numRemainTotalGainRemeasurementAmt)
        Me.Panel21.Controls.Add(Me.numRemainTotalCarryAmt)
        Me.Panel21.Controls.Add(Me.numRemainPostAcqEquity)
        Me.Panel21.Controls.Add(Me.numRemainGainRemeasurement)
        Me.Panel21.Controls.Add(Me.numRemainImpairmentGoodwill)
        Me.Panel21.Controls.Add(Me.numRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.numRemainCOI)
        Me.Panel21.Controls.Add(Me.numFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblRemainTotalGainRemeasurementAmt)
        Me.Panel21.Controls.Add(Me.lblRemainPostAcqEquity)
        Me.Panel21.Controls.Add(Me.lblRemainGainRemeasurement)
        Me.Panel21.Controls.Add(Me.lblRemainImpairmentGoodwill)
        Me.Panel21.Controls.Add(Me.lblRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.lblRemainCOI)
        Me.Panel21.Controls.Add(Me.lblCarryingAmt)
        Me.Panel21.Controls.Add(Me.lblFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblInvestmentAssociates)
        Me.Panel21.Controls.Add(Me.cboInvestmentAssociates)
        Me.Panel21.Controls.Add(Me.lblRemainSharesSelectAcc)
        Me.Panel21.Controls.Add(Me.lblRemainSharesSelectAccLine)
        Me.Panel21.Controls.Add(Me.lblRemainSharesText)
        Me.Panel21.Controls.Add(Me.lblRemainSharesHeader)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel21.Location = New System.Drawing.Point(200, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(780, 428)
        Me.Panel21.TabIndex = 12
        '
        'lblRemainRemeasureGainLoss
        '
        Me.lblRemainRemeasureGainLoss.AutoSize = True
        Me.lblRemainRemeasureGainLoss.Location = New System.Drawing.Point(25, 114)
        Me.lblRemainRemeasureGainLoss.Name = "lblRemainRemeasureGainLoss"
        Me.lblRemainRemeasureGainLoss.Size = New System.Drawing.Size(142, 13)
        Me.lblRemainRemeasureGainLoss.TabIndex = 7
        Me.lblRemainRemeasureGainLoss.Text = "Remeasurement Gain/(Loss)"
        '
        'cboRemainRemeasureGainLoss
        '
        Me.cboRemainRemeasureGainLoss.AddFormDescription = "Chart Of Account"
        Me.cboRemainRemeasureGainLoss.AddFormName = "M_COA_LevelFour"
        Me.cboRemainRemeasureGainLoss.AllowTextValidating = True
        Me.cboRemainRemeasureGainLoss.assemblyName = "ObreRix"
        Me.cboRemainRemeasureGainLoss.BackColor = System.Drawing.Color.Transparent
        Me.cboRemainRemeasureGainLoss.ConnectionString = Nothing
        Me.cboRemainRemeasureGainLoss.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRemainRemeasureGainLoss.DecimalPoint = 0
        Me.cboRemainRemeasureGainLoss.IncludeField = Nothing
        Me.cboRemainRemeasureGainLoss.IncludeID = False
        Me.cboRemainRemeasureGainLoss.Location = New System.Drawing.Point(325, 110)
        Me.cboRemainRemeasureGainLoss.LookupDataBinding = Nothing
        Me.cboRemainRemeasureGainLoss.MaxLength = Nothing
        Me.cboRemainRemeasureGainLoss.Name = "cboRemainRemeasureGainLoss"
        Me.cboRemainRemeasureGainLoss.OrderBy = Nothing
        Me.cboRemainRemeasureGainLoss.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRemainRemeasureGainLoss.ReturnValue = Nothing
        Me.cboRemainRemeasureGainLoss.RowsPerPage = 0
        Me.cboRemainRemeasureGainLoss.SetQuerry = Nothing
        Me.cboRemainRemeasureGainLoss.Size = New System.Drawing.Size(269, 21)
        Me.cboRemainRemeasureGainLoss.StarRankingField = Nothing
        Me.cboRemainRemeasureGainLoss.TabIndex = 8
        Me.cboRemainRemeasureGainLoss.WhereClause = Nothing
        '
        'btnRemainPostAcqEquity
        '
        Me.btnRemainPostAcqEquity.Location = New System.Drawing.Point(609, 322)
        Me.btnRemainPostAcqEquity.Name = "btnRemainPostAcqEquity"
        Me.btnRemainPostAcqEquity.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqEquity.TabIndex = 29
        Me.btnRemainPostAcqEquity.Text = "Update"
        Me.btnRemainPostAcqEquity.UseVisualStyleBackColor = True
        '
        'btnRemainGainRemeasurement
        '
        Me.btnRemainGainRemeasurement.Location = New System.Drawing.Point(609, 295)
        Me.btnRemainGainRemeasurement.Name = "btnRemainGainRemeasurement"
        Me.btnRemainGainRemeasurement.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainGainRemeasurement.TabIndex = 26
        Me.btnRemainGainRemeasurement.Text = "Update"
        Me.btnRemainGainRemeasurement.UseVisualStyleBackColor = True
        '
        'btnRemainPostAcqReserve
        '
        Me.btnRemainPostAcqReserve.Location = New System.Drawing.Point(609, 244)
        Me.btnRemainPostAcqReserve.Name = "btnRemainPostAcqReserve"
        Me.btnRemainPostAcqReserve.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqReserve.TabIndex = 21
        Me.btnRemainPostAcqReserve.Text = "Update"
        Me.btnRemainPostAcqReserve.UseVisualStyleBackColor = True
        '
        'btnRemainCOI
        '
        Me.btnRemainCOI.Location = New System.Drawing.Point(609, 192)
        Me.btnRemainCOI.Name = "btnRemainCOI"
        Me.btnRemainCOI.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainCOI.TabIndex = 15
        Me.btnRemainCOI.Text = "Update"
        Me.btnRemainCOI.UseVisualStyleBackColor = True
        '
        'btnFairValueRemain
        '
        Me.btnFairValueRemain.Location = New System.Drawing.Point(609, 139)
        Me.btnFairValueRemain.Name = "btnFairValueRemain"
        Me.btnFairValueRemain.Size = New System.Drawing.Size(75, 23)
        Me.btnFairValueRemain.TabIndex = 11
        Me.btnFairValueRemain.Text = "Update"
        Me.btnFairValueRemain.UseVisualStyleBackColor = True
        '
        'numRemainTotalGainRemeasurementAmt
        '
        Me.numRemainTotalGainRemeasurementAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalGainRemeasurementAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalGainRemeasurementAmt.DecimalPoint = 0
        Me.numRemainTotalGainRemeasurementAmt.Enabled = False
        Me.numRemainTotalGainRemeasurementAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalGainRemeasurementAmt.Location = New System.Drawing.Point(448, 375)
        Me.numRemainTotalGainRemeasurementAmt.Name = "numRemainTotalGainRemeasurementAmt"
        Me.numRemainTotalGainRemeasurementAmt.ReadOnly = True
        Me.numRemainTotalGainRemeasurementAmt.Size = New System.Drawing.Size(146, 21)
        Me.numRemainTotalGainRemeasurementAmt.TabIndex = 32
        Me.numRemainTotalGainRemeasurementAmt.Text = "0"
        Me.numRemainTotalGainRemeasurementAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainTotalCarryAmt
        '
        Me.numRemainTotalCarryAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalCarryAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalCarryAmt.DecimalPoint = 0
        Me.numRemainTotalCarryAmt.Enabled = False
        Me.numRemainTotalCarryAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalCarryAmt.Location = New System.Drawing.Point(448, 349)
        Me.numRemainTotalCarryAmt.Name = "numRemainTotalCarryAmt"
        Me.numRemainTotalCarryAmt.ReadOnly = True
        Me.numRemainTotalCarryAmt.Size = New System.Drawing.Size(146, 21)
        Me.numRemainTotalCarryAmt.TabIndex = 30
        Me.numRemainTotalCarryAmt.Text = "0"
        Me.numRemainTotalCarryAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqEquity
        '
        Me.numRemainPostAcqEquity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqEquity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqEquity.DecimalPoint = 0
        Me.numRemainPostAcqEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqEquity.Location = New System.Drawing.Point(448, 323)
        Me.numRemainPostAcqEquity.Name = "numRemainPostAcqEquity"
        Me.numRemainPostAcqEquity.Size = New System.Drawing.Size(146, 21)
        Me.numRemainPostAcqEquity.TabIndex = 28
        Me.numRemainPostAcqEquity.Text = "0"
        Me.numRemainPostAcqEquity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainGainRemeasurement
        '
        Me.numRemainGainRemeasurement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainGainRemeasurement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainGainRemeasurement.DecimalPoint = 0
        Me.numRemainGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainGainRemeasurement.Location = New System.Drawing.Point(448, 297)
        Me.numRemainGainRemeasurement.Name = "numRemainGainRemeasurement"
        Me.numRemainGainRemeasurement.Size = New System.Drawing.Size(146, 21)
        Me.numRemainGainRemeasurement.TabIndex = 25
        Me.numRemainGainRemeasurement.Text = "0"
        Me.numRemainGainRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainImpairmentGoodwill
        '
        Me.numRemainImpairmentGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainImpairmentGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainImpairmentGoodwill.DecimalPoint = 0
        Me.numRemainImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainImpairmentGoodwill.Location = New System.Drawing.Point(448, 271)
        Me.numRemainImpairmentGoodwill.Name = "numRemainImpairmentGoodwill"
        Me.numRemainImpairmentGoodwill.Size = New System.Drawing.Size(146, 21)
        Me.numRemainImpairmentGoodwill.TabIndex = 23
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqReserve
        '
        Me.numRemainPostAcqReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserve.DecimalPoint = 0
        Me.numRemainPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserve.Location = New System.Drawing.Point(448, 245)
        Me.numRemainPostAcqReserve.Name = "numRemainPostAcqReserve"
        Me.numRemainPostAcqReserve.Size = New System.Drawing.Size(146, 21)
        Me.numRemainPostAcqReserve.TabIndex = 20
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainCOI
        '
        Me.numRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainCOI.DecimalPoint = 0
        Me.numRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainCOI.Location = New System.Drawing.Point(448, 193)
        Me.numRemainCOI.Name = "numRemainCOI"
        Me.numRemainCOI.Size = New System.Drawing.Size(146, 21)
        Me.numRemainCOI.TabIndex = 14
        Me.numRemainCOI.Text = "0"
        Me.numRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFairValueRemain
        '
        Me.numFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numFairValueRemain.DecimalPoint = 0
        Me.numFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueRemain.Location = New System.Drawing.Point(448, 141)
        Me.numFairValueRemain.Name = "numFairValueRemain"
        Me.numFairValueRemain.Size = New System.Drawing.Size(146, 21)
        Me.numFairValueRemain.TabIndex = 10
        Me.numFairValueRemain.Text = "0"
        Me.numFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalGainRemeasurementAmt
        '
        Me.lblRemainTotalGainRemeasurementAmt.AutoSize = True
        Me.lblRemainTotalGainRemeasurementAmt.Location = New System.Drawing.Point(25, 379)
        Me.lblRemainTotalGainRemeasurementAmt.Name = "lblRemainTotalGainRemeasurementAmt"
        Me.lblRemainTotalGainRemeasurementAmt.Size = New System.Drawing.Size(253, 13)
        Me.lblRemainTotalGainRemeasurementAmt.TabIndex = 31
        Me.lblRemainTotalGainRemeasurementAmt.Text = "Gain/(Loss) on remeasurement on remaining shares"
        '
        'lblRemainPostAcqEquity
        '
        Me.lblRemainPostAcqEquity.AutoSize = True
        Me.lblRemainPostAcqEquity.Location = New System.Drawing.Point(54, 327)
        Me.lblRemainPostAcqEquity.Name = "lblRemainPostAcqEquity"
        Me.lblRemainPostAcqEquity.Size = New System.Drawing.Size(338, 13)
        Me.lblRemainPostAcqEquity.TabIndex = 27
        Me.lblRemainPostAcqEquity.Text = "Add: Post acquisition reserve of equity held prior to subsidiary status"
        '
        'lblRemainGainRemeasurement
        '
        Me.lblRemainGainRemeasurement.AutoSize = True
        Me.lblRemainGainRemeasurement.Location = New System.Drawing.Point(54, 301)
        Me.lblRemainGainRemeasurement.Name = "lblRemainGainRemeasurement"
        Me.lblRemainGainRemeasurement.Size = New System.Drawing.Size(299, 13)
        Me.lblRemainGainRemeasurement.TabIndex = 24
        Me.lblRemainGainRemeasurement.Text = "Add: Gain/(Loss) on remeasurement gain (Remaining Shares)"
        '
        'lblRemainImpairmentGoodwill
        '
        Me.lblRemainImpairmentGoodwill.AutoSize = True
        Me.lblRemainImpairmentGoodwill.Location = New System.Drawing.Point(54, 275)
        Me.lblRemainImpairmentGoodwill.Name = "lblRemainImpairmentGoodwill"
        Me.lblRemainImpairmentGoodwill.Size = New System.Drawing.Size(346, 13)
        Me.lblRemainImpairmentGoodwill.TabIndex = 22
        Me.lblRemainImpairmentGoodwill.Text = "Less: Impairment of goodwil/(Amortisation of reserve on consolidation)"
        '
        'lblRemainPostAcqReserve
        '
        Me.lblRemainPostAcqReserve.AutoSize = True
        Me.lblRemainPostAcqReserve.Location = New System.Drawing.Point(54, 249)
        Me.lblRemainPostAcqReserve.Name = "lblRemainPostAcqReserve"
        Me.lblRemainPostAcqReserve.Size = New System.Drawing.Size(147, 13)
        Me.lblRemainPostAcqReserve.TabIndex = 19
        Me.lblRemainPostAcqReserve.Text = "Add: Post acquisition reserve"
        '
        'lblRemainCOI
        '
        Me.lblRemainCOI.AutoSize = True
        Me.lblRemainCOI.Location = New System.Drawing.Point(54, 197)
        Me.lblRemainCOI.Name = "lblRemainCOI"
        Me.lblRemainCOI.Size = New System.Drawing.Size(98, 13)
        Me.lblRemainCOI.TabIndex = 13
        Me.lblRemainCOI.Text = "Cost of investment"
        '
        'lblCarryingAmt
        '
        Me.lblCarryingAmt.AutoSize = True
        Me.lblCarryingAmt.Location = New System.Drawing.Point(25, 171)
        Me.lblCarryingAmt.Name = "lblCarryingAmt"
        Me.lblCarryingAmt.Size = New System.Drawing.Size(115, 13)
        Me.lblCarryingAmt.TabIndex = 12
        Me.lblCarryingAmt.Text = "Less: Carrying amount"
        '
        'lblFairValueRemain
        '
        Me.lblFairValueRemain.AutoSize = True
        Me.lblFairValueRemain.Location = New System.Drawing.Point(25, 145)
        Me.lblFairValueRemain.Name = "lblFairValueRemain"
        Me.lblFairValueRemain.Size = New System.Drawing.Size(151, 13)
        Me.lblFairValueRemain.TabIndex = 9
        Me.lblFairValueRemain.Text = "Fair value of remaining shares"
        '
        'lblInvestmentAssociates
        '
        Me.lblInvestmentAssociates.AutoSize = True
        Me.lblInvestmentAssociates.Location = New System.Drawing.Point(25, 86)
        Me.lblInvestmentAssociates.Name = "lblInvestmentAssociates"
        Me.lblInvestmentAssociates.Size = New System.Drawing.Size(223, 13)
        Me.lblInvestmentAssociates.TabIndex = 5
        Me.lblInvestmentAssociates.Text = "Investment in Associates / Other Investment"
        '
        'cboInvestmentAssociates
        '
        Me.cboInvestmentAssociates.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentAssociates.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentAssociates.AllowTextValidating = True
        Me.cboInvestmentAssociates.assemblyName = "ObreRix"
        Me.cboInvestmentAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentAssociates.ConnectionString = Nothing
        Me.cboInvestmentAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentAssociates.DecimalPoint = 0
        Me.cboInvestmentAssociates.IncludeField = Nothing
        Me.cboInvestmentAssociates.IncludeID = False
        Me.cboInvestmentAssociates.Location = New System.Drawing.Point(325, 82)
        Me.cboInvestmentAssociates.LookupDataBinding = Nothing
        Me.cboInvestmentAssociates.MaxLength = Nothing
        Me.cboInvestmentAssociates.Name = "cboInvestmentAssociates"
        Me.cboInvestmentAssociates.OrderBy = Nothing
        Me.cboInvestmentAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentAssociates.ReturnValue = Nothing
        Me.cboInvestmentAssociates.RowsPerPage = 0
        Me.cboInvestmentAssociates.SetQuerry = Nothing
        Me.cboInvestmentAssociates.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentAssociates.StarRankingField = Nothing
        Me.cboInvestmentAssociates.TabIndex = 6
        Me.cboInvestmentAssociates.WhereClause = Nothing
        '
        'lblRemainSharesSelectAcc
        '
        Me.lblRemainSharesSelectAcc.AutoSize = True
        Me.lblRemainSharesSelectAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesSelectAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRemainSharesSelectAcc.Location = New System.Drawing.Point(7, 62)
        Me.lblRemainSharesSelectAcc.Name = "lblRemainSharesSelectAcc"
        Me.lblRemainSharesSelectAcc.Size = New System.Drawing.Size(249, 13)
        Me.lblRemainSharesSelectAcc.TabIndex = 3
        Me.lblRemainSharesSelectAcc.Text = "Select accounts code for remaining shares"
        '
        'lblRemainSharesSelectAccLine
        '
        Me.lblRemainSharesSelectAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRemainSharesSelectAccLine.Location = New System.Drawing.Point(260, 57)
        Me.lblRemainSharesSelectAccLine.Name = "lblRemainSharesSelectAccLine"
        Me.lblRemainSharesSelectAccLine.Size = New System.Drawing.Size(486, 14)
        Me.lblRemainSharesSelectAccLine.TabIndex = 4
        Me.lblRemainSharesSelectAccLine.Text = "________________________________________________________________________________" & _
            "________"
        '
        'lblRemainSharesText
        '
        Me.lblRemainSharesText.AutoSize = True
        Me.lblRemainSharesText.Location = New System.Drawing.Point(7, 34)
        Me.lblRemainSharesText.Name = "lblRemainSharesText"
        Me.lblRemainSharesText.Size = New System.Drawing.Size(560, 13)
        Me.lblRemainSharesText.TabIndex = 2
        Me.lblRemainSharesText.Text = "This computation is only applicable to piecemeal disposal on which subsidiary bec" & _
            "ame associate or simple investment"
        '
        'lblRemainSharesHeader
        '
        Me.lblRemainSharesHeader.AutoSize = True
        Me.lblRemainSharesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesHeader.ForeColor = System.Drawing.Color.Black
        Me.lblRemainSharesHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblRemainSharesHeader.Name = "lblRemainSharesHeader"
        Me.lblRemainSharesHeader.Size = New System.Drawing.Size(514, 20)
        Me.lblRemainSharesHeader.TabIndex = 1
        Me.lblRemainSharesHeader.Text = "Computation of Gain on Remeasurement on Remaining Shares"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.BlendPanel11)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel20.Size = New System.Drawing.Size(200, 428)
        Me.Panel20.TabIndex = 5
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label154)
        Me.BlendPanel11.Controls.Add(Me.Label9)
        Me.BlendPanel11.Controls.Add(Me.Label60)
        Me.BlendPanel11.Controls.Add(Me.Label61)
        Me.BlendPanel11.Controls.Add(Me.Label73)
        Me.BlendPanel11.Controls.Add(Me.Label83)
        Me.BlendPanel11.Controls.Add(Me.Label115)
        Me.BlendPanel11.Controls.Add(Me.Label120)
        Me.BlendPanel11.Controls.Add(Me.Label134)
        Me.BlendPanel11.Controls.Add(Me.Label143)
        Me.BlendPanel11.Controls.Add(Me.Label144)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
