Partial Class W_PostAcqProfit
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
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label64 = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.Label117 = New System.Windows.Forms.Label
        Me.cboRealised = New DrateTix.FMerge_LookUp
        Me.Label116 = New System.Windows.Forms.Label
        Me.cboInvestment = New DrateTix.FMerge_LookUp
        Me.numReserve = New DrateTix.FMerge_NumberBox
        Me.numAmortised = New DrateTix.FMerge_NumberBox
        Me.numWriteOff = New DrateTix.FMerge_NumberBox
        Me.Label115 = New System.Windows.Forms.Label
        Me.cboAmortised = New DrateTix.FMerge_LookUp
        Me.Label61 = New System.Windows.Forms.Label
        Me.cboReserve = New DrateTix.FMerge_LookUp
        Me.Label60 = New System.Windows.Forms.Label
        Me.cboGoodwill = New DrateTix.FMerge_LookUp
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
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
        Me.Label129 = New System.Windows.Forms.Label
        Me.numBalance = New DrateTix.FMerge_NumberBox
        Me.Label123 = New System.Windows.Forms.Label
        Me.numCost2 = New DrateTix.FMerge_NumberBox
        Me.chkCostCheck2 = New System.Windows.Forms.CheckBox
        Me.Label124 = New System.Windows.Forms.Label
        Me.numSharePurchase2 = New DrateTix.FMerge_NumberBox
        Me.Label125 = New System.Windows.Forms.Label
        Me.numInvestmentCost2 = New DrateTix.FMerge_NumberBox
        Me.dgInvestment2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label128 = New System.Windows.Forms.Label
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
        Me.Label122 = New System.Windows.Forms.Label
        Me.cboPercentageShareholding = New DrateTix.FMerge_LookUp
        Me.Label121 = New System.Windows.Forms.Label
        Me.txtDispRate = New DrateTix.FMerge_NumberBox
        Me.txtDispDesc = New DrateTix.FMerge_TextBox
        Me.txtDispCode = New DrateTix.FMerge_TextBox
        Me.Label120 = New System.Windows.Forms.Label
        Me.txtAcqRate = New DrateTix.FMerge_NumberBox
        Me.txtAcqDesc = New DrateTix.FMerge_TextBox
        Me.txtAcqCode = New DrateTix.FMerge_TextBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.rbtnDelete = New System.Windows.Forms.RadioButton
        Me.rbtnProcess = New System.Windows.Forms.RadioButton
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lbldate = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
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
        Me.FMerge_LookUp2 = New DrateTix.FMerge_LookUp
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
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
        CType(Me.dgInvestment2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardDisposalII)
        Me.WizardStep0.Controls.Add(Me.WizardDisposalI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardDisposalI, Me.WizardDisposalII, Me.WizardCOA, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardProgress
        '
        Me.WizardProgress.Controls.Add(Me.Panel14)
        Me.WizardProgress.Controls.Add(Me.Panel16)
        Me.WizardProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress.IsFinishPage = False
        Me.WizardProgress.IsValidating = True
        Me.WizardProgress.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress.Name = "WizardProgress"
        Me.WizardProgress.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress.TabIndex = 8
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.Label64)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(635, 393)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 3
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(493, 393)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 2
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(453, 396)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 185
        Me.lblTotal.Text = "Total"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(10, 34)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.Size = New System.Drawing.Size(758, 349)
        Me.dgResult.TabIndex = 1
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 10)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(412, 20)
        Me.Label64.TabIndex = 182
        Me.Label64.Text = "Result of compuatation of post acquisition reserve"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Controls.Add(Me.Label93)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 186
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 164)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(112, 13)
        Me.Label65.TabIndex = 28
        Me.Label65.Text = "Disposal Trial Balance"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 248)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "Finished"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 220)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(70, 13)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Proccesing"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 80)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(100, 13)
        Me.Label86.TabIndex = 25
        Me.Label86.Text = "Cost of Investment"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 136)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(123, 13)
        Me.Label87.TabIndex = 24
        Me.Label87.Text = "Acquisition Trial Balance"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 192)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(75, 13)
        Me.Label88.TabIndex = 23
        Me.Label88.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(14, 108)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(102, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "Total Shares Issued"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 52)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(81, 13)
        Me.Label90.TabIndex = 20
        Me.Label90.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 21
        Me.Label93.Text = "Introduction"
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
        Me.Panel11.Controls.Add(Me.Panel19)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.Label117)
        Me.Panel19.Controls.Add(Me.cboRealised)
        Me.Panel19.Controls.Add(Me.Label116)
        Me.Panel19.Controls.Add(Me.cboInvestment)
        Me.Panel19.Controls.Add(Me.numReserve)
        Me.Panel19.Controls.Add(Me.numAmortised)
        Me.Panel19.Controls.Add(Me.numWriteOff)
        Me.Panel19.Controls.Add(Me.Label115)
        Me.Panel19.Controls.Add(Me.cboAmortised)
        Me.Panel19.Controls.Add(Me.Label61)
        Me.Panel19.Controls.Add(Me.cboReserve)
        Me.Panel19.Controls.Add(Me.Label60)
        Me.Panel19.Controls.Add(Me.cboGoodwill)
        Me.Panel19.Controls.Add(Me.Label118)
        Me.Panel19.Controls.Add(Me.Label119)
        Me.Panel19.Controls.Add(Me.Label126)
        Me.Panel19.Controls.Add(Me.Label127)
        Me.Panel19.Location = New System.Drawing.Point(30, 52)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(580, 336)
        Me.Panel19.TabIndex = 0
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Location = New System.Drawing.Point(22, 68)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(103, 13)
        Me.Label117.TabIndex = 218
        Me.Label117.Text = "Realised on disposal"
        '
        'cboRealised
        '
        Me.cboRealised.AddFormDescription = "Chart Of Account"
        Me.cboRealised.AddFormName = "M_COA_LevelFour"
        Me.cboRealised.AllowTextValidating = True
        Me.cboRealised.assemblyName = "ObreRix"
        Me.cboRealised.BackColor = System.Drawing.Color.Transparent
        Me.cboRealised.ConnectionString = Nothing
        Me.cboRealised.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRealised.DecimalPoint = 0
        Me.cboRealised.IncludeField = Nothing
        Me.cboRealised.IncludeID = False
        Me.cboRealised.Location = New System.Drawing.Point(216, 66)
        Me.cboRealised.MaxLength = Nothing
        Me.cboRealised.Name = "cboRealised"
        Me.cboRealised.OrderBy = Nothing
        Me.cboRealised.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRealised.ReturnValue = Nothing
        Me.cboRealised.RowsPerPage = 0
        Me.cboRealised.SetQuerry = Nothing
        Me.cboRealised.Size = New System.Drawing.Size(222, 21)
        Me.cboRealised.StarRankingField = Nothing
        Me.cboRealised.TabIndex = 2
        Me.cboRealised.WhereClause = Nothing
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Location = New System.Drawing.Point(22, 43)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(127, 13)
        Me.Label116.TabIndex = 216
        Me.Label116.Text = "Investment in Associates"
        '
        'cboInvestment
        '
        Me.cboInvestment.AddFormDescription = "Chart Of Account"
        Me.cboInvestment.AddFormName = "M_COA_LevelFour"
        Me.cboInvestment.AllowTextValidating = True
        Me.cboInvestment.assemblyName = "ObreRix"
        Me.cboInvestment.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestment.ConnectionString = Nothing
        Me.cboInvestment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestment.DecimalPoint = 0
        Me.cboInvestment.IncludeField = Nothing
        Me.cboInvestment.IncludeID = False
        Me.cboInvestment.Location = New System.Drawing.Point(216, 38)
        Me.cboInvestment.MaxLength = Nothing
        Me.cboInvestment.Name = "cboInvestment"
        Me.cboInvestment.OrderBy = Nothing
        Me.cboInvestment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestment.ReturnValue = Nothing
        Me.cboInvestment.RowsPerPage = 0
        Me.cboInvestment.SetQuerry = Nothing
        Me.cboInvestment.Size = New System.Drawing.Size(222, 21)
        Me.cboInvestment.StarRankingField = Nothing
        Me.cboInvestment.TabIndex = 1
        Me.cboInvestment.WhereClause = Nothing
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 7
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(406, 180)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(146, 21)
        Me.numReserve.TabIndex = 8
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numReserve.Visible = False
        '
        'numAmortised
        '
        Me.numAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAmortised.DecimalPoint = 7
        Me.numAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAmortised.Location = New System.Drawing.Point(406, 153)
        Me.numAmortised.Name = "numAmortised"
        Me.numAmortised.Size = New System.Drawing.Size(146, 21)
        Me.numAmortised.TabIndex = 6
        Me.numAmortised.Text = "0"
        Me.numAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAmortised.Visible = False
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 7
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(406, 126)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(146, 21)
        Me.numWriteOff.TabIndex = 4
        Me.numWriteOff.Text = "0"
        Me.numWriteOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWriteOff.Visible = False
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(22, 157)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(96, 13)
        Me.Label115.TabIndex = 211
        Me.Label115.Text = "Goodwill amortised"
        Me.Label115.Visible = False
        '
        'cboAmortised
        '
        Me.cboAmortised.AddFormDescription = "Chart Of Account"
        Me.cboAmortised.AddFormName = "M_COA_LevelFour"
        Me.cboAmortised.AllowTextValidating = True
        Me.cboAmortised.assemblyName = "ObreRix"
        Me.cboAmortised.BackColor = System.Drawing.Color.Transparent
        Me.cboAmortised.ConnectionString = Nothing
        Me.cboAmortised.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAmortised.DecimalPoint = 0
        Me.cboAmortised.IncludeField = Nothing
        Me.cboAmortised.IncludeID = False
        Me.cboAmortised.Location = New System.Drawing.Point(164, 152)
        Me.cboAmortised.MaxLength = Nothing
        Me.cboAmortised.Name = "cboAmortised"
        Me.cboAmortised.OrderBy = Nothing
        Me.cboAmortised.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAmortised.ReturnValue = Nothing
        Me.cboAmortised.RowsPerPage = 0
        Me.cboAmortised.SetQuerry = Nothing
        Me.cboAmortised.Size = New System.Drawing.Size(222, 21)
        Me.cboAmortised.StarRankingField = Nothing
        Me.cboAmortised.TabIndex = 5
        Me.cboAmortised.Visible = False
        Me.cboAmortised.WhereClause = Nothing
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(22, 182)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(127, 13)
        Me.Label61.TabIndex = 209
        Me.Label61.Text = "Reserve on consolidation"
        Me.Label61.Visible = False
        '
        'cboReserve
        '
        Me.cboReserve.AddFormDescription = "Chart Of Account"
        Me.cboReserve.AddFormName = "M_COA_LevelFour"
        Me.cboReserve.AllowTextValidating = True
        Me.cboReserve.assemblyName = "ObreRix"
        Me.cboReserve.BackColor = System.Drawing.Color.Transparent
        Me.cboReserve.ConnectionString = Nothing
        Me.cboReserve.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReserve.DecimalPoint = 0
        Me.cboReserve.IncludeField = Nothing
        Me.cboReserve.IncludeID = False
        Me.cboReserve.Location = New System.Drawing.Point(164, 178)
        Me.cboReserve.MaxLength = Nothing
        Me.cboReserve.Name = "cboReserve"
        Me.cboReserve.OrderBy = Nothing
        Me.cboReserve.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReserve.ReturnValue = Nothing
        Me.cboReserve.RowsPerPage = 0
        Me.cboReserve.SetQuerry = Nothing
        Me.cboReserve.Size = New System.Drawing.Size(222, 21)
        Me.cboReserve.StarRankingField = Nothing
        Me.cboReserve.TabIndex = 7
        Me.cboReserve.Visible = False
        Me.cboReserve.WhereClause = Nothing
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(22, 131)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(100, 13)
        Me.Label60.TabIndex = 207
        Me.Label60.Text = "Goodwill written off"
        Me.Label60.Visible = False
        '
        'cboGoodwill
        '
        Me.cboGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboGoodwill.AllowTextValidating = True
        Me.cboGoodwill.assemblyName = "ObreRix"
        Me.cboGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwill.ConnectionString = Nothing
        Me.cboGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwill.DecimalPoint = 0
        Me.cboGoodwill.IncludeField = Nothing
        Me.cboGoodwill.IncludeID = False
        Me.cboGoodwill.Location = New System.Drawing.Point(164, 126)
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 3
        Me.cboGoodwill.Visible = False
        Me.cboGoodwill.WhereClause = Nothing
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label118.Location = New System.Drawing.Point(3, 10)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(132, 13)
        Me.Label118.TabIndex = 200
        Me.Label118.Text = "Select others account"
        '
        'Label119
        '
        Me.Label119.ForeColor = System.Drawing.Color.DarkGray
        Me.Label119.Location = New System.Drawing.Point(150, 5)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(333, 14)
        Me.Label119.TabIndex = 201
        Me.Label119.Text = "______________________________________________________________"
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label126.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label126.Location = New System.Drawing.Point(3, 94)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(152, 13)
        Me.Label126.TabIndex = 110
        Me.Label126.Text = "Select additional account"
        Me.Label126.Visible = False
        '
        'Label127
        '
        Me.Label127.ForeColor = System.Drawing.Color.DarkGray
        Me.Label127.Location = New System.Drawing.Point(146, 93)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(333, 14)
        Me.Label127.TabIndex = 111
        Me.Label127.Text = "______________________________________________________________"
        Me.Label127.Visible = False
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 182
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
        Me.Label82.Location = New System.Drawing.Point(14, 192)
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
        Me.Label85.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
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
        'WizardDisposalII
        '
        Me.WizardDisposalII.Controls.Add(Me.Panel17)
        Me.WizardDisposalII.Controls.Add(Me.Panel18)
        Me.WizardDisposalII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardDisposalII.IsFinishPage = False
        Me.WizardDisposalII.IsValidating = True
        Me.WizardDisposalII.Location = New System.Drawing.Point(0, 0)
        Me.WizardDisposalII.Name = "WizardDisposalII"
        Me.WizardDisposalII.Size = New System.Drawing.Size(980, 428)
        Me.WizardDisposalII.TabIndex = 10
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.Label137)
        Me.Panel17.Controls.Add(Me.numDispAvrRate)
        Me.Panel17.Controls.Add(Me.numDispAvrDesc)
        Me.Panel17.Controls.Add(Me.numDispAvrCode)
        Me.Panel17.Controls.Add(Me.Label138)
        Me.Panel17.Controls.Add(Me.numDispClosingRate)
        Me.Panel17.Controls.Add(Me.numDispClosingDesc)
        Me.Panel17.Controls.Add(Me.numDispClosingCode)
        Me.Panel17.Controls.Add(Me.dgDisposalII)
        Me.Panel17.Controls.Add(Me.Label104)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel17.Location = New System.Drawing.Point(200, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(780, 428)
        Me.Panel17.TabIndex = 13
        '
        'Label137
        '
        Me.Label137.AutoSize = True
        Me.Label137.Location = New System.Drawing.Point(7, 56)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(151, 13)
        Me.Label137.TabIndex = 246
        Me.Label137.Text = "Exchange Rate (Profit && Loss)"
        '
        'numDispAvrRate
        '
        Me.numDispAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispAvrRate.DecimalPoint = 13
        Me.numDispAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispAvrRate.Location = New System.Drawing.Point(423, 53)
        Me.numDispAvrRate.Name = "numDispAvrRate"
        Me.numDispAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numDispAvrRate.TabIndex = 6
        Me.numDispAvrRate.Text = "0"
        Me.numDispAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDispAvrDesc
        '
        Me.numDispAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrDesc.Enabled = False
        Me.numDispAvrDesc.Location = New System.Drawing.Point(272, 53)
        Me.numDispAvrDesc.Name = "numDispAvrDesc"
        Me.numDispAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispAvrDesc.TabIndex = 5
        Me.numDispAvrDesc.TabStop = False
        '
        'numDispAvrCode
        '
        Me.numDispAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrCode.Enabled = False
        Me.numDispAvrCode.Location = New System.Drawing.Point(205, 53)
        Me.numDispAvrCode.Name = "numDispAvrCode"
        Me.numDispAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispAvrCode.TabIndex = 4
        Me.numDispAvrCode.TabStop = False
        '
        'Label138
        '
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(7, 34)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(171, 13)
        Me.Label138.TabIndex = 245
        Me.Label138.Text = "Exchange Rate (Assets && Liability)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numDispClosingRate
        '
        Me.numDispClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispClosingRate.DecimalPoint = 13
        Me.numDispClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispClosingRate.Location = New System.Drawing.Point(423, 30)
        Me.numDispClosingRate.Name = "numDispClosingRate"
        Me.numDispClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numDispClosingRate.TabIndex = 3
        Me.numDispClosingRate.Text = "0"
        Me.numDispClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDispClosingDesc
        '
        Me.numDispClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingDesc.Enabled = False
        Me.numDispClosingDesc.Location = New System.Drawing.Point(272, 30)
        Me.numDispClosingDesc.Name = "numDispClosingDesc"
        Me.numDispClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispClosingDesc.TabIndex = 2
        Me.numDispClosingDesc.TabStop = False
        '
        'numDispClosingCode
        '
        Me.numDispClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingCode.Enabled = False
        Me.numDispClosingCode.Location = New System.Drawing.Point(205, 30)
        Me.numDispClosingCode.Name = "numDispClosingCode"
        Me.numDispClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispClosingCode.TabIndex = 1
        Me.numDispClosingCode.TabStop = False
        '
        'dgDisposalII
        '
        Me.dgDisposalII.AllowUserToAddRows = False
        Me.dgDisposalII.AllowUserToDeleteRows = False
        Me.dgDisposalII.AllowUserToResizeColumns = False
        Me.dgDisposalII.AllowUserToResizeRows = False
        Me.dgDisposalII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposalII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposalII.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposalII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposalII.DataGridContextMenu = False
        Me.dgDisposalII.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgDisposalII.Location = New System.Drawing.Point(10, 77)
        Me.dgDisposalII.MultiSelect = False
        Me.dgDisposalII.Name = "dgDisposalII"
        Me.dgDisposalII.Size = New System.Drawing.Size(758, 345)
        Me.dgDisposalII.TabIndex = 7
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(6, 10)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(337, 20)
        Me.Label104.TabIndex = 182
        Me.Label104.Text = "Detail of piecemeal disposal trial balance"
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.BlendPanel10)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel18.Location = New System.Drawing.Point(0, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel18.Size = New System.Drawing.Size(200, 428)
        Me.Panel18.TabIndex = 12
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label105)
        Me.BlendPanel10.Controls.Add(Me.Label106)
        Me.BlendPanel10.Controls.Add(Me.Label107)
        Me.BlendPanel10.Controls.Add(Me.Label108)
        Me.BlendPanel10.Controls.Add(Me.Label109)
        Me.BlendPanel10.Controls.Add(Me.Label110)
        Me.BlendPanel10.Controls.Add(Me.Label111)
        Me.BlendPanel10.Controls.Add(Me.Label112)
        Me.BlendPanel10.Controls.Add(Me.Label113)
        Me.BlendPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel10.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel10.TabIndex = 186
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label105.Location = New System.Drawing.Point(14, 164)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(134, 13)
        Me.Label105.TabIndex = 28
        Me.Label105.Text = "Disposal Trial Balance"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label106.Location = New System.Drawing.Point(14, 248)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(46, 13)
        Me.Label106.TabIndex = 27
        Me.Label106.Text = "Finished"
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.Color.Transparent
        Me.Label107.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label107.Location = New System.Drawing.Point(14, 220)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(60, 13)
        Me.Label107.TabIndex = 26
        Me.Label107.Text = "Proccesing"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(14, 80)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(100, 13)
        Me.Label108.TabIndex = 25
        Me.Label108.Text = "Cost of Investment"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label109.Location = New System.Drawing.Point(14, 136)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(123, 13)
        Me.Label109.TabIndex = 24
        Me.Label109.Text = "Acquisition Trial Balance"
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label110.Location = New System.Drawing.Point(14, 192)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(75, 13)
        Me.Label110.TabIndex = 23
        Me.Label110.Text = "Account Code"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Location = New System.Drawing.Point(14, 108)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(102, 13)
        Me.Label111.TabIndex = 22
        Me.Label111.Text = "Total Shares Issued"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label112.Location = New System.Drawing.Point(14, 52)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(81, 13)
        Me.Label112.TabIndex = 20
        Me.Label112.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(14, 24)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(63, 13)
        Me.Label113.TabIndex = 21
        Me.Label113.Text = "Introduction"
        '
        'WizardDisposalI
        '
        Me.WizardDisposalI.Controls.Add(Me.Panel12)
        Me.WizardDisposalI.Controls.Add(Me.Panel15)
        Me.WizardDisposalI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardDisposalI.IsFinishPage = False
        Me.WizardDisposalI.IsValidating = True
        Me.WizardDisposalI.Location = New System.Drawing.Point(0, 0)
        Me.WizardDisposalI.Name = "WizardDisposalI"
        Me.WizardDisposalI.Size = New System.Drawing.Size(980, 428)
        Me.WizardDisposalI.TabIndex = 9
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label114)
        Me.Panel12.Controls.Add(Me.numDisposalProceed)
        Me.Panel12.Controls.Add(Me.dgDisposalI)
        Me.Panel12.Controls.Add(Me.Label94)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(200, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(780, 428)
        Me.Panel12.TabIndex = 11
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Location = New System.Drawing.Point(566, 14)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(93, 13)
        Me.Label114.TabIndex = 203
        Me.Label114.Text = "Disposal Proceeds"
        Me.Label114.Visible = False
        '
        'numDisposalProceed
        '
        Me.numDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDisposalProceed.DecimalPoint = 7
        Me.numDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDisposalProceed.Location = New System.Drawing.Point(668, 9)
        Me.numDisposalProceed.Name = "numDisposalProceed"
        Me.numDisposalProceed.Size = New System.Drawing.Size(100, 21)
        Me.numDisposalProceed.TabIndex = 1
        Me.numDisposalProceed.TabStop = False
        Me.numDisposalProceed.Text = "0"
        Me.numDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDisposalProceed.Visible = False
        '
        'dgDisposalI
        '
        Me.dgDisposalI.AllowUserToAddRows = False
        Me.dgDisposalI.AllowUserToDeleteRows = False
        Me.dgDisposalI.AllowUserToResizeColumns = False
        Me.dgDisposalI.AllowUserToResizeRows = False
        Me.dgDisposalI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposalI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposalI.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposalI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposalI.DataGridContextMenu = False
        Me.dgDisposalI.Location = New System.Drawing.Point(10, 33)
        Me.dgDisposalI.MultiSelect = False
        Me.dgDisposalI.Name = "dgDisposalI"
        Me.dgDisposalI.Size = New System.Drawing.Size(758, 392)
        Me.dgDisposalI.TabIndex = 2
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label94.ForeColor = System.Drawing.Color.Black
        Me.Label94.Location = New System.Drawing.Point(6, 10)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(320, 20)
        Me.Label94.TabIndex = 182
        Me.Label94.Text = "Select piecemeal disposal trial balance"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.BlendPanel9)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel15.Size = New System.Drawing.Size(200, 428)
        Me.Panel15.TabIndex = 10
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label95)
        Me.BlendPanel9.Controls.Add(Me.Label96)
        Me.BlendPanel9.Controls.Add(Me.Label97)
        Me.BlendPanel9.Controls.Add(Me.Label98)
        Me.BlendPanel9.Controls.Add(Me.Label99)
        Me.BlendPanel9.Controls.Add(Me.Label100)
        Me.BlendPanel9.Controls.Add(Me.Label101)
        Me.BlendPanel9.Controls.Add(Me.Label102)
        Me.BlendPanel9.Controls.Add(Me.Label103)
        Me.BlendPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel9.TabIndex = 186
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label95.Location = New System.Drawing.Point(14, 164)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(134, 13)
        Me.Label95.TabIndex = 28
        Me.Label95.Text = "Disposal Trial Balance"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label96.Location = New System.Drawing.Point(14, 248)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(46, 13)
        Me.Label96.TabIndex = 27
        Me.Label96.Text = "Finished"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label97.Location = New System.Drawing.Point(14, 220)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(60, 13)
        Me.Label97.TabIndex = 26
        Me.Label97.Text = "Proccesing"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 80)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(100, 13)
        Me.Label98.TabIndex = 25
        Me.Label98.Text = "Cost of Investment"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label99.Location = New System.Drawing.Point(14, 136)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(123, 13)
        Me.Label99.TabIndex = 24
        Me.Label99.Text = "Acquisition Trial Balance"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 192)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(75, 13)
        Me.Label100.TabIndex = 23
        Me.Label100.Text = "Account Code"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Location = New System.Drawing.Point(14, 108)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(102, 13)
        Me.Label101.TabIndex = 22
        Me.Label101.Text = "Total Shares Issued"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 52)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(81, 13)
        Me.Label102.TabIndex = 20
        Me.Label102.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(14, 24)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(63, 13)
        Me.Label103.TabIndex = 21
        Me.Label103.Text = "Introduction"
        '
        'WizardAcquisitionII
        '
        Me.WizardAcquisitionII.Controls.Add(Me.Panel9)
        Me.WizardAcquisitionII.Controls.Add(Me.Panel10)
        Me.WizardAcquisitionII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionII.IsFinishPage = False
        Me.WizardAcquisitionII.IsValidating = True
        Me.WizardAcquisitionII.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionII.Name = "WizardAcquisitionII"
        Me.WizardAcquisitionII.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionII.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label135)
        Me.Panel9.Controls.Add(Me.numAcqAvrRate)
        Me.Panel9.Controls.Add(Me.numAcqAvrDesc)
        Me.Panel9.Controls.Add(Me.numAcqAvrCode)
        Me.Panel9.Controls.Add(Me.Label136)
        Me.Panel9.Controls.Add(Me.numAcqClosingRate)
        Me.Panel9.Controls.Add(Me.numAcqClosingDesc)
        Me.Panel9.Controls.Add(Me.numAcqClosingCode)
        Me.Panel9.Controls.Add(Me.dgAcquisitionII)
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(780, 428)
        Me.Panel9.TabIndex = 11
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(10, 56)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(151, 13)
        Me.Label135.TabIndex = 238
        Me.Label135.Text = "Exchange Rate (Profit && Loss)"
        '
        'numAcqAvrRate
        '
        Me.numAcqAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAcqAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAcqAvrRate.DecimalPoint = 13
        Me.numAcqAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAcqAvrRate.Location = New System.Drawing.Point(426, 53)
        Me.numAcqAvrRate.Name = "numAcqAvrRate"
        Me.numAcqAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAcqAvrRate.TabIndex = 6
        Me.numAcqAvrRate.Text = "0"
        Me.numAcqAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAcqAvrDesc
        '
        Me.numAcqAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqAvrDesc.Enabled = False
        Me.numAcqAvrDesc.Location = New System.Drawing.Point(275, 53)
        Me.numAcqAvrDesc.Name = "numAcqAvrDesc"
        Me.numAcqAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAcqAvrDesc.TabIndex = 5
        Me.numAcqAvrDesc.TabStop = False
        '
        'numAcqAvrCode
        '
        Me.numAcqAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqAvrCode.Enabled = False
        Me.numAcqAvrCode.Location = New System.Drawing.Point(208, 53)
        Me.numAcqAvrCode.Name = "numAcqAvrCode"
        Me.numAcqAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numAcqAvrCode.TabIndex = 4
        Me.numAcqAvrCode.TabStop = False
        '
        'Label136
        '
        Me.Label136.AutoSize = True
        Me.Label136.Location = New System.Drawing.Point(10, 34)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(171, 13)
        Me.Label136.TabIndex = 237
        Me.Label136.Text = "Exchange Rate (Assets && Liability)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numAcqClosingRate
        '
        Me.numAcqClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAcqClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAcqClosingRate.DecimalPoint = 13
        Me.numAcqClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAcqClosingRate.Location = New System.Drawing.Point(426, 30)
        Me.numAcqClosingRate.Name = "numAcqClosingRate"
        Me.numAcqClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numAcqClosingRate.TabIndex = 3
        Me.numAcqClosingRate.Text = "0"
        Me.numAcqClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAcqClosingDesc
        '
        Me.numAcqClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqClosingDesc.Enabled = False
        Me.numAcqClosingDesc.Location = New System.Drawing.Point(275, 30)
        Me.numAcqClosingDesc.Name = "numAcqClosingDesc"
        Me.numAcqClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAcqClosingDesc.TabIndex = 2
        Me.numAcqClosingDesc.TabStop = False
        '
        'numAcqClosingCode
        '
        Me.numAcqClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqClosingCode.Enabled = False
        Me.numAcqClosingCode.Location = New System.Drawing.Point(208, 30)
        Me.numAcqClosingCode.Name = "numAcqClosingCode"
        Me.numAcqClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numAcqClosingCode.TabIndex = 1
        Me.numAcqClosingCode.TabStop = False
        '
        'dgAcquisitionII
        '
        Me.dgAcquisitionII.AllowUserToAddRows = False
        Me.dgAcquisitionII.AllowUserToDeleteRows = False
        Me.dgAcquisitionII.AllowUserToResizeColumns = False
        Me.dgAcquisitionII.AllowUserToResizeRows = False
        Me.dgAcquisitionII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionII.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionII.DataGridContextMenu = False
        Me.dgAcquisitionII.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgAcquisitionII.Location = New System.Drawing.Point(10, 78)
        Me.dgAcquisitionII.MultiSelect = False
        Me.dgAcquisitionII.Name = "dgAcquisitionII"
        Me.dgAcquisitionII.Size = New System.Drawing.Size(758, 347)
        Me.dgAcquisitionII.TabIndex = 7
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(180, 20)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Detail of trial balance"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 10
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Controls.Add(Me.Label91)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 186
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 164)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(112, 13)
        Me.Label52.TabIndex = 28
        Me.Label52.Text = "Disposal Trial Balance"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 248)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(46, 13)
        Me.Label53.TabIndex = 27
        Me.Label53.Text = "Finished"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 220)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(60, 13)
        Me.Label54.TabIndex = 26
        Me.Label54.Text = "Proccesing"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 80)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(100, 13)
        Me.Label55.TabIndex = 25
        Me.Label55.Text = "Cost of Investment"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 136)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(148, 13)
        Me.Label56.TabIndex = 24
        Me.Label56.Text = "Acquisition Trial Balance"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 192)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(75, 13)
        Me.Label57.TabIndex = 23
        Me.Label57.Text = "Account Code"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Location = New System.Drawing.Point(14, 108)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(102, 13)
        Me.Label58.TabIndex = 22
        Me.Label58.Text = "Total Shares Issued"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 52)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(81, 13)
        Me.Label59.TabIndex = 20
        Me.Label59.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(14, 24)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(63, 13)
        Me.Label91.TabIndex = 21
        Me.Label91.Text = "Introduction"
        '
        'WizardAcquisitionI
        '
        Me.WizardAcquisitionI.Controls.Add(Me.Panel7)
        Me.WizardAcquisitionI.Controls.Add(Me.Panel8)
        Me.WizardAcquisitionI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionI.IsFinishPage = False
        Me.WizardAcquisitionI.IsValidating = True
        Me.WizardAcquisitionI.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionI.Name = "WizardAcquisitionI"
        Me.WizardAcquisitionI.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionI.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label139)
        Me.Panel7.Controls.Add(Me.dgAcquisitionI)
        Me.Panel7.Controls.Add(Me.Label43)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(780, 428)
        Me.Panel7.TabIndex = 9
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(7, 30)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(464, 13)
        Me.Label139.TabIndex = 208
        Me.Label139.Text = "You may select trial balance from the following table or click next to enter tria" & _
            "l balance manually"
        '
        'dgAcquisitionI
        '
        Me.dgAcquisitionI.AllowUserToAddRows = False
        Me.dgAcquisitionI.AllowUserToDeleteRows = False
        Me.dgAcquisitionI.AllowUserToResizeColumns = False
        Me.dgAcquisitionI.AllowUserToResizeRows = False
        Me.dgAcquisitionI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionI.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionI.DataGridContextMenu = False
        Me.dgAcquisitionI.Location = New System.Drawing.Point(10, 46)
        Me.dgAcquisitionI.MultiSelect = False
        Me.dgAcquisitionI.Name = "dgAcquisitionI"
        Me.dgAcquisitionI.Size = New System.Drawing.Size(758, 379)
        Me.dgAcquisitionI.TabIndex = 1
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(6, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(163, 20)
        Me.Label43.TabIndex = 182
        Me.Label43.Text = "Select trial balance"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 428)
        Me.Panel8.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label44)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label47)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Controls.Add(Me.Label51)
        Me.BlendPanel5.Controls.Add(Me.Label74)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 186
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 164)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(112, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Disposal Trial Balance"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 248)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Finished"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 220)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(60, 13)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Proccesing"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 80)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Cost of Investment"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 136)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(148, 13)
        Me.Label48.TabIndex = 24
        Me.Label48.Text = "Acquisition Trial Balance"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 192)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(75, 13)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "Account Code"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Location = New System.Drawing.Point(14, 108)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(102, 13)
        Me.Label50.TabIndex = 22
        Me.Label50.Text = "Total Shares Issued"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 52)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(81, 13)
        Me.Label51.TabIndex = 20
        Me.Label51.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 24)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(63, 13)
        Me.Label74.TabIndex = 21
        Me.Label74.Text = "Introduction"
        '
        'WizardShareIssue
        '
        Me.WizardShareIssue.Controls.Add(Me.Panel4)
        Me.WizardShareIssue.Controls.Add(Me.Panel6)
        Me.WizardShareIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardShareIssue.IsFinishPage = False
        Me.WizardShareIssue.IsValidating = True
        Me.WizardShareIssue.Location = New System.Drawing.Point(0, 0)
        Me.WizardShareIssue.Name = "WizardShareIssue"
        Me.WizardShareIssue.Size = New System.Drawing.Size(980, 428)
        Me.WizardShareIssue.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkShareCheck)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.numShareholding)
        Me.Panel4.Controls.Add(Me.dgShareholding)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(200, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(780, 428)
        Me.Panel4.TabIndex = 7
        '
        'chkShareCheck
        '
        Me.chkShareCheck.AutoSize = True
        Me.chkShareCheck.Location = New System.Drawing.Point(639, 13)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 1
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(481, 405)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 199
        Me.Label20.Text = "Total Number of Shares Issued"
        '
        'numShareholding
        '
        Me.numShareholding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numShareholding.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numShareholding.DecimalPoint = 7
        Me.numShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numShareholding.Location = New System.Drawing.Point(642, 400)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.Size = New System.Drawing.Size(100, 21)
        Me.numShareholding.TabIndex = 3
        Me.numShareholding.Text = "0"
        Me.numShareholding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgShareholding
        '
        Me.dgShareholding.AllowUserToAddRows = False
        Me.dgShareholding.AllowUserToDeleteRows = False
        Me.dgShareholding.AllowUserToResizeColumns = False
        Me.dgShareholding.AllowUserToResizeRows = False
        Me.dgShareholding.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgShareholding.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgShareholding.BackgroundColor = System.Drawing.Color.White
        Me.dgShareholding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgShareholding.DataGridContextMenu = False
        Me.dgShareholding.Location = New System.Drawing.Point(10, 33)
        Me.dgShareholding.MultiSelect = False
        Me.dgShareholding.Name = "dgShareholding"
        Me.dgShareholding.Size = New System.Drawing.Size(758, 361)
        Me.dgShareholding.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(438, 20)
        Me.Label21.TabIndex = 182
        Me.Label21.Text = "Select shares issued by subsidiary to date of disposal"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BlendPanel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel6.Size = New System.Drawing.Size(200, 428)
        Me.Panel6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label23)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label30)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label72)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 164)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 13)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Disposal Trial Balance"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 248)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Finished"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 220)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Proccesing"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 80)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 13)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "Cost of Investment"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 136)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(123, 13)
        Me.Label27.TabIndex = 24
        Me.Label27.Text = "Acquisition Trial Balance"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 192)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(75, 13)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "Account Code"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 108)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(119, 13)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Total Shares Issued"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 52)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(14, 24)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(63, 13)
        Me.Label72.TabIndex = 21
        Me.Label72.Text = "Introduction"
        '
        'WizardInvestment
        '
        Me.WizardInvestment.Controls.Add(Me.Panel3)
        Me.WizardInvestment.Controls.Add(Me.Panel5)
        Me.WizardInvestment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardInvestment.IsFinishPage = False
        Me.WizardInvestment.IsValidating = True
        Me.WizardInvestment.Location = New System.Drawing.Point(0, 0)
        Me.WizardInvestment.Name = "WizardInvestment"
        Me.WizardInvestment.Size = New System.Drawing.Size(980, 428)
        Me.WizardInvestment.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label129)
        Me.Panel3.Controls.Add(Me.numBalance)
        Me.Panel3.Controls.Add(Me.Label123)
        Me.Panel3.Controls.Add(Me.numCost2)
        Me.Panel3.Controls.Add(Me.chkCostCheck2)
        Me.Panel3.Controls.Add(Me.Label124)
        Me.Panel3.Controls.Add(Me.numSharePurchase2)
        Me.Panel3.Controls.Add(Me.Label125)
        Me.Panel3.Controls.Add(Me.numInvestmentCost2)
        Me.Panel3.Controls.Add(Me.dgInvestment2)
        Me.Panel3.Controls.Add(Me.Label128)
        Me.Panel3.Controls.Add(Me.Label133)
        Me.Panel3.Controls.Add(Me.numCost)
        Me.Panel3.Controls.Add(Me.chkCostCheck)
        Me.Panel3.Controls.Add(Me.Label62)
        Me.Panel3.Controls.Add(Me.numSharePurchase)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.numInvestmentCost)
        Me.Panel3.Controls.Add(Me.dgInvestment)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 428)
        Me.Panel3.TabIndex = 5
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Location = New System.Drawing.Point(249, 408)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(393, 13)
        Me.Label129.TabIndex = 221
        Me.Label129.Text = "Balance of number of shares held (to be reclassified as investment in associates)"
        '
        'numBalance
        '
        Me.numBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numBalance.DecimalPoint = 7
        Me.numBalance.Enabled = False
        Me.numBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numBalance.Location = New System.Drawing.Point(648, 403)
        Me.numBalance.Name = "numBalance"
        Me.numBalance.Size = New System.Drawing.Size(100, 21)
        Me.numBalance.TabIndex = 11
        Me.numBalance.Text = "0"
        Me.numBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Location = New System.Drawing.Point(7, 385)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(87, 13)
        Me.Label123.TabIndex = 219
        Me.Label123.Text = "Investment Cost"
        Me.Label123.Visible = False
        '
        'numCost2
        '
        Me.numCost2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCost2.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost2.DecimalPoint = 7
        Me.numCost2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost2.Location = New System.Drawing.Point(105, 380)
        Me.numCost2.Name = "numCost2"
        Me.numCost2.Size = New System.Drawing.Size(100, 21)
        Me.numCost2.TabIndex = 8
        Me.numCost2.TabStop = False
        Me.numCost2.Text = "0"
        Me.numCost2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numCost2.Visible = False
        '
        'chkCostCheck2
        '
        Me.chkCostCheck2.AutoSize = True
        Me.chkCostCheck2.Location = New System.Drawing.Point(639, 204)
        Me.chkCostCheck2.Name = "chkCostCheck2"
        Me.chkCostCheck2.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck2.TabIndex = 6
        Me.chkCostCheck2.Text = "Tick all/Clear all check"
        Me.chkCostCheck2.UseVisualStyleBackColor = True
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Location = New System.Drawing.Point(500, 385)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(142, 13)
        Me.Label124.TabIndex = 216
        Me.Label124.Text = "Total No of Shares Disposed"
        '
        'numSharePurchase2
        '
        Me.numSharePurchase2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSharePurchase2.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase2.DecimalPoint = 7
        Me.numSharePurchase2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase2.Location = New System.Drawing.Point(648, 380)
        Me.numSharePurchase2.Name = "numSharePurchase2"
        Me.numSharePurchase2.Size = New System.Drawing.Size(100, 21)
        Me.numSharePurchase2.TabIndex = 10
        Me.numSharePurchase2.Text = "0"
        Me.numSharePurchase2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(238, 385)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(135, 13)
        Me.Label125.TabIndex = 214
        Me.Label125.Text = "Total COI (Local Currency)"
        Me.Label125.Visible = False
        '
        'numInvestmentCost2
        '
        Me.numInvestmentCost2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numInvestmentCost2.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost2.DecimalPoint = 7
        Me.numInvestmentCost2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost2.Location = New System.Drawing.Point(379, 380)
        Me.numInvestmentCost2.Name = "numInvestmentCost2"
        Me.numInvestmentCost2.Size = New System.Drawing.Size(100, 21)
        Me.numInvestmentCost2.TabIndex = 9
        Me.numInvestmentCost2.TabStop = False
        Me.numInvestmentCost2.Text = "0"
        Me.numInvestmentCost2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numInvestmentCost2.Visible = False
        '
        'dgInvestment2
        '
        Me.dgInvestment2.AllowUserToAddRows = False
        Me.dgInvestment2.AllowUserToDeleteRows = False
        Me.dgInvestment2.AllowUserToResizeColumns = False
        Me.dgInvestment2.AllowUserToResizeRows = False
        Me.dgInvestment2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgInvestment2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgInvestment2.BackgroundColor = System.Drawing.Color.White
        Me.dgInvestment2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgInvestment2.DataGridContextMenu = False
        Me.dgInvestment2.Location = New System.Drawing.Point(10, 224)
        Me.dgInvestment2.MultiSelect = False
        Me.dgInvestment2.Name = "dgInvestment2"
        Me.dgInvestment2.Size = New System.Drawing.Size(758, 153)
        Me.dgInvestment2.TabIndex = 7
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label128.ForeColor = System.Drawing.Color.Black
        Me.Label128.Location = New System.Drawing.Point(6, 200)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(385, 20)
        Me.Label128.TabIndex = 211
        Me.Label128.Text = "Select total number of shares disposed to date"
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Location = New System.Drawing.Point(7, 179)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(87, 13)
        Me.Label133.TabIndex = 210
        Me.Label133.Text = "Investment Cost"
        Me.Label133.Visible = False
        '
        'numCost
        '
        Me.numCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost.DecimalPoint = 7
        Me.numCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost.Location = New System.Drawing.Point(105, 174)
        Me.numCost.Name = "numCost"
        Me.numCost.Size = New System.Drawing.Size(100, 21)
        Me.numCost.TabIndex = 3
        Me.numCost.TabStop = False
        Me.numCost.Text = "0"
        Me.numCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numCost.Visible = False
        '
        'chkCostCheck
        '
        Me.chkCostCheck.AutoSize = True
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 14)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 1
        Me.chkCostCheck.Text = "Tick all/Clear all check"
        Me.chkCostCheck.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(493, 179)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(149, 13)
        Me.Label62.TabIndex = 201
        Me.Label62.Text = "Total No of Shares Purchased"
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 7
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(648, 174)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSharePurchase.TabIndex = 5
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(238, 179)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(135, 13)
        Me.Label19.TabIndex = 199
        Me.Label19.Text = "Total COI (Local Currency)"
        Me.Label19.Visible = False
        '
        'numInvestmentCost
        '
        Me.numInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost.DecimalPoint = 7
        Me.numInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost.Location = New System.Drawing.Point(379, 174)
        Me.numInvestmentCost.Name = "numInvestmentCost"
        Me.numInvestmentCost.Size = New System.Drawing.Size(100, 21)
        Me.numInvestmentCost.TabIndex = 4
        Me.numInvestmentCost.TabStop = False
        Me.numInvestmentCost.Text = "0"
        Me.numInvestmentCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numInvestmentCost.Visible = False
        '
        'dgInvestment
        '
        Me.dgInvestment.AllowUserToAddRows = False
        Me.dgInvestment.AllowUserToDeleteRows = False
        Me.dgInvestment.AllowUserToResizeColumns = False
        Me.dgInvestment.AllowUserToResizeRows = False
        Me.dgInvestment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgInvestment.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgInvestment.BackgroundColor = System.Drawing.Color.White
        Me.dgInvestment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgInvestment.DataGridContextMenu = False
        Me.dgInvestment.Location = New System.Drawing.Point(10, 34)
        Me.dgInvestment.MultiSelect = False
        Me.dgInvestment.Name = "dgInvestment"
        Me.dgInvestment.Size = New System.Drawing.Size(758, 136)
        Me.dgInvestment.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 10)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(419, 20)
        Me.Label33.TabIndex = 182
        Me.Label33.Text = "Select investment to the date of become subsidiary"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BlendPanel3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel5.Size = New System.Drawing.Size(200, 428)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Controls.Add(Me.Label71)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 186
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 164)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(112, 13)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Disposal Trial Balance"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 248)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "Finished"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 220)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(60, 13)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "Proccesing"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(116, 13)
        Me.Label37.TabIndex = 25
        Me.Label37.Text = "Cost of Investment"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 136)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(123, 13)
        Me.Label39.TabIndex = 24
        Me.Label39.Text = "Acquisition Trial Balance"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 192)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 13)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "Account Code"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(14, 108)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(102, 13)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "Total Shares Issued"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 52)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(81, 13)
        Me.Label42.TabIndex = 20
        Me.Label42.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(63, 13)
        Me.Label71.TabIndex = 21
        Me.Label71.Text = "Introduction"
        '
        'WizardSubsi
        '
        Me.WizardSubsi.Controls.Add(Me.Panel1)
        Me.WizardSubsi.Controls.Add(Me.Panel2)
        Me.WizardSubsi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubsi.IsFinishPage = False
        Me.WizardSubsi.IsValidating = True
        Me.WizardSubsi.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubsi.Name = "WizardSubsi"
        Me.WizardSubsi.Size = New System.Drawing.Size(980, 428)
        Me.WizardSubsi.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlEntity)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.Label122)
        Me.pnlEntity.Controls.Add(Me.cboPercentageShareholding)
        Me.pnlEntity.Controls.Add(Me.Label121)
        Me.pnlEntity.Controls.Add(Me.txtDispRate)
        Me.pnlEntity.Controls.Add(Me.txtDispDesc)
        Me.pnlEntity.Controls.Add(Me.txtDispCode)
        Me.pnlEntity.Controls.Add(Me.Label120)
        Me.pnlEntity.Controls.Add(Me.txtAcqRate)
        Me.pnlEntity.Controls.Add(Me.txtAcqDesc)
        Me.pnlEntity.Controls.Add(Me.txtAcqCode)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblPeriod)
        Me.pnlEntity.Controls.Add(Me.rbtnDelete)
        Me.pnlEntity.Controls.Add(Me.rbtnProcess)
        Me.pnlEntity.Controls.Add(Me.Label73)
        Me.pnlEntity.Controls.Add(Me.Label83)
        Me.pnlEntity.Controls.Add(Me.Label66)
        Me.pnlEntity.Controls.Add(Me.txtCurRate)
        Me.pnlEntity.Controls.Add(Me.txtCurDesc)
        Me.pnlEntity.Controls.Add(Me.txtCurCode)
        Me.pnlEntity.Controls.Add(Me.Label67)
        Me.pnlEntity.Controls.Add(Me.Label68)
        Me.pnlEntity.Controls.Add(Me.dtpDate)
        Me.pnlEntity.Controls.Add(Me.lbldate)
        Me.pnlEntity.Controls.Add(Me.Label22)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.cboGroup)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(10, 52)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(591, 371)
        Me.pnlEntity.TabIndex = 0
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Location = New System.Drawing.Point(41, 165)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(96, 13)
        Me.Label122.TabIndex = 216
        Me.Label122.Text = "% of Shareholding"
        '
        'cboPercentageShareholding
        '
        Me.cboPercentageShareholding.AddFormDescription = "Entity"
        Me.cboPercentageShareholding.AddFormName = "M_Entity"
        Me.cboPercentageShareholding.AllowTextValidating = True
        Me.cboPercentageShareholding.assemblyName = "ObreRix"
        Me.cboPercentageShareholding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageShareholding.ConnectionString = Nothing
        Me.cboPercentageShareholding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageShareholding.DecimalPoint = 0
        Me.cboPercentageShareholding.IncludeField = Nothing
        Me.cboPercentageShareholding.IncludeID = False
        Me.cboPercentageShareholding.Location = New System.Drawing.Point(179, 161)
        Me.cboPercentageShareholding.MaxLength = Nothing
        Me.cboPercentageShareholding.Name = "cboPercentageShareholding"
        Me.cboPercentageShareholding.OrderBy = Nothing
        Me.cboPercentageShareholding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageShareholding.ReturnValue = Nothing
        Me.cboPercentageShareholding.RowsPerPage = 0
        Me.cboPercentageShareholding.SetQuerry = Nothing
        Me.cboPercentageShareholding.Size = New System.Drawing.Size(222, 21)
        Me.cboPercentageShareholding.StarRankingField = Nothing
        Me.cboPercentageShareholding.TabIndex = 5
        Me.cboPercentageShareholding.WhereClause = Nothing
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Location = New System.Drawing.Point(30, 323)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(191, 13)
        Me.Label121.TabIndex = 214
        Me.Label121.Text = "Disposal Currency (Assets && Liabilities)"
        Me.Label121.Visible = False
        '
        'txtDispRate
        '
        Me.txtDispRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispRate.DecimalPoint = 13
        Me.txtDispRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispRate.Location = New System.Drawing.Point(442, 319)
        Me.txtDispRate.Name = "txtDispRate"
        Me.txtDispRate.Size = New System.Drawing.Size(100, 21)
        Me.txtDispRate.TabIndex = 13
        Me.txtDispRate.TabStop = False
        Me.txtDispRate.Text = "0"
        Me.txtDispRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispRate.Visible = False
        '
        'txtDispDesc
        '
        Me.txtDispDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDispDesc.Enabled = False
        Me.txtDispDesc.Location = New System.Drawing.Point(291, 319)
        Me.txtDispDesc.Name = "txtDispDesc"
        Me.txtDispDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtDispDesc.TabIndex = 12
        Me.txtDispDesc.TabStop = False
        Me.txtDispDesc.Visible = False
        '
        'txtDispCode
        '
        Me.txtDispCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDispCode.Enabled = False
        Me.txtDispCode.Location = New System.Drawing.Point(224, 319)
        Me.txtDispCode.Name = "txtDispCode"
        Me.txtDispCode.Size = New System.Drawing.Size(61, 21)
        Me.txtDispCode.TabIndex = 11
        Me.txtDispCode.TabStop = False
        Me.txtDispCode.Visible = False
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Location = New System.Drawing.Point(30, 299)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(105, 13)
        Me.Label120.TabIndex = 210
        Me.Label120.Text = "Acquisition Currency"
        Me.Label120.Visible = False
        '
        'txtAcqRate
        '
        Me.txtAcqRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqRate.DecimalPoint = 13
        Me.txtAcqRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqRate.Location = New System.Drawing.Point(442, 296)
        Me.txtAcqRate.Name = "txtAcqRate"
        Me.txtAcqRate.Size = New System.Drawing.Size(100, 21)
        Me.txtAcqRate.TabIndex = 10
        Me.txtAcqRate.TabStop = False
        Me.txtAcqRate.Text = "0"
        Me.txtAcqRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqRate.Visible = False
        '
        'txtAcqDesc
        '
        Me.txtAcqDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcqDesc.Enabled = False
        Me.txtAcqDesc.Location = New System.Drawing.Point(291, 296)
        Me.txtAcqDesc.Name = "txtAcqDesc"
        Me.txtAcqDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtAcqDesc.TabIndex = 9
        Me.txtAcqDesc.TabStop = False
        Me.txtAcqDesc.Visible = False
        '
        'txtAcqCode
        '
        Me.txtAcqCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcqCode.Enabled = False
        Me.txtAcqCode.Location = New System.Drawing.Point(224, 296)
        Me.txtAcqCode.Name = "txtAcqCode"
        Me.txtAcqCode.Size = New System.Drawing.Size(61, 21)
        Me.txtAcqCode.TabIndex = 8
        Me.txtAcqCode.TabStop = False
        Me.txtAcqCode.Visible = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(179, 53)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(41, 110)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 202
        Me.lblPeriod.Text = "Period"
        '
        'rbtnDelete
        '
        Me.rbtnDelete.AutoSize = True
        Me.rbtnDelete.Location = New System.Drawing.Point(195, 258)
        Me.rbtnDelete.Name = "rbtnDelete"
        Me.rbtnDelete.Size = New System.Drawing.Size(145, 17)
        Me.rbtnDelete.TabIndex = 7
        Me.rbtnDelete.Text = "Delete Gain/Loss Process"
        Me.rbtnDelete.UseVisualStyleBackColor = True
        Me.rbtnDelete.Visible = False
        '
        'rbtnProcess
        '
        Me.rbtnProcess.AutoSize = True
        Me.rbtnProcess.Location = New System.Drawing.Point(39, 258)
        Me.rbtnProcess.Name = "rbtnProcess"
        Me.rbtnProcess.Size = New System.Drawing.Size(147, 17)
        Me.rbtnProcess.TabIndex = 6
        Me.rbtnProcess.Text = "Gain/Loss Process Wizard"
        Me.rbtnProcess.UseVisualStyleBackColor = True
        Me.rbtnProcess.Visible = False
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label73.Location = New System.Drawing.Point(3, 242)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(141, 13)
        Me.Label73.TabIndex = 200
        Me.Label73.Text = "Select Processing Type"
        Me.Label73.Visible = False
        '
        'Label83
        '
        Me.Label83.ForeColor = System.Drawing.Color.DarkGray
        Me.Label83.Location = New System.Drawing.Point(150, 237)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(424, 17)
        Me.Label83.TabIndex = 201
        Me.Label83.Text = "_____________________________________________________________________________"
        Me.Label83.Visible = False
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(30, 347)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(164, 13)
        Me.Label66.TabIndex = 197
        Me.Label66.Text = "Disposal Currency (Profit && Loss)"
        Me.Label66.Visible = False
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(442, 343)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 16
        Me.txtCurRate.TabStop = False
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCurRate.Visible = False
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(291, 343)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtCurDesc.TabIndex = 15
        Me.txtCurDesc.TabStop = False
        Me.txtCurDesc.Visible = False
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(224, 343)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtCurCode.TabIndex = 14
        Me.txtCurCode.TabStop = False
        Me.txtCurCode.Visible = False
        '
        'Label67
        '
        Me.Label67.ForeColor = System.Drawing.Color.DarkGray
        Me.Label67.Location = New System.Drawing.Point(74, 280)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(495, 14)
        Me.Label67.TabIndex = 196
        Me.Label67.Text = "____________________________________________________________________________________________________"
        Me.Label67.Visible = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label68.Location = New System.Drawing.Point(3, 283)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(42, 13)
        Me.Label68.TabIndex = 195
        Me.Label68.Text = "Forex "
        Me.Label68.Visible = False
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(179, 134)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 4
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(41, 137)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 190
        Me.lbldate.Text = "Transaction Date"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(41, 84)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 183
        Me.Label22.Text = "Investing Company"
        Me.Label22.UseWaitCursor = True
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(179, 107)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 3
        Me.cboPeriod.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(179, 80)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 2
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 28)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 110
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(146, 27)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(423, 14)
        Me.lblGroupEntityLine.TabIndex = 111
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(41, 58)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 121
        Me.lblEntity.Text = "Entity"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(7, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(572, 33)
        Me.Label9.TabIndex = 183
        Me.Label9.Text = "Fill in the mandatory field and then click Next button"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(485, 20)
        Me.Label10.TabIndex = 182
        Me.Label10.Text = "Please choose type of process and fill in the following fields"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 428)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Controls.Add(Me.Label69)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 186
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Disposal Trial Balance"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 248)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 220)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Proccesing"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Cost of Investment"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Acquisition Trial Balance"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Account Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(14, 108)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Total Shares Issued"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 24)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Introduction"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.pnlMain)
        Me.WizardIntro.Controls.Add(Me.pnlSide)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(980, 428)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the " & _
            "process,please click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(412, 20)
        Me.Label1.TabIndex = 182
        Me.Label1.Text = "Change status of subsidiary to associates process"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 428)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label63)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label63.Location = New System.Drawing.Point(14, 164)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(112, 13)
        Me.Label63.TabIndex = 28
        Me.Label63.Text = "Disposal Trial Balance"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 248)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 220)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Proccesing"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cost of Investment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Acquisition Trial Balance"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Total Shares Issued"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Changes status of subsidiary to associates wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'FMerge_LookUp2
        '
        Me.FMerge_LookUp2.AddFormDescription = Nothing
        Me.FMerge_LookUp2.AddFormName = Nothing
        Me.FMerge_LookUp2.AllowTextValidating = True
        Me.FMerge_LookUp2.assemblyName = Nothing
        Me.FMerge_LookUp2.BackColor = System.Drawing.Color.Transparent
        Me.FMerge_LookUp2.ConnectionString = Nothing
        Me.FMerge_LookUp2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.FMerge_LookUp2.DecimalPoint = 0
        Me.FMerge_LookUp2.IncludeField = Nothing
        Me.FMerge_LookUp2.IncludeID = False
        Me.FMerge_LookUp2.Location = New System.Drawing.Point(179, 85)
        Me.FMerge_LookUp2.MaxLength = Nothing
        Me.FMerge_LookUp2.Name = "FMerge_LookUp2"
        Me.FMerge_LookUp2.OrderBy = Nothing
        Me.FMerge_LookUp2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.FMerge_LookUp2.ReturnValue = Nothing
        Me.FMerge_LookUp2.RowsPerPage = 0
        Me.FMerge_LookUp2.SetQuerry = Nothing
        Me.FMerge_LookUp2.Size = New System.Drawing.Size(222, 21)
        Me.FMerge_LookUp2.StarRankingField = Nothing
        Me.FMerge_LookUp2.TabIndex = 190
        Me.FMerge_LookUp2.WhereClause = Nothing
        '
        'W_PostAcqProfit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_PostAcqProfit"
        Me.Text = "Post Acquisition of Profit Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardDisposalII.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        CType(Me.dgDisposalII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel18.ResumeLayout(False)
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.WizardDisposalI.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        CType(Me.dgDisposalI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel15.ResumeLayout(False)
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.WizardAcquisitionII.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardAcquisitionI.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardShareIssue.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardInvestment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgInvestment2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
