Partial Class W_ReMeasurementGainLossPreSubsi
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
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.rbtnManual = New System.Windows.Forms.RadioButton
        Me.rbtnAuto = New System.Windows.Forms.RadioButton
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.lblShareOfResultSign = New System.Windows.Forms.Label
        Me.lblInvestmentSubsidiarySign = New System.Windows.Forms.Label
        Me.lblInvestmentAssociatesSign = New System.Windows.Forms.Label
        Me.lblGainLossDisposalSign = New System.Windows.Forms.Label
        Me.lblSignRemark = New System.Windows.Forms.Label
        Me.lblShareOfTax = New System.Windows.Forms.Label
        Me.cboShareOfTax = New DrateTix.FMerge_LookUp
        Me.lblInvestmentSubsidiary = New System.Windows.Forms.Label
        Me.cboInvestmentSubsidiary = New DrateTix.FMerge_LookUp
        Me.lblOCIAccCode = New System.Windows.Forms.Label
        Me.cboOCIAccCode = New DrateTix.FMerge_LookUp
        Me.lblSelectPreSubsiOCICOA = New System.Windows.Forms.Label
        Me.lblSelectPreSubsiOCICOALine = New System.Windows.Forms.Label
        Me.lblShareOfResult = New System.Windows.Forms.Label
        Me.cboShareOfResult = New DrateTix.FMerge_LookUp
        Me.lblSelectShareResult = New System.Windows.Forms.Label
        Me.lblSelectShareResultLine = New System.Windows.Forms.Label
        Me.lblFairValueGainLoss = New System.Windows.Forms.Label
        Me.cboFairValueGainLoss = New DrateTix.FMerge_LookUp
        Me.lblInvestmentAssociates = New System.Windows.Forms.Label
        Me.cboInvestmentAssociates = New DrateTix.FMerge_LookUp
        Me.lblRemainSharesSelectAcc = New System.Windows.Forms.Label
        Me.lblRemainSharesSelectAccLine = New System.Windows.Forms.Label
        Me.lblSelectPreSubsiCOA = New System.Windows.Forms.Label
        Me.lblSelectPreSubsiCOALine = New System.Windows.Forms.Label
        Me.lblGainLossDisposal = New System.Windows.Forms.Label
        Me.cboOtherIncome = New DrateTix.FMerge_LookUp
        Me.lblImpairmentGoodwill = New System.Windows.Forms.Label
        Me.cboAccImpairment = New DrateTix.FMerge_LookUp
        Me.lblSelectOtherCOA = New System.Windows.Forms.Label
        Me.lblSelectOtherCOALine = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label152 = New System.Windows.Forms.Label
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.WizardRemainShares = New DrateTix.UI.Wizard.WizardPage
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.chkRecognisedCompLvl = New System.Windows.Forms.CheckBox
        Me.numAdjRemeasurementBeforeOCIGrp = New DrateTix.FMerge_NumberBox
        Me.lblAdjRemeasurementBeforeOCIGrp = New System.Windows.Forms.Label
        Me.numRecognisedCompLvl = New DrateTix.FMerge_NumberBox
        Me.lblRecognisedCompLvl = New System.Windows.Forms.Label
        Me.numRemainFVReserveCompLvl = New DrateTix.FMerge_NumberBox
        Me.lblRemainFVReserveCompLvl = New System.Windows.Forms.Label
        Me.btnRemainPostAcqReserveCurYr = New System.Windows.Forms.Button
        Me.numRemainPostAcqReserveCurYr = New DrateTix.FMerge_NumberBox
        Me.lblRemainPostAcqReserveCurYr = New System.Windows.Forms.Label
        Me.numRemainTotalRemeasurementOCI = New DrateTix.FMerge_NumberBox
        Me.lblRemainTotalRemeasurementOCI = New System.Windows.Forms.Label
        Me.btnRemainImpairmentGoodwill = New System.Windows.Forms.Button
        Me.numRemainFVTPLCompCurYear = New DrateTix.FMerge_NumberBox
        Me.lblRemainFVTPLCompCurYear = New System.Windows.Forms.Label
        Me.numRemainFVTPLCompBF = New DrateTix.FMerge_NumberBox
        Me.lblRemainFVTPLCompBF = New System.Windows.Forms.Label
        Me.btnRemainPostAcqReserve = New System.Windows.Forms.Button
        Me.btnFairValueRemain = New System.Windows.Forms.Button
        Me.numRemainTotalRemeasurementCompany = New DrateTix.FMerge_NumberBox
        Me.numRemainFVTPL = New DrateTix.FMerge_NumberBox
        Me.numRemainImpairmentGoodwill = New DrateTix.FMerge_NumberBox
        Me.numRemainPostAcqReserve = New DrateTix.FMerge_NumberBox
        Me.numRemainCOI = New DrateTix.FMerge_NumberBox
        Me.numFairValueRemain = New DrateTix.FMerge_NumberBox
        Me.lblRemainTotalRemeasurementCompany = New System.Windows.Forms.Label
        Me.lblRemainFVTPL = New System.Windows.Forms.Label
        Me.lblRemainImpairmentGoodwill = New System.Windows.Forms.Label
        Me.lblRemainPostAcqReserve = New System.Windows.Forms.Label
        Me.lblRemainCOI = New System.Windows.Forms.Label
        Me.lblFairValueRemain = New System.Windows.Forms.Label
        Me.lblRemainSharesText = New System.Windows.Forms.Label
        Me.lblRemainSharesHeader = New System.Windows.Forms.Label
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label154 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label134 = New System.Windows.Forms.Label
        Me.Label143 = New System.Windows.Forms.Label
        Me.Label144 = New System.Windows.Forms.Label
        Me.WizardOCI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox
        Me.btnOtherGoodwill = New VbPowerPack.ImageButton
        Me.btnReserve = New VbPowerPack.ImageButton
        Me.btnWriteOff = New VbPowerPack.ImageButton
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
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label153 = New System.Windows.Forms.Label
        Me.Label163 = New System.Windows.Forms.Label
        Me.Label164 = New System.Windows.Forms.Label
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.lblResultFVReserveCompLvl = New System.Windows.Forms.Label
        Me.numResultFVReserveCompLvl = New DrateTix.FMerge_TextBox
        Me.numResultCOI = New DrateTix.FMerge_TextBox
        Me.lblResultRemeasurementShareHeldPriorSubsi = New System.Windows.Forms.Label
        Me.lblResultImpairmentGoodwill = New System.Windows.Forms.Label
        Me.lblResultFVTPL = New System.Windows.Forms.Label
        Me.numResultRemeasurementShareHeldPriorSubsi = New DrateTix.FMerge_TextBox
        Me.numResultOtherCI = New DrateTix.FMerge_TextBox
        Me.numResultFVTPL = New DrateTix.FMerge_TextBox
        Me.numResultImpairmentGoodwill = New DrateTix.FMerge_TextBox
        Me.numResultPostAcqReserveCurYr = New DrateTix.FMerge_TextBox
        Me.numResultPostAcqReserve = New DrateTix.FMerge_TextBox
        Me.numResultTotalRemeasurementCompany = New DrateTix.FMerge_TextBox
        Me.numResultFVTPLCompCurYear = New DrateTix.FMerge_TextBox
        Me.numResultFVTPLCompBF = New DrateTix.FMerge_TextBox
        Me.numFairValueResult = New DrateTix.FMerge_TextBox
        Me.lblResultFVTPLCompCurYear = New System.Windows.Forms.Label
        Me.lblResultTotalRemeasurementCompany = New System.Windows.Forms.Label
        Me.lblResultPostAcqReserve = New System.Windows.Forms.Label
        Me.lblResultPostAcqReserveCurYr = New System.Windows.Forms.Label
        Me.lblResultOtherCI = New System.Windows.Forms.Label
        Me.lblResultFVTPLCompBF = New System.Windows.Forms.Label
        Me.lblResultCOI = New System.Windows.Forms.Label
        Me.lblFairValueResult = New System.Windows.Forms.Label
        Me.dgOCIResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label141 = New System.Windows.Forms.Label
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
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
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
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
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
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.txtOCIEntry = New DrateTix.FMerge_TextBox
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.txtJournal = New DrateTix.FMerge_TextBox
        Me.lbldate = New System.Windows.Forms.Label
        Me.lblSelectionHeader = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblOCI = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblAggregateTitle = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblJournal = New System.Windows.Forms.Label
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblAggregateTitleLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label147 = New System.Windows.Forms.Label
        Me.Label167 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.numAvrClosingRate = New DrateTix.FMerge_NumberBox
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardRemainShares.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardOCI.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.BlendPanel12.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardShareIssue.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardInvestment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardOCI)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardCOA, Me.WizardRemainShares, Me.WizardOCI, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardCOA
        '
        Me.WizardCOA.Controls.Add(Me.Panel11)
        Me.WizardCOA.Controls.Add(Me.Panel13)
        Me.WizardCOA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCOA.IsFinishPage = False
        Me.WizardCOA.IsValidating = True
        Me.WizardCOA.Location = New System.Drawing.Point(0, 0)
        Me.WizardCOA.Name = "WizardCOA"
        Me.WizardCOA.Size = New System.Drawing.Size(980, 428)
        Me.WizardCOA.TabIndex = 8
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rbtnManual)
        Me.Panel11.Controls.Add(Me.rbtnAuto)
        Me.Panel11.Controls.Add(Me.Panel19)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'rbtnManual
        '
        Me.rbtnManual.AutoSize = True
        Me.rbtnManual.Location = New System.Drawing.Point(718, 6)
        Me.rbtnManual.Name = "rbtnManual"
        Me.rbtnManual.Size = New System.Drawing.Size(59, 17)
        Me.rbtnManual.TabIndex = 3
        Me.rbtnManual.Text = "Manual"
        Me.rbtnManual.UseVisualStyleBackColor = True
        Me.rbtnManual.Visible = False
        '
        'rbtnAuto
        '
        Me.rbtnAuto.AutoSize = True
        Me.rbtnAuto.Location = New System.Drawing.Point(664, 6)
        Me.rbtnAuto.Name = "rbtnAuto"
        Me.rbtnAuto.Size = New System.Drawing.Size(48, 17)
        Me.rbtnAuto.TabIndex = 2
        Me.rbtnAuto.Text = "Auto"
        Me.rbtnAuto.UseVisualStyleBackColor = True
        Me.rbtnAuto.Visible = False
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.lblShareOfResultSign)
        Me.Panel19.Controls.Add(Me.lblInvestmentSubsidiarySign)
        Me.Panel19.Controls.Add(Me.lblInvestmentAssociatesSign)
        Me.Panel19.Controls.Add(Me.lblGainLossDisposalSign)
        Me.Panel19.Controls.Add(Me.lblSignRemark)
        Me.Panel19.Controls.Add(Me.lblShareOfTax)
        Me.Panel19.Controls.Add(Me.cboShareOfTax)
        Me.Panel19.Controls.Add(Me.lblInvestmentSubsidiary)
        Me.Panel19.Controls.Add(Me.cboInvestmentSubsidiary)
        Me.Panel19.Controls.Add(Me.lblOCIAccCode)
        Me.Panel19.Controls.Add(Me.cboOCIAccCode)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiOCICOA)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiOCICOALine)
        Me.Panel19.Controls.Add(Me.lblShareOfResult)
        Me.Panel19.Controls.Add(Me.cboShareOfResult)
        Me.Panel19.Controls.Add(Me.lblSelectShareResult)
        Me.Panel19.Controls.Add(Me.lblSelectShareResultLine)
        Me.Panel19.Controls.Add(Me.lblFairValueGainLoss)
        Me.Panel19.Controls.Add(Me.cboFairValueGainLoss)
        Me.Panel19.Controls.Add(Me.lblInvestmentAssociates)
        Me.Panel19.Controls.Add(Me.cboInvestmentAssociates)
        Me.Panel19.Controls.Add(Me.lblRemainSharesSelectAcc)
        Me.Panel19.Controls.Add(Me.lblRemainSharesSelectAccLine)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiCOA)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiCOALine)
        Me.Panel19.Controls.Add(Me.lblGainLossDisposal)
        Me.Panel19.Controls.Add(Me.cboOtherIncome)
        Me.Panel19.Controls.Add(Me.lblImpairmentGoodwill)
        Me.Panel19.Controls.Add(Me.cboAccImpairment)
        Me.Panel19.Controls.Add(Me.lblSelectOtherCOA)
        Me.Panel19.Controls.Add(Me.lblSelectOtherCOALine)
        Me.Panel19.Location = New System.Drawing.Point(10, 34)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(758, 391)
        Me.Panel19.TabIndex = 4
        '
        'lblShareOfResultSign
        '
        Me.lblShareOfResultSign.AutoSize = True
        Me.lblShareOfResultSign.ForeColor = System.Drawing.Color.Red
        Me.lblShareOfResultSign.Location = New System.Drawing.Point(21, 178)
        Me.lblShareOfResultSign.Name = "lblShareOfResultSign"
        Me.lblShareOfResultSign.Size = New System.Drawing.Size(13, 13)
        Me.lblShareOfResultSign.TabIndex = 18
        Me.lblShareOfResultSign.Text = "*"
        '
        'lblInvestmentSubsidiarySign
        '
        Me.lblInvestmentSubsidiarySign.AutoSize = True
        Me.lblInvestmentSubsidiarySign.ForeColor = System.Drawing.Color.Red
        Me.lblInvestmentSubsidiarySign.Location = New System.Drawing.Point(21, 129)
        Me.lblInvestmentSubsidiarySign.Name = "lblInvestmentSubsidiarySign"
        Me.lblInvestmentSubsidiarySign.Size = New System.Drawing.Size(13, 13)
        Me.lblInvestmentSubsidiarySign.TabIndex = 13
        Me.lblInvestmentSubsidiarySign.Text = "*"
        '
        'lblInvestmentAssociatesSign
        '
        Me.lblInvestmentAssociatesSign.AutoSize = True
        Me.lblInvestmentAssociatesSign.ForeColor = System.Drawing.Color.Red
        Me.lblInvestmentAssociatesSign.Location = New System.Drawing.Point(21, 105)
        Me.lblInvestmentAssociatesSign.Name = "lblInvestmentAssociatesSign"
        Me.lblInvestmentAssociatesSign.Size = New System.Drawing.Size(13, 13)
        Me.lblInvestmentAssociatesSign.TabIndex = 10
        Me.lblInvestmentAssociatesSign.Text = "*"
        '
        'lblGainLossDisposalSign
        '
        Me.lblGainLossDisposalSign.AutoSize = True
        Me.lblGainLossDisposalSign.ForeColor = System.Drawing.Color.Red
        Me.lblGainLossDisposalSign.Location = New System.Drawing.Point(21, 32)
        Me.lblGainLossDisposalSign.Name = "lblGainLossDisposalSign"
        Me.lblGainLossDisposalSign.Size = New System.Drawing.Size(13, 13)
        Me.lblGainLossDisposalSign.TabIndex = 3
        Me.lblGainLossDisposalSign.Text = "*"
        '
        'lblSignRemark
        '
        Me.lblSignRemark.AutoSize = True
        Me.lblSignRemark.ForeColor = System.Drawing.Color.Red
        Me.lblSignRemark.Location = New System.Drawing.Point(8, 348)
        Me.lblSignRemark.Name = "lblSignRemark"
        Me.lblSignRemark.Size = New System.Drawing.Size(93, 13)
        Me.lblSignRemark.TabIndex = 31
        Me.lblSignRemark.Text = "* compulsory field"
        '
        'lblShareOfTax
        '
        Me.lblShareOfTax.AutoSize = True
        Me.lblShareOfTax.Location = New System.Drawing.Point(39, 206)
        Me.lblShareOfTax.Name = "lblShareOfTax"
        Me.lblShareOfTax.Size = New System.Drawing.Size(186, 13)
        Me.lblShareOfTax.TabIndex = 21
        Me.lblShareOfTax.Text = "Share of results/fair value gain/loss 2"
        '
        'cboShareOfTax
        '
        Me.cboShareOfTax.AddFormDescription = "Chart Of Account"
        Me.cboShareOfTax.AddFormName = "M_COA_LevelFour"
        Me.cboShareOfTax.AllowTextValidating = True
        Me.cboShareOfTax.assemblyName = "ObreRix"
        Me.cboShareOfTax.BackColor = System.Drawing.Color.Transparent
        Me.cboShareOfTax.ConnectionString = Nothing
        Me.cboShareOfTax.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboShareOfTax.DecimalPoint = 0
        Me.cboShareOfTax.IncludeField = Nothing
        Me.cboShareOfTax.IncludeID = False
        Me.cboShareOfTax.Location = New System.Drawing.Point(416, 202)
        Me.cboShareOfTax.LookupDataBinding = Nothing
        Me.cboShareOfTax.MaxLength = Nothing
        Me.cboShareOfTax.Name = "cboShareOfTax"
        Me.cboShareOfTax.OrderBy = Nothing
        Me.cboShareOfTax.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboShareOfTax.ReturnValue = Nothing
        Me.cboShareOfTax.RowsPerPage = 0
        Me.cboShareOfTax.SetQuerry = Nothing
        Me.cboShareOfTax.Size = New System.Drawing.Size(269, 21)
        Me.cboShareOfTax.StarRankingField = Nothing
        Me.cboShareOfTax.TabIndex = 22
        Me.cboShareOfTax.WhereClause = Nothing
        '
        'lblInvestmentSubsidiary
        '
        Me.lblInvestmentSubsidiary.AutoSize = True
        Me.lblInvestmentSubsidiary.Location = New System.Drawing.Point(39, 131)
        Me.lblInvestmentSubsidiary.Name = "lblInvestmentSubsidiary"
        Me.lblInvestmentSubsidiary.Size = New System.Drawing.Size(125, 13)
        Me.lblInvestmentSubsidiary.TabIndex = 14
        Me.lblInvestmentSubsidiary.Text = "Investment in Subsidiary"
        '
        'cboInvestmentSubsidiary
        '
        Me.cboInvestmentSubsidiary.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentSubsidiary.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentSubsidiary.AllowTextValidating = True
        Me.cboInvestmentSubsidiary.assemblyName = "ObreRix"
        Me.cboInvestmentSubsidiary.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentSubsidiary.ConnectionString = Nothing
        Me.cboInvestmentSubsidiary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentSubsidiary.DecimalPoint = 0
        Me.cboInvestmentSubsidiary.IncludeField = Nothing
        Me.cboInvestmentSubsidiary.IncludeID = False
        Me.cboInvestmentSubsidiary.Location = New System.Drawing.Point(416, 127)
        Me.cboInvestmentSubsidiary.LookupDataBinding = Nothing
        Me.cboInvestmentSubsidiary.MaxLength = Nothing
        Me.cboInvestmentSubsidiary.Name = "cboInvestmentSubsidiary"
        Me.cboInvestmentSubsidiary.OrderBy = Nothing
        Me.cboInvestmentSubsidiary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentSubsidiary.ReturnValue = Nothing
        Me.cboInvestmentSubsidiary.RowsPerPage = 0
        Me.cboInvestmentSubsidiary.SetQuerry = Nothing
        Me.cboInvestmentSubsidiary.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentSubsidiary.StarRankingField = Nothing
        Me.cboInvestmentSubsidiary.TabIndex = 15
        Me.cboInvestmentSubsidiary.WhereClause = Nothing
        '
        'lblOCIAccCode
        '
        Me.lblOCIAccCode.AutoSize = True
        Me.lblOCIAccCode.Location = New System.Drawing.Point(39, 315)
        Me.lblOCIAccCode.Name = "lblOCIAccCode"
        Me.lblOCIAccCode.Size = New System.Drawing.Size(259, 13)
        Me.lblOCIAccCode.TabIndex = 29
        Me.lblOCIAccCode.Text = "Other comprehensive income / Gain/Loss on Disposal"
        '
        'cboOCIAccCode
        '
        Me.cboOCIAccCode.AddFormDescription = "Chart Of Account"
        Me.cboOCIAccCode.AddFormName = "M_COA_LevelFour"
        Me.cboOCIAccCode.AllowTextValidating = True
        Me.cboOCIAccCode.assemblyName = "ObreRix"
        Me.cboOCIAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboOCIAccCode.ConnectionString = Nothing
        Me.cboOCIAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOCIAccCode.DecimalPoint = 0
        Me.cboOCIAccCode.IncludeField = Nothing
        Me.cboOCIAccCode.IncludeID = False
        Me.cboOCIAccCode.Location = New System.Drawing.Point(416, 311)
        Me.cboOCIAccCode.LookupDataBinding = Nothing
        Me.cboOCIAccCode.MaxLength = Nothing
        Me.cboOCIAccCode.Name = "cboOCIAccCode"
        Me.cboOCIAccCode.OrderBy = Nothing
        Me.cboOCIAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOCIAccCode.ReturnValue = Nothing
        Me.cboOCIAccCode.RowsPerPage = 0
        Me.cboOCIAccCode.SetQuerry = Nothing
        Me.cboOCIAccCode.Size = New System.Drawing.Size(269, 21)
        Me.cboOCIAccCode.StarRankingField = Nothing
        Me.cboOCIAccCode.TabIndex = 30
        Me.cboOCIAccCode.WhereClause = Nothing
        '
        'lblSelectPreSubsiOCICOA
        '
        Me.lblSelectPreSubsiOCICOA.AutoSize = True
        Me.lblSelectPreSubsiOCICOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPreSubsiOCICOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPreSubsiOCICOA.Location = New System.Drawing.Point(3, 291)
        Me.lblSelectPreSubsiOCICOA.Name = "lblSelectPreSubsiOCICOA"
        Me.lblSelectPreSubsiOCICOA.Size = New System.Drawing.Size(460, 13)
        Me.lblSelectPreSubsiOCICOA.TabIndex = 27
        Me.lblSelectPreSubsiOCICOA.Text = "Select account code for recycling OCI at holding company level for current year"
        '
        'lblSelectPreSubsiOCICOALine
        '
        Me.lblSelectPreSubsiOCICOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPreSubsiOCICOALine.Location = New System.Drawing.Point(451, 290)
        Me.lblSelectPreSubsiOCICOALine.Name = "lblSelectPreSubsiOCICOALine"
        Me.lblSelectPreSubsiOCICOALine.Size = New System.Drawing.Size(246, 14)
        Me.lblSelectPreSubsiOCICOALine.TabIndex = 28
        Me.lblSelectPreSubsiOCICOALine.Text = "__________________________________________"
        '
        'lblShareOfResult
        '
        Me.lblShareOfResult.AutoSize = True
        Me.lblShareOfResult.Location = New System.Drawing.Point(39, 180)
        Me.lblShareOfResult.Name = "lblShareOfResult"
        Me.lblShareOfResult.Size = New System.Drawing.Size(204, 13)
        Me.lblShareOfResult.TabIndex = 19
        Me.lblShareOfResult.Text = "Share of results of associates/JV - Equity"
        '
        'cboShareOfResult
        '
        Me.cboShareOfResult.AddFormDescription = "Chart Of Account"
        Me.cboShareOfResult.AddFormName = "M_COA_LevelFour"
        Me.cboShareOfResult.AllowTextValidating = True
        Me.cboShareOfResult.assemblyName = "ObreRix"
        Me.cboShareOfResult.BackColor = System.Drawing.Color.Transparent
        Me.cboShareOfResult.ConnectionString = Nothing
        Me.cboShareOfResult.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboShareOfResult.DecimalPoint = 0
        Me.cboShareOfResult.IncludeField = Nothing
        Me.cboShareOfResult.IncludeID = False
        Me.cboShareOfResult.Location = New System.Drawing.Point(416, 176)
        Me.cboShareOfResult.LookupDataBinding = Nothing
        Me.cboShareOfResult.MaxLength = Nothing
        Me.cboShareOfResult.Name = "cboShareOfResult"
        Me.cboShareOfResult.OrderBy = Nothing
        Me.cboShareOfResult.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboShareOfResult.ReturnValue = Nothing
        Me.cboShareOfResult.RowsPerPage = 0
        Me.cboShareOfResult.SetQuerry = Nothing
        Me.cboShareOfResult.Size = New System.Drawing.Size(269, 21)
        Me.cboShareOfResult.StarRankingField = Nothing
        Me.cboShareOfResult.TabIndex = 20
        Me.cboShareOfResult.WhereClause = Nothing
        '
        'lblSelectShareResult
        '
        Me.lblSelectShareResult.AutoSize = True
        Me.lblSelectShareResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectShareResult.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectShareResult.Location = New System.Drawing.Point(3, 154)
        Me.lblSelectShareResult.Name = "lblSelectShareResult"
        Me.lblSelectShareResult.Size = New System.Drawing.Size(573, 13)
        Me.lblSelectShareResult.TabIndex = 16
        Me.lblSelectShareResult.Text = "Select account code for share of results/fair value gain/loss (FVTPL) at group le" & _
            "vel for current year"
        '
        'lblSelectShareResultLine
        '
        Me.lblSelectShareResultLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectShareResultLine.Location = New System.Drawing.Point(456, 153)
        Me.lblSelectShareResultLine.Name = "lblSelectShareResultLine"
        Me.lblSelectShareResultLine.Size = New System.Drawing.Size(246, 14)
        Me.lblSelectShareResultLine.TabIndex = 17
        Me.lblSelectShareResultLine.Text = "__________________________________________"
        '
        'lblFairValueGainLoss
        '
        Me.lblFairValueGainLoss.AutoSize = True
        Me.lblFairValueGainLoss.Location = New System.Drawing.Point(39, 261)
        Me.lblFairValueGainLoss.Name = "lblFairValueGainLoss"
        Me.lblFairValueGainLoss.Size = New System.Drawing.Size(107, 13)
        Me.lblFairValueGainLoss.TabIndex = 25
        Me.lblFairValueGainLoss.Text = "Fair value gain/(loss)"
        '
        'cboFairValueGainLoss
        '
        Me.cboFairValueGainLoss.AddFormDescription = "Chart Of Account"
        Me.cboFairValueGainLoss.AddFormName = "M_COA_LevelFour"
        Me.cboFairValueGainLoss.AllowTextValidating = True
        Me.cboFairValueGainLoss.assemblyName = "ObreRix"
        Me.cboFairValueGainLoss.BackColor = System.Drawing.Color.Transparent
        Me.cboFairValueGainLoss.ConnectionString = Nothing
        Me.cboFairValueGainLoss.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFairValueGainLoss.DecimalPoint = 0
        Me.cboFairValueGainLoss.IncludeField = Nothing
        Me.cboFairValueGainLoss.IncludeID = False
        Me.cboFairValueGainLoss.Location = New System.Drawing.Point(416, 257)
        Me.cboFairValueGainLoss.LookupDataBinding = Nothing
        Me.cboFairValueGainLoss.MaxLength = Nothing
        Me.cboFairValueGainLoss.Name = "cboFairValueGainLoss"
        Me.cboFairValueGainLoss.OrderBy = Nothing
        Me.cboFairValueGainLoss.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFairValueGainLoss.ReturnValue = Nothing
        Me.cboFairValueGainLoss.RowsPerPage = 0
        Me.cboFairValueGainLoss.SetQuerry = Nothing
        Me.cboFairValueGainLoss.Size = New System.Drawing.Size(269, 21)
        Me.cboFairValueGainLoss.StarRankingField = Nothing
        Me.cboFairValueGainLoss.TabIndex = 26
        Me.cboFairValueGainLoss.WhereClause = Nothing
        '
        'lblInvestmentAssociates
        '
        Me.lblInvestmentAssociates.AutoSize = True
        Me.lblInvestmentAssociates.Location = New System.Drawing.Point(39, 106)
        Me.lblInvestmentAssociates.Name = "lblInvestmentAssociates"
        Me.lblInvestmentAssociates.Size = New System.Drawing.Size(285, 13)
        Me.lblInvestmentAssociates.TabIndex = 11
        Me.lblInvestmentAssociates.Text = "Investment in Associates / JV (Equity) / Other Investment"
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
        Me.cboInvestmentAssociates.Location = New System.Drawing.Point(416, 102)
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
        Me.cboInvestmentAssociates.TabIndex = 12
        Me.cboInvestmentAssociates.WhereClause = Nothing
        '
        'lblRemainSharesSelectAcc
        '
        Me.lblRemainSharesSelectAcc.AutoSize = True
        Me.lblRemainSharesSelectAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesSelectAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRemainSharesSelectAcc.Location = New System.Drawing.Point(3, 82)
        Me.lblRemainSharesSelectAcc.Name = "lblRemainSharesSelectAcc"
        Me.lblRemainSharesSelectAcc.Size = New System.Drawing.Size(351, 13)
        Me.lblRemainSharesSelectAcc.TabIndex = 8
        Me.lblRemainSharesSelectAcc.Text = "Select account code for shares held pior to subsidiary status"
        '
        'lblRemainSharesSelectAccLine
        '
        Me.lblRemainSharesSelectAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRemainSharesSelectAccLine.Location = New System.Drawing.Point(150, 77)
        Me.lblRemainSharesSelectAccLine.Name = "lblRemainSharesSelectAccLine"
        Me.lblRemainSharesSelectAccLine.Size = New System.Drawing.Size(552, 14)
        Me.lblRemainSharesSelectAccLine.TabIndex = 9
        Me.lblRemainSharesSelectAccLine.Text = "___________________________________________________________________________________________"
        '
        'lblSelectPreSubsiCOA
        '
        Me.lblSelectPreSubsiCOA.AutoSize = True
        Me.lblSelectPreSubsiCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPreSubsiCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPreSubsiCOA.Location = New System.Drawing.Point(3, 237)
        Me.lblSelectPreSubsiCOA.Name = "lblSelectPreSubsiCOA"
        Me.lblSelectPreSubsiCOA.Size = New System.Drawing.Size(551, 13)
        Me.lblSelectPreSubsiCOA.TabIndex = 23
        Me.lblSelectPreSubsiCOA.Text = "Select account code for fair value gain/(loss) (FVTPL) at holding company level f" & _
            "or current year"
        '
        'lblSelectPreSubsiCOALine
        '
        Me.lblSelectPreSubsiCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPreSubsiCOALine.Location = New System.Drawing.Point(454, 236)
        Me.lblSelectPreSubsiCOALine.Name = "lblSelectPreSubsiCOALine"
        Me.lblSelectPreSubsiCOALine.Size = New System.Drawing.Size(246, 14)
        Me.lblSelectPreSubsiCOALine.TabIndex = 24
        Me.lblSelectPreSubsiCOALine.Text = "__________________________________________"
        '
        'lblGainLossDisposal
        '
        Me.lblGainLossDisposal.AutoSize = True
        Me.lblGainLossDisposal.Location = New System.Drawing.Point(40, 33)
        Me.lblGainLossDisposal.Name = "lblGainLossDisposal"
        Me.lblGainLossDisposal.Size = New System.Drawing.Size(359, 13)
        Me.lblGainLossDisposal.TabIndex = 4
        Me.lblGainLossDisposal.Text = "Gain/Loss on disposal / Gain on Remeasurement of previously held shares"
        '
        'cboOtherIncome
        '
        Me.cboOtherIncome.AddFormDescription = "Chart Of Account"
        Me.cboOtherIncome.AddFormName = "M_COA_LevelFour"
        Me.cboOtherIncome.AllowTextValidating = True
        Me.cboOtherIncome.assemblyName = "ObreRix"
        Me.cboOtherIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherIncome.ConnectionString = Nothing
        Me.cboOtherIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherIncome.DecimalPoint = 0
        Me.cboOtherIncome.IncludeField = Nothing
        Me.cboOtherIncome.IncludeID = False
        Me.cboOtherIncome.Location = New System.Drawing.Point(416, 28)
        Me.cboOtherIncome.LookupDataBinding = Nothing
        Me.cboOtherIncome.MaxLength = Nothing
        Me.cboOtherIncome.Name = "cboOtherIncome"
        Me.cboOtherIncome.OrderBy = Nothing
        Me.cboOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherIncome.ReturnValue = Nothing
        Me.cboOtherIncome.RowsPerPage = 0
        Me.cboOtherIncome.SetQuerry = Nothing
        Me.cboOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOtherIncome.StarRankingField = Nothing
        Me.cboOtherIncome.TabIndex = 5
        Me.cboOtherIncome.WhereClause = Nothing
        '
        'lblImpairmentGoodwill
        '
        Me.lblImpairmentGoodwill.AutoSize = True
        Me.lblImpairmentGoodwill.Location = New System.Drawing.Point(40, 56)
        Me.lblImpairmentGoodwill.Name = "lblImpairmentGoodwill"
        Me.lblImpairmentGoodwill.Size = New System.Drawing.Size(125, 13)
        Me.lblImpairmentGoodwill.TabIndex = 6
        Me.lblImpairmentGoodwill.Text = "Accumulated Impairment"
        '
        'cboAccImpairment
        '
        Me.cboAccImpairment.AddFormDescription = "Chart Of Account"
        Me.cboAccImpairment.AddFormName = "M_COA_LevelFour"
        Me.cboAccImpairment.AllowTextValidating = True
        Me.cboAccImpairment.assemblyName = "ObreRix"
        Me.cboAccImpairment.BackColor = System.Drawing.Color.Transparent
        Me.cboAccImpairment.ConnectionString = Nothing
        Me.cboAccImpairment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccImpairment.DecimalPoint = 0
        Me.cboAccImpairment.IncludeField = Nothing
        Me.cboAccImpairment.IncludeID = False
        Me.cboAccImpairment.Location = New System.Drawing.Point(416, 52)
        Me.cboAccImpairment.LookupDataBinding = Nothing
        Me.cboAccImpairment.MaxLength = Nothing
        Me.cboAccImpairment.Name = "cboAccImpairment"
        Me.cboAccImpairment.OrderBy = Nothing
        Me.cboAccImpairment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccImpairment.ReturnValue = Nothing
        Me.cboAccImpairment.RowsPerPage = 0
        Me.cboAccImpairment.SetQuerry = Nothing
        Me.cboAccImpairment.Size = New System.Drawing.Size(269, 21)
        Me.cboAccImpairment.StarRankingField = Nothing
        Me.cboAccImpairment.TabIndex = 7
        Me.cboAccImpairment.WhereClause = Nothing
        '
        'lblSelectOtherCOA
        '
        Me.lblSelectOtherCOA.AutoSize = True
        Me.lblSelectOtherCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOtherCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOtherCOA.Location = New System.Drawing.Point(3, 7)
        Me.lblSelectOtherCOA.Name = "lblSelectOtherCOA"
        Me.lblSelectOtherCOA.Size = New System.Drawing.Size(131, 13)
        Me.lblSelectOtherCOA.TabIndex = 1
        Me.lblSelectOtherCOA.Text = "Select account codes"
        '
        'lblSelectOtherCOALine
        '
        Me.lblSelectOtherCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOtherCOALine.Location = New System.Drawing.Point(132, 2)
        Me.lblSelectOtherCOALine.Name = "lblSelectOtherCOALine"
        Me.lblSelectOtherCOALine.Size = New System.Drawing.Size(570, 14)
        Me.lblSelectOtherCOALine.TabIndex = 2
        Me.lblSelectOtherCOALine.Text = "_____________________________________________________________________________________________"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BlendPanel7)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel13.Size = New System.Drawing.Size(200, 428)
        Me.Panel13.TabIndex = 4
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label152)
        Me.BlendPanel7.Controls.Add(Me.Label175)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label82)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Controls.Add(Me.Label92)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 186
        '
        'Label152
        '
        Me.Label152.AutoSize = True
        Me.Label152.BackColor = System.Drawing.Color.Transparent
        Me.Label152.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label152.Location = New System.Drawing.Point(14, 164)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(114, 13)
        Me.Label152.TabIndex = 31
        Me.Label152.Text = "Piecemeal Acq Shares"
        '
        'Label175
        '
        Me.Label175.AutoSize = True
        Me.Label175.BackColor = System.Drawing.Color.Transparent
        Me.Label175.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label175.Location = New System.Drawing.Point(14, 192)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(48, 13)
        Me.Label175.TabIndex = 30
        Me.Label175.Text = "OCI Item"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 248)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(46, 13)
        Me.Label78.TabIndex = 27
        Me.Label78.Text = "Finished"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 220)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(60, 13)
        Me.Label79.TabIndex = 26
        Me.Label79.Text = "Proccesing"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 80)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(100, 13)
        Me.Label80.TabIndex = 25
        Me.Label80.Text = "Cost of Investment"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
