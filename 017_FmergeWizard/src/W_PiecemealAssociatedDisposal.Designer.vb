Partial Public Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_PiecemealAssociatedDisposal))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardJournalDispI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.lblFilterAggregateCode3 = New System.Windows.Forms.Label
        Me.txtAggregateCode3 = New DrateTix.FMerge_TextBox
        Me.lblDisposal1Text = New System.Windows.Forms.Label
        Me.lblFilterAggregateCode2 = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
        Me.lblFilterCriteriaTwo = New System.Windows.Forms.Label
        Me.lblFilterCriteriaTwoLine = New System.Windows.Forms.Label
        Me.chkJournal2 = New System.Windows.Forms.CheckBox
        Me.dgJournalI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDispoal1Header = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.WizardAcquisitionII = New DrateTix.UI.Wizard.WizardPage
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.dgAcquisitionII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.WizardAcquisitionI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.lblAcquisition1Text = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.txtAggregateCode = New DrateTix.FMerge_TextBox
        Me.lblFilterCriteriaOne = New System.Windows.Forms.Label
        Me.lblFilterCriteriaOneLine = New System.Windows.Forms.Label
        Me.chkJournal = New System.Windows.Forms.CheckBox
        Me.dgAcquisitionI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblAcquisition1Header = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.chkAllowZero = New System.Windows.Forms.CheckBox
        Me.lblCOIDisposalProceed = New System.Windows.Forms.Label
        Me.numDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.Label123 = New System.Windows.Forms.Label
        Me.numCost2 = New DrateTix.FMerge_NumberBox
        Me.Label133 = New System.Windows.Forms.Label
        Me.numCost = New DrateTix.FMerge_NumberBox
        Me.chkDispCostCheck = New System.Windows.Forms.CheckBox
        Me.chkCostCheck = New System.Windows.Forms.CheckBox
        Me.lblCOIHeader2 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.dgDisposal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.numCostDisp = New DrateTix.FMerge_NumberBox
        Me.numShareDisp = New DrateTix.FMerge_NumberBox
        Me.numNoofshareP = New DrateTix.FMerge_NumberBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.numInvestmentCost = New DrateTix.FMerge_NumberBox
        Me.dgInvestment = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCOIHeader1 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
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
        Me.lblEntitySelectionHeader = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.dgOCIResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblResultOCI = New System.Windows.Forms.Label
        Me.txtResultOCI = New DrateTix.FMerge_TextBox
        Me.lblResultLine = New System.Windows.Forms.Label
        Me.lblResultPostAcq = New System.Windows.Forms.Label
        Me.txtAcquisition = New DrateTix.FMerge_TextBox
        Me.lblResultGroupLevel = New System.Windows.Forms.Label
        Me.lblResultCOI = New System.Windows.Forms.Label
        Me.txtResultCompLevel = New System.Windows.Forms.Label
        Me.lblResultDisposalProceed = New System.Windows.Forms.Label
        Me.txtDisposalGroup = New DrateTix.FMerge_TextBox
        Me.txtDisposalCompany = New DrateTix.FMerge_TextBox
        Me.txtCostofInvestment = New DrateTix.FMerge_TextBox
        Me.txtDisposalProceed = New DrateTix.FMerge_TextBox
        Me.lblResultHeader = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblResultJEHeaser = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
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
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label121 = New System.Windows.Forms.Label
        Me.WizardMethod = New DrateTix.UI.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.lblTaxCOA = New System.Windows.Forms.Label
        Me.cboTaxCOA = New DrateTix.FMerge_LookUp
        Me.lblPNLCOA = New System.Windows.Forms.Label
        Me.cboPnlCOA = New DrateTix.FMerge_LookUp
        Me.cboInvestmentCOA = New DrateTix.FMerge_LookUp
        Me.lblInvestmentCOA = New System.Windows.Forms.Label
        Me.rbtnJVEquity = New System.Windows.Forms.RadioButton
        Me.rbtnAssociates = New System.Windows.Forms.RadioButton
        Me.lblMethodTitle = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.cboGain = New DrateTix.FMerge_LookUp
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.WizardJournalDispII = New DrateTix.UI.Wizard.WizardPage
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.dgJournalII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label96 = New System.Windows.Forms.Label
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.btnWorkingOne = New VbPowerPack.ImageButton
        Me.btnWorkingTwo = New VbPowerPack.ImageButton
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardJournalDispI.SuspendLayout()
        Me.Panel15.SuspendLayout()
        CType(Me.dgJournalI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel12.SuspendLayout()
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
        Me.WizardInvestment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardOCI.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardMethod.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardJournalDispII.SuspendLayout()
        Me.Panel17.SuspendLayout()
        CType(Me.dgJournalII, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel18.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.SuspendLayout()
        'ErrorProvider
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        'OpenFileDialog
        Me.OpenFileDialog.DefaultExt = "xls"
        'WizardStep0
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardJournalDispI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardJournalDispII)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardOCI)
        Me.WizardStep0.Controls.Add(Me.WizardMethod)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardJournalDispI, Me.WizardJournalDispII, Me.WizardCOA, Me.WizardMethod, Me.WizardOCI, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        'WizardJournalDispI
        Me.WizardJournalDispI.Controls.Add(Me.Panel15)
        Me.WizardJournalDispI.Controls.Add(Me.Panel12)
        Me.WizardJournalDispI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardJournalDispI.IsFinishPage = False
        Me.WizardJournalDispI.IsValidating = True
        Me.WizardJournalDispI.Location = New System.Drawing.Point(0, 0)
        Me.WizardJournalDispI.Name = "WizardJournalDispI"
        Me.WizardJournalDispI.Size = New System.Drawing.Size(980, 428)
        Me.WizardJournalDispI.TabIndex = 6
        'Panel15
        Me.Panel15.Controls.Add(Me.btnWorkingTwo)
        Me.Panel15.Controls.Add(Me.lblFilterAggregateCode3)
        Me.Panel15.Controls.Add(Me.txtAggregateCode3)
        Me.Panel15.Controls.Add(Me.lblDisposal1Text)
        Me.Panel15.Controls.Add(Me.lblFilterAggregateCode2)
        Me.Panel15.Controls.Add(Me.txtAggregateCode2)
        Me.Panel15.Controls.Add(Me.lblFilterCriteriaTwo)
        Me.Panel15.Controls.Add(Me.lblFilterCriteriaTwoLine)
        Me.Panel15.Controls.Add(Me.chkJournal2)
        Me.Panel15.Controls.Add(Me.dgJournalI)
        Me.Panel15.Controls.Add(Me.lblDispoal1Header)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel15.Location = New System.Drawing.Point(200, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(780, 428)
        Me.Panel15.TabIndex = 10
        'lblFilterAggregateCode3
        Me.lblFilterAggregateCode3.AutoSize = True
        Me.lblFilterAggregateCode3.Location = New System.Drawing.Point(7, 136)
        Me.lblFilterAggregateCode3.Name = "lblFilterAggregateCode3"
        Me.lblFilterAggregateCode3.Size = New System.Drawing.Size(201, 13)
        Me.lblFilterAggregateCode3.TabIndex = 7
        Me.lblFilterAggregateCode3.Text = "To include journal if Aggregate Code 2 is"
        'txtAggregateCode3
        Me.txtAggregateCode3.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode3.Location = New System.Drawing.Point(221, 132)
        Me.txtAggregateCode3.Name = "txtAggregateCode3"
        Me.txtAggregateCode3.Size = New System.Drawing.Size(195, 21)
        Me.txtAggregateCode3.TabIndex = 8
        'lblDisposal1Text
        Me.lblDisposal1Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDisposal1Text.ForeColor = System.Drawing.Color.Black
        Me.lblDisposal1Text.Location = New System.Drawing.Point(7, 34)
        Me.lblDisposal1Text.Name = "lblDisposal1Text"
        Me.lblDisposal1Text.Size = New System.Drawing.Size(735, 55)
        Me.lblDisposal1Text.TabIndex = 2
        Me.lblDisposal1Text.Text = resources.GetString("lblDisposal1Text.Text")
        'lblFilterAggregateCode2
        Me.lblFilterAggregateCode2.AutoSize = True
        Me.lblFilterAggregateCode2.Location = New System.Drawing.Point(7, 109)
        Me.lblFilterAggregateCode2.Name = "lblFilterAggregateCode2"
        Me.lblFilterAggregateCode2.Size = New System.Drawing.Size(201, 13)
        Me.lblFilterAggregateCode2.TabIndex = 5
        Me.lblFilterAggregateCode2.Text = "To include journal if Aggregate Code 2 is"
        'txtAggregateCode2
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(221, 105)
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(195, 21)
        Me.txtAggregateCode2.TabIndex = 6
        'lblFilterCriteriaTwo
        Me.lblFilterCriteriaTwo.AutoSize = True
        Me.lblFilterCriteriaTwo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterCriteriaTwo.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblFilterCriteriaTwo.Location = New System.Drawing.Point(7, 90)
        Me.lblFilterCriteriaTwo.Name = "lblFilterCriteriaTwo"
        Me.lblFilterCriteriaTwo.Size = New System.Drawing.Size(79, 13)
        Me.lblFilterCriteriaTwo.TabIndex = 3
        Me.lblFilterCriteriaTwo.Text = "Filter Criteria"
        'lblFilterCriteriaTwoLine
        Me.lblFilterCriteriaTwoLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterCriteriaTwoLine.Location = New System.Drawing.Point(92, 89)
        Me.lblFilterCriteriaTwoLine.Name = "lblFilterCriteriaTwoLine"
        Me.lblFilterCriteriaTwoLine.Size = New System.Drawing.Size(676, 21)
        Me.lblFilterCriteriaTwoLine.TabIndex = 4
        Me.lblFilterCriteriaTwoLine.Text = "___________________________________________________________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'chkJournal2
        Me.chkJournal2.AutoSize = True
        Me.chkJournal2.Location = New System.Drawing.Point(639, 136)
        Me.chkJournal2.Name = "chkJournal2"
        Me.chkJournal2.Size = New System.Drawing.Size(129, 17)
        Me.chkJournal2.TabIndex = 9
        Me.chkJournal2.Text = "Tick all/Clear all check"
        Me.chkJournal2.UseVisualStyleBackColor = True
        'dgJournalI
        Me.dgJournalI.AllowUserToAddRows = False
        Me.dgJournalI.AllowUserToDeleteRows = False
        Me.dgJournalI.AllowUserToResizeColumns = False
        Me.dgJournalI.AllowUserToResizeRows = False
        Me.dgJournalI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournalI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournalI.BackgroundColor = System.Drawing.Color.White
        Me.dgJournalI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournalI.DataGridContextMenu = False
        Me.dgJournalI.Location = New System.Drawing.Point(10, 159)
        Me.dgJournalI.MultiSelect = False
        Me.dgJournalI.Name = "dgJournalI"
        Me.dgJournalI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournalI.Size = New System.Drawing.Size(758, 200)
        Me.dgJournalI.TabIndex = 10
        'lblDispoal1Header
        Me.lblDispoal1Header.AutoSize = True
        Me.lblDispoal1Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDispoal1Header.ForeColor = System.Drawing.Color.Black
        Me.lblDispoal1Header.Location = New System.Drawing.Point(6, 10)
        Me.lblDispoal1Header.Name = "lblDispoal1Header"
        Me.lblDispoal1Header.Size = New System.Drawing.Size(217, 20)
        Me.lblDispoal1Header.TabIndex = 1
        Me.lblDispoal1Header.Text = "Post Acquisition Journal 2"
        'Panel12
        Me.Panel12.Controls.Add(Me.BlendPanel9)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel12.Size = New System.Drawing.Size(200, 428)
        Me.Panel12.TabIndex = 9
        'BlendPanel9
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label73)
        Me.BlendPanel9.Controls.Add(Me.Label31)
        Me.BlendPanel9.Controls.Add(Me.Label69)
        Me.BlendPanel9.Controls.Add(Me.Label71)
        Me.BlendPanel9.Controls.Add(Me.Label72)
        Me.BlendPanel9.Controls.Add(Me.Label74)
        Me.BlendPanel9.Controls.Add(Me.Label91)
        Me.BlendPanel9.Controls.Add(Me.Label93)
        Me.BlendPanel9.Controls.Add(Me.Label94)
        Me.BlendPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel9.TabIndex = 185
        'Label73
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 186)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(48, 13)
        Me.Label73.TabIndex = 30
        Me.Label73.Text = "OCI Item"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 159)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 13)
        Me.Label31.TabIndex = 28
        Me.Label31.Text = "Methods"
        'Label69
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 240)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(46, 13)
        Me.Label69.TabIndex = 27
        Me.Label69.Text = "Finished"
        'Label71
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 213)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(60, 13)
        Me.Label71.TabIndex = 26
        Me.Label71.Text = "Proccesing"
        'Label72
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(14, 78)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(100, 13)
        Me.Label72.TabIndex = 25
        Me.Label72.Text = "Cost of Investment"
        'Label74
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 105)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(138, 13)
        Me.Label74.TabIndex = 24
        Me.Label74.Text = "Journal Entry Selection"
        'Label91
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label91.Location = New System.Drawing.Point(14, 132)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(75, 13)
        Me.Label91.TabIndex = 23
        Me.Label91.Text = "Account Code"
        'Label93
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 51)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(81, 13)
        Me.Label93.TabIndex = 20
        Me.Label93.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'Label94
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.Color.Transparent
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(14, 24)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(63, 13)
        Me.Label94.TabIndex = 21
        Me.Label94.Text = "Introduction"
        'WizardAcquisitionII
        Me.WizardAcquisitionII.Controls.Add(Me.Panel9)
        Me.WizardAcquisitionII.Controls.Add(Me.Panel10)
        Me.WizardAcquisitionII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionII.IsFinishPage = False
        Me.WizardAcquisitionII.IsValidating = True
        Me.WizardAcquisitionII.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionII.Name = "WizardAcquisitionII"
        Me.WizardAcquisitionII.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionII.TabIndex = 5
        'Panel9
        Me.Panel9.Controls.Add(Me.dgAcquisitionII)
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(780, 428)
        Me.Panel9.TabIndex = 11
        'dgAcquisitionII
        Me.dgAcquisitionII.AllowUserToAddRows = False
        Me.dgAcquisitionII.AllowUserToDeleteRows = False
        Me.dgAcquisitionII.AllowUserToResizeColumns = False
        Me.dgAcquisitionII.AllowUserToResizeRows = False
        Me.dgAcquisitionII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionII.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionII.DataGridContextMenu = False
        Me.dgAcquisitionII.Location = New System.Drawing.Point(11, 32)
        Me.dgAcquisitionII.MultiSelect = False
        Me.dgAcquisitionII.Name = "dgAcquisitionII"
        Me.dgAcquisitionII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionII.Size = New System.Drawing.Size(758, 393)
        Me.dgAcquisitionII.TabIndex = 1
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(261, 20)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Detail of selected Journal Entry"
        'Panel10
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 10
        'BlendPanel6
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label68)
        Me.BlendPanel6.Controls.Add(Me.Label30)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 185
        'Label68
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(14, 186)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(48, 13)
        Me.Label68.TabIndex = 30
        Me.Label68.Text = "OCI Item"
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 159)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(48, 13)
        Me.Label30.TabIndex = 28
        Me.Label30.Text = "Methods"
        'Label52
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 240)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 27
        Me.Label52.Text = "Finished"
        'Label53
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 213)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(60, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Proccesing"
        'Label54
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 78)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(100, 13)
        Me.Label54.TabIndex = 25
        Me.Label54.Text = "Cost of Investment"
        'Label55
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 105)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(138, 13)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Journal Entry Selection"
        'Label56
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 132)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 13)
        Me.Label56.TabIndex = 23
        Me.Label56.Text = "Account Code"
        'Label58
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 51)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(81, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'Label59
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(63, 13)
        Me.Label59.TabIndex = 21
        Me.Label59.Text = "Introduction"
        'WizardAcquisitionI
        Me.WizardAcquisitionI.Controls.Add(Me.Panel7)
        Me.WizardAcquisitionI.Controls.Add(Me.Panel8)
        Me.WizardAcquisitionI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionI.IsFinishPage = False
        Me.WizardAcquisitionI.IsValidating = True
        Me.WizardAcquisitionI.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionI.Name = "WizardAcquisitionI"
        Me.WizardAcquisitionI.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionI.TabIndex = 4
        'Panel7
        Me.Panel7.Controls.Add(Me.btnWorkingOne)
        Me.Panel7.Controls.Add(Me.lblAcquisition1Text)
        Me.Panel7.Controls.Add(Me.Label60)
        Me.Panel7.Controls.Add(Me.txtAggregateCode)
        Me.Panel7.Controls.Add(Me.lblFilterCriteriaOne)
        Me.Panel7.Controls.Add(Me.lblFilterCriteriaOneLine)
        Me.Panel7.Controls.Add(Me.chkJournal)
        Me.Panel7.Controls.Add(Me.dgAcquisitionI)
        Me.Panel7.Controls.Add(Me.lblAcquisition1Header)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(780, 428)
        Me.Panel7.TabIndex = 9
        'lblAcquisition1Text
        Me.lblAcquisition1Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcquisition1Text.ForeColor = System.Drawing.Color.Black
        Me.lblAcquisition1Text.Location = New System.Drawing.Point(7, 34)
        Me.lblAcquisition1Text.Name = "lblAcquisition1Text"
        Me.lblAcquisition1Text.Size = New System.Drawing.Size(735, 66)
        Me.lblAcquisition1Text.TabIndex = 2
        Me.lblAcquisition1Text.Text = resources.GetString("lblAcquisition1Text.Text")
        'Label60
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(10, 122)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(95, 13)
        Me.Label60.TabIndex = 5
        Me.Label60.Text = "Aggregate Code 2"
        'txtAggregateCode
        Me.txtAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode.Location = New System.Drawing.Point(109, 118)
        Me.txtAggregateCode.Name = "txtAggregateCode"
        Me.txtAggregateCode.Size = New System.Drawing.Size(195, 21)
        Me.txtAggregateCode.TabIndex = 6
        'lblFilterCriteriaOne
        Me.lblFilterCriteriaOne.AutoSize = True
        Me.lblFilterCriteriaOne.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterCriteriaOne.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblFilterCriteriaOne.Location = New System.Drawing.Point(10, 101)
        Me.lblFilterCriteriaOne.Name = "lblFilterCriteriaOne"
        Me.lblFilterCriteriaOne.Size = New System.Drawing.Size(79, 13)
        Me.lblFilterCriteriaOne.TabIndex = 3
        Me.lblFilterCriteriaOne.Text = "Filter Criteria"
        'lblFilterCriteriaOneLine
        Me.lblFilterCriteriaOneLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterCriteriaOneLine.Location = New System.Drawing.Point(95, 100)
        Me.lblFilterCriteriaOneLine.Name = "lblFilterCriteriaOneLine"
        Me.lblFilterCriteriaOneLine.Size = New System.Drawing.Size(673, 14)
        Me.lblFilterCriteriaOneLine.TabIndex = 4
        Me.lblFilterCriteriaOneLine.Text = "________________________________________________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'chkJournal
        Me.chkJournal.AutoSize = True
        Me.chkJournal.Location = New System.Drawing.Point(639, 122)
        Me.chkJournal.Name = "chkJournal"
        Me.chkJournal.Size = New System.Drawing.Size(129, 17)
        Me.chkJournal.TabIndex = 7
        Me.chkJournal.Text = "Tick all/Clear all check"
        Me.chkJournal.UseVisualStyleBackColor = True
        'dgAcquisitionI
        Me.dgAcquisitionI.AllowUserToAddRows = False
        Me.dgAcquisitionI.AllowUserToDeleteRows = False
        Me.dgAcquisitionI.AllowUserToResizeColumns = False
        Me.dgAcquisitionI.AllowUserToResizeRows = False
        Me.dgAcquisitionI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionI.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionI.DataGridContextMenu = False
        Me.dgAcquisitionI.Location = New System.Drawing.Point(10, 145)
        Me.dgAcquisitionI.MultiSelect = False
        Me.dgAcquisitionI.Name = "dgAcquisitionI"
        Me.dgAcquisitionI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionI.Size = New System.Drawing.Size(758, 214)
        Me.dgAcquisitionI.TabIndex = 8
        'lblAcquisition1Header
        Me.lblAcquisition1Header.AutoSize = True
        Me.lblAcquisition1Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcquisition1Header.ForeColor = System.Drawing.Color.Black
        Me.lblAcquisition1Header.Location = New System.Drawing.Point(6, 10)
        Me.lblAcquisition1Header.Name = "lblAcquisition1Header"
        Me.lblAcquisition1Header.Size = New System.Drawing.Size(217, 20)
        Me.lblAcquisition1Header.TabIndex = 1
        Me.lblAcquisition1Header.Text = "Post Acquisition Journal 1"
        'Panel8
        Me.Panel8.Controls.Add(Me.BlendPanel5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 428)
        Me.Panel8.TabIndex = 8
        'BlendPanel5
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label67)
        Me.BlendPanel5.Controls.Add(Me.Label29)
        Me.BlendPanel5.Controls.Add(Me.Label44)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label47)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Controls.Add(Me.Label51)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
