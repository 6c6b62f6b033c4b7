Partial Class W_PiecemealDisposalGainLoss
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
        Me.pnlGainLoss = New System.Windows.Forms.Panel
        Me.numAmortised = New DrateTix.FMerge_NumberBox
        Me.Label115 = New System.Windows.Forms.Label
        Me.lblAddGainAcc = New System.Windows.Forms.Label
        Me.lblAddGainAccLine = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.cboOtherIncome = New DrateTix.FMerge_LookUp
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.pnlEquity = New System.Windows.Forms.Panel
        Me.btnRemeasureGainLossReport = New VbPowerPack.ImageButton
        Me.numGoodwillImpairmentAmt = New DrateTix.FMerge_NumberBox
        Me.numRemeasureGainLossAmt = New DrateTix.FMerge_NumberBox
        Me.cboInvestmentSubsi = New DrateTix.FMerge_LookUp
        Me.Label126 = New System.Windows.Forms.Label
        Me.lblInvestmentSubsi = New System.Windows.Forms.Label
        Me.RemeasurementGainLossHeader = New System.Windows.Forms.Label
        Me.cboOtherGoodwill = New DrateTix.FMerge_LookUp
        Me.lblImpairmentGoodwillAmt = New System.Windows.Forms.Label
        Me.lblGoodwillAccount = New System.Windows.Forms.Label
        Me.lblImpairment = New System.Windows.Forms.Label
        Me.lblAddEquityAcc = New System.Windows.Forms.Label
        Me.lblAddEquityAccLine = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label149 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.WizardMethod = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMethod = New System.Windows.Forms.Panel
        Me.rbtnGainLoss = New System.Windows.Forms.RadioButton
        Me.rbtnEquity = New System.Windows.Forms.RadioButton
        Me.lblMethod = New System.Windows.Forms.Label
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label148 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.pnlResultGainLoss = New System.Windows.Forms.Panel
        Me.txtAmortised = New DrateTix.FMerge_TextBox
        Me.txtDisposalGroup = New DrateTix.FMerge_TextBox
        Me.Label130 = New System.Windows.Forms.Label
        Me.Label132 = New System.Windows.Forms.Label
        Me.Label140 = New System.Windows.Forms.Label
        Me.txtAcquisition = New DrateTix.FMerge_TextBox
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label125 = New System.Windows.Forms.Label
        Me.Label124 = New System.Windows.Forms.Label
        Me.txtDisposalCompany = New DrateTix.FMerge_TextBox
        Me.txtCostofInvestment = New DrateTix.FMerge_TextBox
        Me.txtDisposalProceed = New DrateTix.FMerge_TextBox
        Me.Label123 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlReultEquity = New System.Windows.Forms.Panel
        Me.txtEquityResultRemeasureGainLoss = New DrateTix.FMerge_TextBox
        Me.Label122 = New System.Windows.Forms.Label
        Me.txtEquityResultGoodwill = New DrateTix.FMerge_TextBox
        Me.txtAcceretion = New DrateTix.FMerge_TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label150 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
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
        Me.Label147 = New System.Windows.Forms.Label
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
        Me.Label114 = New System.Windows.Forms.Label
        Me.numDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.dgDisposalI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label94 = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label146 = New System.Windows.Forms.Label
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
        Me.Label135 = New System.Windows.Forms.Label
        Me.numAcqAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAcqAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAcqAvrCode = New DrateTix.FMerge_TextBox
        Me.Label136 = New System.Windows.Forms.Label
        Me.numAcqClosingRate = New DrateTix.FMerge_NumberBox
        Me.numAcqClosingDesc = New DrateTix.FMerge_TextBox
        Me.numAcqClosingCode = New DrateTix.FMerge_TextBox
        Me.dgAcquisitionII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label145 = New System.Windows.Forms.Label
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
        Me.Label144 = New System.Windows.Forms.Label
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
        Me.Label143 = New System.Windows.Forms.Label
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
        Me.Label133 = New System.Windows.Forms.Label
        Me.numCost = New DrateTix.FMerge_NumberBox
        Me.chkCostCheck = New System.Windows.Forms.CheckBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.numSharePurchase = New DrateTix.FMerge_NumberBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.numInvestmentCost = New DrateTix.FMerge_NumberBox
        Me.dgInvestment = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label33 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label142 = New System.Windows.Forms.Label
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
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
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
        Me.Label121 = New System.Windows.Forms.Label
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
        Me.lblProcessText = New System.Windows.Forms.Label
        Me.lblProcessTitle = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.chkDisposalProceed = New System.Windows.Forms.CheckBox
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.pnlGainLoss.SuspendLayout()
        Me.pnlEquity.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardMethod.SuspendLayout()
        Me.pnlMethod.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.pnlResultGainLoss.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlReultEquity.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardDisposalI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardMethod)
        Me.WizardStep0.Controls.Add(Me.WizardDisposalII)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardDisposalI, Me.WizardDisposalII, Me.WizardMethod, Me.WizardCOA, Me.WizardProgress})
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
        Me.WizardCOA.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.pnlGainLoss)
        Me.Panel11.Controls.Add(Me.Label116)
        Me.Panel11.Controls.Add(Me.cboOtherIncome)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Controls.Add(Me.Label118)
        Me.Panel11.Controls.Add(Me.Label119)
        Me.Panel11.Controls.Add(Me.pnlEquity)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'pnlGainLoss
        '
        Me.pnlGainLoss.Controls.Add(Me.numAmortised)
        Me.pnlGainLoss.Controls.Add(Me.Label115)
        Me.pnlGainLoss.Controls.Add(Me.lblAddGainAcc)
        Me.pnlGainLoss.Controls.Add(Me.lblAddGainAccLine)
        Me.pnlGainLoss.Location = New System.Drawing.Point(30, 123)
        Me.pnlGainLoss.Name = "pnlGainLoss"
        Me.pnlGainLoss.Size = New System.Drawing.Size(671, 123)
        Me.pnlGainLoss.TabIndex = 6
        Me.pnlGainLoss.Visible = False
        '
        'numAmortised
        '
        Me.numAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAmortised.DecimalPoint = 0
        Me.numAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAmortised.Location = New System.Drawing.Point(452, 38)
        Me.numAmortised.Name = "numAmortised"
        Me.numAmortised.Size = New System.Drawing.Size(146, 21)
        Me.numAmortised.TabIndex = 5
        Me.numAmortised.Text = "0"
        Me.numAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(22, 41)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(167, 13)
        Me.Label115.TabIndex = 3
        Me.Label115.Text = "Accumulated Impairment Goodwill"
        '
        'lblAddGainAcc
        '
        Me.lblAddGainAcc.AutoSize = True
        Me.lblAddGainAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAddGainAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAddGainAcc.Location = New System.Drawing.Point(3, 9)
        Me.lblAddGainAcc.Name = "lblAddGainAcc"
        Me.lblAddGainAcc.Size = New System.Drawing.Size(211, 13)
        Me.lblAddGainAcc.TabIndex = 1
        Me.lblAddGainAcc.Text = "Additional information (If applicable)"
        '
        'lblAddGainAccLine
        '
        Me.lblAddGainAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAddGainAccLine.Location = New System.Drawing.Point(237, 8)
        Me.lblAddGainAccLine.Name = "lblAddGainAccLine"
        Me.lblAddGainAccLine.Size = New System.Drawing.Size(333, 14)
        Me.lblAddGainAccLine.TabIndex = 2
        Me.lblAddGainAccLine.Text = "______________________________________________________________"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Location = New System.Drawing.Point(52, 88)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(73, 13)
        Me.Label116.TabIndex = 4
        Me.Label116.Text = "Other Income"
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
        Me.cboOtherIncome.Location = New System.Drawing.Point(194, 84)
        Me.cboOtherIncome.LookupDataBinding = Nothing
        Me.cboOtherIncome.MaxLength = Nothing
        Me.cboOtherIncome.Name = "cboOtherIncome"
        Me.cboOtherIncome.OrderBy = Nothing
        Me.cboOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboOtherIncome.ReturnValue = Nothing
        Me.cboOtherIncome.RowsPerPage = 0
        Me.cboOtherIncome.SetQuerry = Nothing
        Me.cboOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOtherIncome.StarRankingField = Nothing
        Me.cboOtherIncome.TabIndex = 5
        Me.cboOtherIncome.WhereClause = Nothing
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
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label118.Location = New System.Drawing.Point(33, 56)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(132, 13)
        Me.Label118.TabIndex = 2
        Me.Label118.Text = "Select others account"
        '
        'Label119
        '
        Me.Label119.ForeColor = System.Drawing.Color.DarkGray
        Me.Label119.Location = New System.Drawing.Point(180, 51)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(420, 14)
        Me.Label119.TabIndex = 3
        Me.Label119.Text = "__________________________________________________________________________"
        '
        'pnlEquity
        '
        Me.pnlEquity.Controls.Add(Me.btnRemeasureGainLossReport)
        Me.pnlEquity.Controls.Add(Me.numGoodwillImpairmentAmt)
        Me.pnlEquity.Controls.Add(Me.numRemeasureGainLossAmt)
        Me.pnlEquity.Controls.Add(Me.cboInvestmentSubsi)
        Me.pnlEquity.Controls.Add(Me.Label126)
        Me.pnlEquity.Controls.Add(Me.lblInvestmentSubsi)
        Me.pnlEquity.Controls.Add(Me.RemeasurementGainLossHeader)
        Me.pnlEquity.Controls.Add(Me.cboOtherGoodwill)
        Me.pnlEquity.Controls.Add(Me.lblImpairmentGoodwillAmt)
        Me.pnlEquity.Controls.Add(Me.lblGoodwillAccount)
        Me.pnlEquity.Controls.Add(Me.lblImpairment)
        Me.pnlEquity.Controls.Add(Me.lblAddEquityAcc)
        Me.pnlEquity.Controls.Add(Me.lblAddEquityAccLine)
        Me.pnlEquity.Location = New System.Drawing.Point(30, 129)
        Me.pnlEquity.Name = "pnlEquity"
        Me.pnlEquity.Size = New System.Drawing.Size(671, 225)
        Me.pnlEquity.TabIndex = 7
        Me.pnlEquity.Visible = False
        '
        'btnRemeasureGainLossReport
        '
        Me.btnRemeasureGainLossReport.BackColor = System.Drawing.Color.Transparent
        Me.btnRemeasureGainLossReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnRemeasureGainLossReport.Location = New System.Drawing.Point(602, 171)
        Me.btnRemeasureGainLossReport.Name = "btnRemeasureGainLossReport"
        Me.btnRemeasureGainLossReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnRemeasureGainLossReport.Size = New System.Drawing.Size(16, 16)
        Me.btnRemeasureGainLossReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnRemeasureGainLossReport.TabIndex = 13
        Me.btnRemeasureGainLossReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'numGoodwillImpairmentAmt
        '
        Me.numGoodwillImpairmentAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numGoodwillImpairmentAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numGoodwillImpairmentAmt.DecimalPoint = 0
        Me.numGoodwillImpairmentAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numGoodwillImpairmentAmt.Location = New System.Drawing.Point(327, 85)
        Me.numGoodwillImpairmentAmt.Name = "numGoodwillImpairmentAmt"
        Me.numGoodwillImpairmentAmt.Size = New System.Drawing.Size(269, 21)
        Me.numGoodwillImpairmentAmt.TabIndex = 7
        Me.numGoodwillImpairmentAmt.Text = "0"
        Me.numGoodwillImpairmentAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemeasureGainLossAmt
        '
        Me.numRemeasureGainLossAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemeasureGainLossAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemeasureGainLossAmt.DecimalPoint = 0
        Me.numRemeasureGainLossAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemeasureGainLossAmt.Location = New System.Drawing.Point(327, 169)
        Me.numRemeasureGainLossAmt.Name = "numRemeasureGainLossAmt"
        Me.numRemeasureGainLossAmt.Size = New System.Drawing.Size(269, 21)
        Me.numRemeasureGainLossAmt.TabIndex = 12
        Me.numRemeasureGainLossAmt.Text = "0"
        Me.numRemeasureGainLossAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboInvestmentSubsi
        '
        Me.cboInvestmentSubsi.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentSubsi.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentSubsi.AllowTextValidating = True
        Me.cboInvestmentSubsi.assemblyName = "ObreRix"
        Me.cboInvestmentSubsi.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentSubsi.ConnectionString = Nothing
        Me.cboInvestmentSubsi.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentSubsi.DecimalPoint = 0
        Me.cboInvestmentSubsi.IncludeField = Nothing
        Me.cboInvestmentSubsi.IncludeID = False
        Me.cboInvestmentSubsi.Location = New System.Drawing.Point(327, 141)
        Me.cboInvestmentSubsi.LookupDataBinding = Nothing
        Me.cboInvestmentSubsi.MaxLength = Nothing
        Me.cboInvestmentSubsi.Name = "cboInvestmentSubsi"
        Me.cboInvestmentSubsi.OrderBy = Nothing
        Me.cboInvestmentSubsi.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboInvestmentSubsi.ReturnValue = Nothing
        Me.cboInvestmentSubsi.RowsPerPage = 0
        Me.cboInvestmentSubsi.SetQuerry = Nothing
        Me.cboInvestmentSubsi.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentSubsi.StarRankingField = Nothing
        Me.cboInvestmentSubsi.TabIndex = 10
        Me.cboInvestmentSubsi.WhereClause = Nothing
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(22, 174)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(139, 13)
        Me.Label126.TabIndex = 11
        Me.Label126.Text = "Remeasurement Gain/(loss)"
        '
        'lblInvestmentSubsi
        '
        Me.lblInvestmentSubsi.AutoSize = True
        Me.lblInvestmentSubsi.Location = New System.Drawing.Point(22, 145)
        Me.lblInvestmentSubsi.Name = "lblInvestmentSubsi"
        Me.lblInvestmentSubsi.Size = New System.Drawing.Size(127, 13)
        Me.lblInvestmentSubsi.TabIndex = 9
        Me.lblInvestmentSubsi.Text = "Investment In Subsidiary"
        '
        'RemeasurementGainLossHeader
        '
        Me.RemeasurementGainLossHeader.AutoSize = True
        Me.RemeasurementGainLossHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RemeasurementGainLossHeader.ForeColor = System.Drawing.Color.SteelBlue
        Me.RemeasurementGainLossHeader.Location = New System.Drawing.Point(3, 120)
        Me.RemeasurementGainLossHeader.Name = "RemeasurementGainLossHeader"
        Me.RemeasurementGainLossHeader.Size = New System.Drawing.Size(484, 13)
        Me.RemeasurementGainLossHeader.TabIndex = 8
        Me.RemeasurementGainLossHeader.Text = "Gain on remeasurement on shares held as other investment prior to subsidiary statu" & _
            "s"
        '
        'cboOtherGoodwill
        '
        Me.cboOtherGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboOtherGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboOtherGoodwill.AllowTextValidating = True
        Me.cboOtherGoodwill.assemblyName = "ObreRix"
        Me.cboOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherGoodwill.ConnectionString = Nothing
        Me.cboOtherGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherGoodwill.DecimalPoint = 0
        Me.cboOtherGoodwill.IncludeField = Nothing
        Me.cboOtherGoodwill.IncludeID = False
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(327, 57)
        Me.cboOtherGoodwill.LookupDataBinding = Nothing
        Me.cboOtherGoodwill.MaxLength = Nothing
        Me.cboOtherGoodwill.Name = "cboOtherGoodwill"
        Me.cboOtherGoodwill.OrderBy = Nothing
        Me.cboOtherGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboOtherGoodwill.ReturnValue = Nothing
        Me.cboOtherGoodwill.RowsPerPage = 0
        Me.cboOtherGoodwill.SetQuerry = Nothing
        Me.cboOtherGoodwill.Size = New System.Drawing.Size(269, 21)
        Me.cboOtherGoodwill.StarRankingField = Nothing
        Me.cboOtherGoodwill.TabIndex = 5
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'lblImpairmentGoodwillAmt
        '
        Me.lblImpairmentGoodwillAmt.AutoSize = True
        Me.lblImpairmentGoodwillAmt.Location = New System.Drawing.Point(22, 90)
        Me.lblImpairmentGoodwillAmt.Name = "lblImpairmentGoodwillAmt"
        Me.lblImpairmentGoodwillAmt.Size = New System.Drawing.Size(101, 13)
        Me.lblImpairmentGoodwillAmt.TabIndex = 8
        Me.lblImpairmentGoodwillAmt.Text = "Impairment Amount"
        '
        'lblGoodwillAccount
        '
        Me.lblGoodwillAccount.AutoSize = True
        Me.lblGoodwillAccount.Location = New System.Drawing.Point(22, 61)
        Me.lblGoodwillAccount.Name = "lblGoodwillAccount"
        Me.lblGoodwillAccount.Size = New System.Drawing.Size(88, 13)
        Me.lblGoodwillAccount.TabIndex = 4
        Me.lblGoodwillAccount.Text = "Goodwill Account"
        '
        'lblImpairment
        '
        Me.lblImpairment.AutoSize = True
        Me.lblImpairment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImpairment.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblImpairment.Location = New System.Drawing.Point(3, 33)
        Me.lblImpairment.Name = "lblImpairment"
        Me.lblImpairment.Size = New System.Drawing.Size(135, 13)
        Me.lblImpairment.TabIndex = 3
        Me.lblImpairment.Text = "Impairment of Goodwill"
        '
        'lblAddEquityAcc
        '
        Me.lblAddEquityAcc.AutoSize = True
        Me.lblAddEquityAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAddEquityAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAddEquityAcc.Location = New System.Drawing.Point(3, 9)
        Me.lblAddEquityAcc.Name = "lblAddEquityAcc"
        Me.lblAddEquityAcc.Size = New System.Drawing.Size(234, 13)
        Me.lblAddEquityAcc.TabIndex = 1
        Me.lblAddEquityAcc.Text = "Select additional account (If applicable)"
        '
        'lblAddEquityAccLine
        '
        Me.lblAddEquityAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAddEquityAccLine.Location = New System.Drawing.Point(237, 8)
        Me.lblAddEquityAccLine.Name = "lblAddEquityAccLine"
        Me.lblAddEquityAccLine.Size = New System.Drawing.Size(333, 14)
        Me.lblAddEquityAccLine.TabIndex = 2
        Me.lblAddEquityAccLine.Text = "______________________________________________________________"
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
        Me.BlendPanel7.Controls.Add(Me.Label149)
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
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
        'Label149
        '
        Me.Label149.AutoSize = True
        Me.Label149.BackColor = System.Drawing.Color.Transparent
        Me.Label149.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label149.Location = New System.Drawing.Point(14, 192)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(48, 13)
        Me.Label149.TabIndex = 29
        Me.Label149.Text = "Methods"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 164)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(112, 13)
        Me.Label77.TabIndex = 28
        Me.Label77.Text = "Disposal Trial Balance"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 276)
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
        Me.Label79.Location = New System.Drawing.Point(14, 248)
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
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 136)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(123, 13)
        Me.Label81.TabIndex = 24
        Me.Label81.Text = "Acquisition Trial Balance"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label82.Location = New System.Drawing.Point(14, 220)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(87, 13)
        Me.Label82.TabIndex = 23
        Me.Label82.Text = "Account Code"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(14, 108)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(102, 13)
        Me.Label84.TabIndex = 22
        Me.Label84.Text = "Total Shares Issued"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 52)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(81, 13)
        Me.Label85.TabIndex = 20
        Me.Label85.Text = "Entity Selection"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(14, 24)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(63, 13)
        Me.Label92.TabIndex = 21
        Me.Label92.Text = "Introduction"
        '
        'WizardMethod
        '
        Me.WizardMethod.Controls.Add(Me.pnlMethod)
        Me.WizardMethod.Controls.Add(Me.Panel20)
        Me.WizardMethod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardMethod.IsFinishPage = False
        Me.WizardMethod.IsValidating = True
        Me.WizardMethod.Location = New System.Drawing.Point(0, 0)
        Me.WizardMethod.Name = "WizardMethod"
        Me.WizardMethod.Size = New System.Drawing.Size(980, 428)
        Me.WizardMethod.TabIndex = 11
        '
        'pnlMethod
        '
        Me.pnlMethod.Controls.Add(Me.rbtnGainLoss)
        Me.pnlMethod.Controls.Add(Me.rbtnEquity)
        Me.pnlMethod.Controls.Add(Me.lblMethod)
        Me.pnlMethod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMethod.Location = New System.Drawing.Point(200, 0)
        Me.pnlMethod.Name = "pnlMethod"
        Me.pnlMethod.Size = New System.Drawing.Size(780, 428)
        Me.pnlMethod.TabIndex = 2
        '
        'rbtnGainLoss
        '
        Me.rbtnGainLoss.AutoSize = True
        Me.rbtnGainLoss.Location = New System.Drawing.Point(68, 92)
        Me.rbtnGainLoss.Name = "rbtnGainLoss"
        Me.rbtnGainLoss.Size = New System.Drawing.Size(128, 17)
        Me.rbtnGainLoss.TabIndex = 3
        Me.rbtnGainLoss.TabStop = True
        Me.rbtnGainLoss.Text = "Gain/Loss on Disposal"
        Me.rbtnGainLoss.UseVisualStyleBackColor = True
        '
        'rbtnEquity
        '
        Me.rbtnEquity.AutoSize = True
        Me.rbtnEquity.Location = New System.Drawing.Point(68, 64)
        Me.rbtnEquity.Name = "rbtnEquity"
        Me.rbtnEquity.Size = New System.Drawing.Size(114, 17)
        Me.rbtnEquity.TabIndex = 2
        Me.rbtnEquity.TabStop = True
        Me.rbtnEquity.Text = "Equity Transaction"
        Me.rbtnEquity.UseVisualStyleBackColor = True
        '
        'lblMethod
        '
        Me.lblMethod.AutoSize = True
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethod.ForeColor = System.Drawing.Color.Black
        Me.lblMethod.Location = New System.Drawing.Point(6, 10)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(695, 20)
        Me.lblMethod.TabIndex = 1
        Me.lblMethod.Text = "Please select one of the following method to process piecemeal disposal of subsid" & _
            "iary"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.BlendPanel11)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel20.Size = New System.Drawing.Size(200, 428)
        Me.Panel20.TabIndex = 13
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label148)
        Me.BlendPanel11.Controls.Add(Me.Label1)
        Me.BlendPanel11.Controls.Add(Me.Label6)
        Me.BlendPanel11.Controls.Add(Me.Label9)
        Me.BlendPanel11.Controls.Add(Me.Label64)
        Me.BlendPanel11.Controls.Add(Me.Label66)
        Me.BlendPanel11.Controls.Add(Me.Label67)
        Me.BlendPanel11.Controls.Add(Me.Label68)
        Me.BlendPanel11.Controls.Add(Me.Label73)
        Me.BlendPanel11.Controls.Add(Me.Label83)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel11.TabIndex = 186
        '
        'Label148
        '
        Me.Label148.AutoSize = True
        Me.Label148.BackColor = System.Drawing.Color.Transparent
        Me.Label148.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label148.Location = New System.Drawing.Point(14, 192)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(55, 13)
        Me.Label148.TabIndex = 29
        Me.Label148.Text = "Methods"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Disposal Trial Balance"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 276)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Finished"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Proccesing"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(14, 80)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(100, 13)
        Me.Label64.TabIndex = 25
        Me.Label64.Text = "Cost of Investment"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label66.Location = New System.Drawing.Point(14, 136)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(123, 13)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
