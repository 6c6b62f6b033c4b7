Partial Class W_ComputationMIExchangeReservePMAcqTB
    Inherits System.Windows.Forms.Form

    '    NOTE: The following procedure is required by the Windows Form Designer
    '    It can be modified using the Windows Form Designer.  
    '    Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_ComputationMIExchangeReservePMAcqTB))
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
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label61 = New System.Windows.Forms.Label
        Me.cboExchangeReserve = New DrateTix.FMerge_LookUp
        Me.Label60 = New System.Windows.Forms.Label
        Me.cboMinorityInterest = New DrateTix.FMerge_LookUp
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.WizardTrialBalance2 = New DrateTix.UI.Wizard.WizardPage
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Label119 = New System.Windows.Forms.Label
        Me.numPrevAvrRate = New DrateTix.FMerge_NumberBox
        Me.numPrevAvrDesc = New DrateTix.FMerge_TextBox
        Me.numPrevTBAvrCode = New DrateTix.FMerge_TextBox
        Me.Label120 = New System.Windows.Forms.Label
        Me.numPrevTBClosingRate = New DrateTix.FMerge_NumberBox
        Me.numPrevTBClosingDesc = New DrateTix.FMerge_TextBox
        Me.NumPrevTBClosingCode = New DrateTix.FMerge_TextBox
        Me.dgTrialBalance2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label121 = New System.Windows.Forms.Label
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label112 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.WizardTrialBalance = New DrateTix.UI.Wizard.WizardPage
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Label107 = New System.Windows.Forms.Label
        Me.numTBAvrRate = New DrateTix.FMerge_NumberBox
        Me.numTBAvrDesc = New DrateTix.FMerge_TextBox
        Me.numTBAvrCode = New DrateTix.FMerge_TextBox
        Me.Label108 = New System.Windows.Forms.Label
        Me.numTBClosingRate = New DrateTix.FMerge_NumberBox
        Me.numTBClosingDesc = New DrateTix.FMerge_TextBox
        Me.numTBClosingCode = New DrateTix.FMerge_TextBox
        Me.dgTrialBalance = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label97 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.WizardAcquisitionII = New DrateTix.UI.Wizard.WizardPage
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Label106 = New System.Windows.Forms.Label
        Me.numDispAvrRate = New DrateTix.FMerge_NumberBox
        Me.numDispAvrDesc = New DrateTix.FMerge_TextBox
        Me.numDispAvrCode = New DrateTix.FMerge_TextBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.numDispClosingRate = New DrateTix.FMerge_NumberBox
        Me.numDispClosingDesc = New DrateTix.FMerge_TextBox
        Me.numDispClosingCode = New DrateTix.FMerge_TextBox
        Me.dgAcquisitionII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.WizardAcquisitionI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.dgAcquisitionI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label43 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.WizardShareIssue = New DrateTix.UI.Wizard.WizardPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.chkShareCheck = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.numShareholding = New DrateTix.FMerge_NumberBox
        Me.dgShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label63 = New System.Windows.Forms.Label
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
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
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
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblIntroText = New System.Windows.Forms.Label
        Me.lblIntroHeader = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.lblInvestmentCost = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardTrialBalance2.SuspendLayout()
        Me.Panel18.SuspendLayout()
        CType(Me.dgTrialBalance2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.WizardTrialBalance.SuspendLayout()
        Me.Panel15.SuspendLayout()
        CType(Me.dgTrialBalance, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardTrialBalance)
        Me.WizardStep0.Controls.Add(Me.WizardTrialBalance2)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardTrialBalance, Me.WizardTrialBalance2, Me.WizardCOA, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(988, 495)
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
        Me.WizardProgress.Size = New System.Drawing.Size(988, 428)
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
        Me.Panel14.Size = New System.Drawing.Size(788, 428)
        Me.Panel14.TabIndex = 7
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(636, 394)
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
        Me.txtTotalDebit.Location = New System.Drawing.Point(493, 394)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 2
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(453, 394)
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
        Me.dgResult.Location = New System.Drawing.Point(6, 38)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(779, 340)
        Me.dgResult.TabIndex = 1
        Me.dgResult.TabStop = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 15)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(185, 20)
        Me.Label64.TabIndex = 182
        Me.Label64.Text = "Display process result"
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
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label109)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 185
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label109.Location = New System.Drawing.Point(14, 159)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(69, 13)
        Me.Label109.TabIndex = 28
        Me.Label109.Text = "Trial Balance"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 240)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(46, 13)
        Me.Label65.TabIndex = 27
        Me.Label65.Text = "Finished"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 213)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(70, 13)
        Me.Label70.TabIndex = 26
        Me.Label70.Text = "Proccesing"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 78)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(100, 13)
        Me.Label75.TabIndex = 25
        Me.Label75.Text = "Cost of Investment"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 132)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(123, 13)
        Me.Label86.TabIndex = 24
        Me.Label86.Text = "Acquisition Trial Balance"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 186)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(75, 13)
        Me.Label87.TabIndex = 23
        Me.Label87.Text = "Account Code"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Location = New System.Drawing.Point(14, 105)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(102, 13)
        Me.Label88.TabIndex = 22
        Me.Label88.Text = "Total Shares Issued"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(14, 51)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(81, 13)
        Me.Label89.TabIndex = 20
        Me.Label89.Text = "Entity Selection"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(63, 13)
        Me.Label90.TabIndex = 21
        Me.Label90.Text = "Introduction"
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
        Me.WizardCOA.Size = New System.Drawing.Size(988, 428)
        Me.WizardCOA.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label61)
        Me.Panel11.Controls.Add(Me.cboExchangeReserve)
        Me.Panel11.Controls.Add(Me.Label60)
        Me.Panel11.Controls.Add(Me.cboMinorityInterest)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(788, 428)
        Me.Panel11.TabIndex = 5
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(40, 88)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(97, 13)
        Me.Label61.TabIndex = 186
        Me.Label61.Text = "Exchange Reserve"
        '
        'cboExchangeReserve
        '
        Me.cboExchangeReserve.AddFormDescription = "Chart Of Account"
        Me.cboExchangeReserve.AddFormName = "M_COA_LevelFour"
        Me.cboExchangeReserve.AllowTextValidating = True
        Me.cboExchangeReserve.assemblyName = "ObreRix"
        Me.cboExchangeReserve.BackColor = System.Drawing.Color.Transparent
        Me.cboExchangeReserve.ConnectionString = Nothing
        Me.cboExchangeReserve.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExchangeReserve.DecimalPoint = 0
        Me.cboExchangeReserve.IncludeField = Nothing
        Me.cboExchangeReserve.IncludeID = False
        Me.cboExchangeReserve.Location = New System.Drawing.Point(200, 88)
        Me.cboExchangeReserve.LookupDataBinding = Nothing
        Me.cboExchangeReserve.MaxLength = Nothing
        Me.cboExchangeReserve.Name = "cboExchangeReserve"
        Me.cboExchangeReserve.OrderBy = Nothing
        Me.cboExchangeReserve.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExchangeReserve.ReturnValue = Nothing
        Me.cboExchangeReserve.RowsPerPage = 0
        Me.cboExchangeReserve.SetQuerry = Nothing
        Me.cboExchangeReserve.Size = New System.Drawing.Size(222, 21)
        Me.cboExchangeReserve.StarRankingField = Nothing
        Me.cboExchangeReserve.TabIndex = 2
        Me.cboExchangeReserve.WhereClause = Nothing
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(40, 61)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(87, 13)
        Me.Label60.TabIndex = 184
        Me.Label60.Text = "Minority Interest"
        '
        'cboMinorityInterest
        '
        Me.cboMinorityInterest.AddFormDescription = "Chart Of Account"
        Me.cboMinorityInterest.AddFormName = "M_COA_LevelFour"
        Me.cboMinorityInterest.AllowTextValidating = True
        Me.cboMinorityInterest.assemblyName = "ObreRix"
        Me.cboMinorityInterest.BackColor = System.Drawing.Color.Transparent
        Me.cboMinorityInterest.ConnectionString = Nothing
        Me.cboMinorityInterest.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMinorityInterest.DecimalPoint = 0
        Me.cboMinorityInterest.IncludeField = Nothing
        Me.cboMinorityInterest.IncludeID = False
        Me.cboMinorityInterest.Location = New System.Drawing.Point(200, 61)
        Me.cboMinorityInterest.LookupDataBinding = Nothing
        Me.cboMinorityInterest.MaxLength = Nothing
        Me.cboMinorityInterest.Name = "cboMinorityInterest"
        Me.cboMinorityInterest.OrderBy = Nothing
        Me.cboMinorityInterest.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMinorityInterest.ReturnValue = Nothing
        Me.cboMinorityInterest.RowsPerPage = 0
        Me.cboMinorityInterest.SetQuerry = Nothing
        Me.cboMinorityInterest.Size = New System.Drawing.Size(222, 21)
        Me.cboMinorityInterest.StarRankingField = Nothing
        Me.cboMinorityInterest.TabIndex = 1
        Me.cboMinorityInterest.WhereClause = Nothing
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
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label105)
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label82)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label105.Location = New System.Drawing.Point(14, 159)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(69, 13)
        Me.Label105.TabIndex = 28
        Me.Label105.Text = "Trial Balance"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 240)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(46, 13)
        Me.Label77.TabIndex = 27
        Me.Label77.Text = "Finished"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 213)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(60, 13)
        Me.Label78.TabIndex = 26
        Me.Label78.Text = "Proccesing"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 78)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(100, 13)
        Me.Label79.TabIndex = 25
        Me.Label79.Text = "Cost of Investment"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 132)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(123, 13)
        Me.Label80.TabIndex = 24
        Me.Label80.Text = "Acquisition Trial Balance"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 186)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(87, 13)
        Me.Label81.TabIndex = 23
        Me.Label81.Text = "Account Code"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Location = New System.Drawing.Point(14, 105)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(102, 13)
        Me.Label82.TabIndex = 22
        Me.Label82.Text = "Total Shares Issued"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(14, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(81, 13)
        Me.Label84.TabIndex = 20
        Me.Label84.Text = "Entity Selection"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 24)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(63, 13)
        Me.Label85.TabIndex = 21
        Me.Label85.Text = "Introduction"
        '
        'WizardTrialBalance2
        '
        Me.WizardTrialBalance2.Controls.Add(Me.Panel18)
        Me.WizardTrialBalance2.Controls.Add(Me.Panel17)
        Me.WizardTrialBalance2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardTrialBalance2.IsFinishPage = False
        Me.WizardTrialBalance2.IsValidating = True
        Me.WizardTrialBalance2.Location = New System.Drawing.Point(0, 0)
        Me.WizardTrialBalance2.Name = "WizardTrialBalance2"
        Me.WizardTrialBalance2.Size = New System.Drawing.Size(988, 428)
        Me.WizardTrialBalance2.TabIndex = 10
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.Label119)
        Me.Panel18.Controls.Add(Me.numPrevAvrRate)
        Me.Panel18.Controls.Add(Me.numPrevAvrDesc)
        Me.Panel18.Controls.Add(Me.numPrevTBAvrCode)
        Me.Panel18.Controls.Add(Me.Label120)
        Me.Panel18.Controls.Add(Me.numPrevTBClosingRate)
        Me.Panel18.Controls.Add(Me.numPrevTBClosingDesc)
        Me.Panel18.Controls.Add(Me.NumPrevTBClosingCode)
        Me.Panel18.Controls.Add(Me.dgTrialBalance2)
        Me.Panel18.Controls.Add(Me.Label121)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel18.Location = New System.Drawing.Point(200, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(788, 428)
        Me.Panel18.TabIndex = 14
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Location = New System.Drawing.Point(7, 59)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(151, 13)
        Me.Label119.TabIndex = 213
        Me.Label119.Text = "Exchange Rate (Profit && Loss)"
        '
        'numPrevAvrRate
        '
        Me.numPrevAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numPrevAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPrevAvrRate.DecimalPoint = 13
        Me.numPrevAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPrevAvrRate.Location = New System.Drawing.Point(402, 54)
        Me.numPrevAvrRate.Name = "numPrevAvrRate"
        Me.numPrevAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numPrevAvrRate.TabIndex = 6
        Me.numPrevAvrRate.Text = "0"
        Me.numPrevAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numPrevAvrDesc
        '
        Me.numPrevAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPrevAvrDesc.Enabled = False
        Me.numPrevAvrDesc.Location = New System.Drawing.Point(251, 54)
        Me.numPrevAvrDesc.Name = "numPrevAvrDesc"
        Me.numPrevAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numPrevAvrDesc.TabIndex = 5
        Me.numPrevAvrDesc.TabStop = False
        '
        'numPrevTBAvrCode
        '
        Me.numPrevTBAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPrevTBAvrCode.Enabled = False
        Me.numPrevTBAvrCode.Location = New System.Drawing.Point(184, 54)
        Me.numPrevTBAvrCode.Name = "numPrevTBAvrCode"
        Me.numPrevTBAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numPrevTBAvrCode.TabIndex = 4
        Me.numPrevTBAvrCode.TabStop = False
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Location = New System.Drawing.Point(7, 37)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(171, 13)
        Me.Label120.TabIndex = 209
        Me.Label120.Text = "Exchange Rate (Assets && Liability)"
        '
        'numPrevTBClosingRate
        '
        Me.numPrevTBClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numPrevTBClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPrevTBClosingRate.DecimalPoint = 13
        Me.numPrevTBClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPrevTBClosingRate.Location = New System.Drawing.Point(402, 32)
        Me.numPrevTBClosingRate.Name = "numPrevTBClosingRate"
        Me.numPrevTBClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numPrevTBClosingRate.TabIndex = 3
        Me.numPrevTBClosingRate.Text = "0"
        Me.numPrevTBClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numPrevTBClosingDesc
        '
        Me.numPrevTBClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPrevTBClosingDesc.Enabled = False
        Me.numPrevTBClosingDesc.Location = New System.Drawing.Point(251, 32)
        Me.numPrevTBClosingDesc.Name = "numPrevTBClosingDesc"
        Me.numPrevTBClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numPrevTBClosingDesc.TabIndex = 2
        Me.numPrevTBClosingDesc.TabStop = False
        '
        'NumPrevTBClosingCode
        '
        Me.NumPrevTBClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.NumPrevTBClosingCode.Enabled = False
        Me.NumPrevTBClosingCode.Location = New System.Drawing.Point(184, 32)
        Me.NumPrevTBClosingCode.Name = "NumPrevTBClosingCode"
        Me.NumPrevTBClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.NumPrevTBClosingCode.TabIndex = 1
        Me.NumPrevTBClosingCode.TabStop = False
        '
        'dgTrialBalance2
        '
        Me.dgTrialBalance2.AllowUserToAddRows = False
        Me.dgTrialBalance2.AllowUserToDeleteRows = False
        Me.dgTrialBalance2.AllowUserToResizeColumns = False
        Me.dgTrialBalance2.AllowUserToResizeRows = False
        Me.dgTrialBalance2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTrialBalance2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgTrialBalance2.BackgroundColor = System.Drawing.Color.White
        Me.dgTrialBalance2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTrialBalance2.DataGridContextMenu = False
        Me.dgTrialBalance2.Location = New System.Drawing.Point(10, 81)
        Me.dgTrialBalance2.MultiSelect = False
        Me.dgTrialBalance2.Name = "dgTrialBalance2"
        Me.dgTrialBalance2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTrialBalance2.Size = New System.Drawing.Size(758, 337)
        Me.dgTrialBalance2.TabIndex = 7
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label121.ForeColor = System.Drawing.Color.Black
        Me.Label121.Location = New System.Drawing.Point(6, 10)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(307, 20)
        Me.Label121.TabIndex = 182
        Me.Label121.Text = "Detail of previous period trial balance"
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.BlendPanel10)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel17.Size = New System.Drawing.Size(200, 428)
        Me.Panel17.TabIndex = 13
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label110)
        Me.BlendPanel10.Controls.Add(Me.Label111)
        Me.BlendPanel10.Controls.Add(Me.Label112)
        Me.BlendPanel10.Controls.Add(Me.Label113)
        Me.BlendPanel10.Controls.Add(Me.Label114)
        Me.BlendPanel10.Controls.Add(Me.Label115)
        Me.BlendPanel10.Controls.Add(Me.Label116)
        Me.BlendPanel10.Controls.Add(Me.Label117)
        Me.BlendPanel10.Controls.Add(Me.Label118)
        Me.BlendPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel10.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel10.TabIndex = 185
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(14, 132)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(121, 13)
        Me.Label110.TabIndex = 28
        Me.Label110.Text = "Acquisition Trial Balance"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label111.Location = New System.Drawing.Point(14, 240)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(46, 13)
        Me.Label111.TabIndex = 27
        Me.Label111.Text = "Finished"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label112.Location = New System.Drawing.Point(14, 213)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(60, 13)
        Me.Label112.TabIndex = 26
        Me.Label112.Text = "Proccesing"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(14, 78)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(100, 13)
        Me.Label113.TabIndex = 25
        Me.Label113.Text = "Cost of Investment"
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.BackColor = System.Drawing.Color.Transparent
        Me.Label114.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label114.Location = New System.Drawing.Point(14, 159)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(82, 13)
        Me.Label114.TabIndex = 24
        Me.Label114.Text = "Trial Balance"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label115.Location = New System.Drawing.Point(14, 186)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(75, 13)
        Me.Label115.TabIndex = 23
        Me.Label115.Text = "Account Code"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label116.Location = New System.Drawing.Point(14, 105)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(102, 13)
        Me.Label116.TabIndex = 22
        Me.Label116.Text = "Total Shares Issued"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 51)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(81, 13)
        Me.Label117.TabIndex = 20
        Me.Label117.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label118.Location = New System.Drawing.Point(14, 24)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(63, 13)
        Me.Label118.TabIndex = 21
        Me.Label118.Text = "Introduction"
        '
        'WizardTrialBalance
        '
        Me.WizardTrialBalance.Controls.Add(Me.Panel15)
        Me.WizardTrialBalance.Controls.Add(Me.Panel12)
        Me.WizardTrialBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardTrialBalance.IsFinishPage = False
        Me.WizardTrialBalance.IsValidating = True
        Me.WizardTrialBalance.Location = New System.Drawing.Point(0, 0)
        Me.WizardTrialBalance.Name = "WizardTrialBalance"
        Me.WizardTrialBalance.Size = New System.Drawing.Size(988, 428)
        Me.WizardTrialBalance.TabIndex = 9
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.Label107)
        Me.Panel15.Controls.Add(Me.numTBAvrRate)
        Me.Panel15.Controls.Add(Me.numTBAvrDesc)
        Me.Panel15.Controls.Add(Me.numTBAvrCode)
        Me.Panel15.Controls.Add(Me.Label108)
        Me.Panel15.Controls.Add(Me.numTBClosingRate)
        Me.Panel15.Controls.Add(Me.numTBClosingDesc)
        Me.Panel15.Controls.Add(Me.numTBClosingCode)
        Me.Panel15.Controls.Add(Me.dgTrialBalance)
        Me.Panel15.Controls.Add(Me.Label97)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel15.Location = New System.Drawing.Point(200, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(788, 428)
        Me.Panel15.TabIndex = 13
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(7, 59)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(151, 13)
        Me.Label107.TabIndex = 213
        Me.Label107.Text = "Exchange Rate (Profit && Loss)"
        '
        'numTBAvrRate
        '
        Me.numTBAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTBAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTBAvrRate.DecimalPoint = 13
        Me.numTBAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTBAvrRate.Location = New System.Drawing.Point(402, 54)
        Me.numTBAvrRate.Name = "numTBAvrRate"
        Me.numTBAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numTBAvrRate.TabIndex = 6
        Me.numTBAvrRate.Text = "0"
        Me.numTBAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numTBAvrDesc
        '
        Me.numTBAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numTBAvrDesc.Enabled = False
        Me.numTBAvrDesc.Location = New System.Drawing.Point(251, 54)
        Me.numTBAvrDesc.Name = "numTBAvrDesc"
        Me.numTBAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numTBAvrDesc.TabIndex = 5
        Me.numTBAvrDesc.TabStop = False
        '
        'numTBAvrCode
        '
        Me.numTBAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numTBAvrCode.Enabled = False
        Me.numTBAvrCode.Location = New System.Drawing.Point(184, 54)
        Me.numTBAvrCode.Name = "numTBAvrCode"
        Me.numTBAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numTBAvrCode.TabIndex = 4
        Me.numTBAvrCode.TabStop = False
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(7, 37)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(171, 13)
        Me.Label108.TabIndex = 209
        Me.Label108.Text = "Exchange Rate (Assets && Liability)"
        '
        'numTBClosingRate
        '
        Me.numTBClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTBClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTBClosingRate.DecimalPoint = 13
        Me.numTBClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTBClosingRate.Location = New System.Drawing.Point(402, 32)
        Me.numTBClosingRate.Name = "numTBClosingRate"
        Me.numTBClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numTBClosingRate.TabIndex = 3
        Me.numTBClosingRate.Text = "0"
        Me.numTBClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numTBClosingDesc
        '
        Me.numTBClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numTBClosingDesc.Enabled = False
        Me.numTBClosingDesc.Location = New System.Drawing.Point(251, 32)
        Me.numTBClosingDesc.Name = "numTBClosingDesc"
        Me.numTBClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numTBClosingDesc.TabIndex = 2
        Me.numTBClosingDesc.TabStop = False
        '
        'numTBClosingCode
        '
        Me.numTBClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numTBClosingCode.Enabled = False
        Me.numTBClosingCode.Location = New System.Drawing.Point(184, 32)
        Me.numTBClosingCode.Name = "numTBClosingCode"
        Me.numTBClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numTBClosingCode.TabIndex = 1
        Me.numTBClosingCode.TabStop = False
        '
        'dgTrialBalance
        '
        Me.dgTrialBalance.AllowUserToAddRows = False
        Me.dgTrialBalance.AllowUserToDeleteRows = False
        Me.dgTrialBalance.AllowUserToResizeColumns = False
        Me.dgTrialBalance.AllowUserToResizeRows = False
        Me.dgTrialBalance.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTrialBalance.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgTrialBalance.BackgroundColor = System.Drawing.Color.White
        Me.dgTrialBalance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTrialBalance.DataGridContextMenu = False
        Me.dgTrialBalance.Location = New System.Drawing.Point(10, 81)
        Me.dgTrialBalance.MultiSelect = False
        Me.dgTrialBalance.Name = "dgTrialBalance"
        Me.dgTrialBalance.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTrialBalance.Size = New System.Drawing.Size(758, 337)
        Me.dgTrialBalance.TabIndex = 7
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label97.ForeColor = System.Drawing.Color.Black
        Me.Label97.Location = New System.Drawing.Point(6, 10)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(180, 20)
        Me.Label97.TabIndex = 182
        Me.Label97.Text = "Detail of trial balance"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.BlendPanel9)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel12.Size = New System.Drawing.Size(200, 428)
        Me.Panel12.TabIndex = 12
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label101)
        Me.BlendPanel9.Controls.Add(Me.Label72)
        Me.BlendPanel9.Controls.Add(Me.Label74)
        Me.BlendPanel9.Controls.Add(Me.Label91)
        Me.BlendPanel9.Controls.Add(Me.Label92)
        Me.BlendPanel9.Controls.Add(Me.Label93)
        Me.BlendPanel9.Controls.Add(Me.Label94)
        Me.BlendPanel9.Controls.Add(Me.Label95)
        Me.BlendPanel9.Controls.Add(Me.Label96)
        Me.BlendPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel9.TabIndex = 185
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(14, 132)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(121, 13)
        Me.Label101.TabIndex = 28
        Me.Label101.Text = "Acquisition Trial Balance"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label72.Location = New System.Drawing.Point(14, 240)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(46, 13)
        Me.Label72.TabIndex = 27
        Me.Label72.Text = "Finished"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 213)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(60, 13)
        Me.Label74.TabIndex = 26
        Me.Label74.Text = "Proccesing"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(14, 78)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(100, 13)
        Me.Label91.TabIndex = 25
        Me.Label91.Text = "Cost of Investment"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label92.Location = New System.Drawing.Point(14, 159)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(82, 13)
        Me.Label92.TabIndex = 24
        Me.Label92.Text = "Trial Balance"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 186)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(75, 13)
        Me.Label93.TabIndex = 23
        Me.Label93.Text = "Account Code"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.Color.Transparent
        Me.Label94.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(14, 105)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(102, 13)
        Me.Label94.TabIndex = 22
        Me.Label94.Text = "Total Shares Issued"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(14, 51)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(81, 13)
        Me.Label95.TabIndex = 20
        Me.Label95.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.Location = New System.Drawing.Point(14, 24)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(63, 13)
        Me.Label96.TabIndex = 21
        Me.Label96.Text = "Introduction"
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
        Me.WizardAcquisitionII.Size = New System.Drawing.Size(988, 428)
        Me.WizardAcquisitionII.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label106)
        Me.Panel9.Controls.Add(Me.numDispAvrRate)
        Me.Panel9.Controls.Add(Me.numDispAvrDesc)
        Me.Panel9.Controls.Add(Me.numDispAvrCode)
        Me.Panel9.Controls.Add(Me.Label71)
        Me.Panel9.Controls.Add(Me.numDispClosingRate)
        Me.Panel9.Controls.Add(Me.numDispClosingDesc)
        Me.Panel9.Controls.Add(Me.numDispClosingCode)
        Me.Panel9.Controls.Add(Me.dgAcquisitionII)
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(788, 428)
        Me.Panel9.TabIndex = 11
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.Location = New System.Drawing.Point(7, 60)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(151, 13)
        Me.Label106.TabIndex = 213
        Me.Label106.Text = "Exchange Rate (Profit && Loss)"
        '
        'numDispAvrRate
        '
        Me.numDispAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispAvrRate.DecimalPoint = 13
        Me.numDispAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispAvrRate.Location = New System.Drawing.Point(402, 55)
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
        Me.numDispAvrDesc.Location = New System.Drawing.Point(251, 55)
        Me.numDispAvrDesc.Name = "numDispAvrDesc"
        Me.numDispAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispAvrDesc.TabIndex = 5
        Me.numDispAvrDesc.TabStop = False
        '
        'numDispAvrCode
        '
        Me.numDispAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrCode.Enabled = False
        Me.numDispAvrCode.Location = New System.Drawing.Point(184, 55)
        Me.numDispAvrCode.Name = "numDispAvrCode"
        Me.numDispAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispAvrCode.TabIndex = 4
        Me.numDispAvrCode.TabStop = False
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(7, 38)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(171, 13)
        Me.Label71.TabIndex = 212
        Me.Label71.Text = "Exchange Rate (Assets && Liability)"
        '
        'numDispClosingRate
        '
        Me.numDispClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispClosingRate.DecimalPoint = 13
        Me.numDispClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispClosingRate.Location = New System.Drawing.Point(402, 33)
        Me.numDispClosingRate.Name = "numDispClosingRate"
        Me.numDispClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numDispClosingRate.TabIndex = 2
        Me.numDispClosingRate.Text = "0"
        Me.numDispClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDispClosingDesc
        '
        Me.numDispClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingDesc.Enabled = False
        Me.numDispClosingDesc.Location = New System.Drawing.Point(251, 33)
        Me.numDispClosingDesc.Name = "numDispClosingDesc"
        Me.numDispClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispClosingDesc.TabIndex = 2
        Me.numDispClosingDesc.TabStop = False
        '
        'numDispClosingCode
        '
        Me.numDispClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingCode.Enabled = False
        Me.numDispClosingCode.Location = New System.Drawing.Point(184, 33)
        Me.numDispClosingCode.Name = "numDispClosingCode"
        Me.numDispClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispClosingCode.TabIndex = 1
        Me.numDispClosingCode.TabStop = False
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
        Me.dgAcquisitionII.Location = New System.Drawing.Point(10, 82)
        Me.dgAcquisitionII.MultiSelect = False
        Me.dgAcquisitionII.Name = "dgAcquisitionII"
        Me.dgAcquisitionII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionII.Size = New System.Drawing.Size(758, 336)
        Me.dgAcquisitionII.TabIndex = 7
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(337, 20)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Detail of piecemeal disposal trial balance"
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
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label104)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label104.Location = New System.Drawing.Point(14, 159)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(69, 13)
        Me.Label104.TabIndex = 28
        Me.Label104.Text = "Trial Balance"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 240)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 27
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 213)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(60, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Proccesing"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 78)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(100, 13)
        Me.Label54.TabIndex = 25
        Me.Label54.Text = "Cost of Investment"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 132)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(148, 13)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Acquisition Trial Balance"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 186)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 13)
        Me.Label56.TabIndex = 23
        Me.Label56.Text = "Account Code"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 105)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(102, 13)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Total Shares Issued"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 51)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(81, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Entity Selection"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(63, 13)
        Me.Label59.TabIndex = 21
        Me.Label59.Text = "Introduction"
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
        Me.WizardAcquisitionI.Size = New System.Drawing.Size(988, 428)
        Me.WizardAcquisitionI.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.dgAcquisitionI)
        Me.Panel7.Controls.Add(Me.Label43)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(788, 428)
        Me.Panel7.TabIndex = 9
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
        Me.dgAcquisitionI.Location = New System.Drawing.Point(10, 33)
        Me.dgAcquisitionI.MultiSelect = False
        Me.dgAcquisitionI.Name = "dgAcquisitionI"
        Me.dgAcquisitionI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionI.Size = New System.Drawing.Size(758, 385)
        Me.dgAcquisitionI.TabIndex = 1
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(6, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(320, 20)
        Me.Label43.TabIndex = 182
        Me.Label43.Text = "Select piecemeal disposal trial balance"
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
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label103)
        Me.BlendPanel5.Controls.Add(Me.Label44)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label47)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Controls.Add(Me.Label51)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label103.Location = New System.Drawing.Point(14, 159)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(69, 13)
        Me.Label103.TabIndex = 28
        Me.Label103.Text = "Trial Balance"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 240)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(46, 13)
        Me.Label44.TabIndex = 27
        Me.Label44.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 213)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(60, 13)
        Me.Label45.TabIndex = 26
        Me.Label45.Text = "Proccesing"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 78)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(100, 13)
        Me.Label46.TabIndex = 25
        Me.Label46.Text = "Cost of Investment"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 132)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(148, 13)
        Me.Label47.TabIndex = 24
        Me.Label47.Text = "Acquisition Trial Balance"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 186)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(75, 13)
        Me.Label48.TabIndex = 23
        Me.Label48.Text = "Account Code"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 105)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(102, 13)
        Me.Label49.TabIndex = 22
        Me.Label49.Text = "Total Shares Issued"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(14, 51)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(81, 13)
        Me.Label50.TabIndex = 20
        Me.Label50.Text = "Entity Selection"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 24)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(63, 13)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "Introduction"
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
        Me.WizardShareIssue.Size = New System.Drawing.Size(988, 428)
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
        Me.Panel4.Size = New System.Drawing.Size(788, 428)
        Me.Panel4.TabIndex = 7
        '
        'chkShareCheck
        '
        Me.chkShareCheck.AutoSize = True
        Me.chkShareCheck.Location = New System.Drawing.Point(639, 14)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 1
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(489, 405)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 199
        Me.Label20.Text = "Total Number of Shares Issued"
        '
        'numShareholding
        '
        Me.numShareholding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numShareholding.BackColor = System.Drawing.Color.White
        Me.numShareholding.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numShareholding.DecimalPoint = 7
        Me.numShareholding.Enabled = False
        Me.numShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numShareholding.Location = New System.Drawing.Point(650, 400)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.ReadOnly = True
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
        Me.dgShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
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
        Me.Label21.Size = New System.Drawing.Size(573, 20)
        Me.Label21.TabIndex = 182
        Me.Label21.Text = "Select shares issued by subsidiary until the date of piecemeal disposal"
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
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label102)
        Me.BlendPanel4.Controls.Add(Me.Label23)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label30)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 159)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(69, 13)
        Me.Label102.TabIndex = 28
        Me.Label102.Text = "Trial Balance"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 240)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 213)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 13)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "Proccesing"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 78)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 13)
        Me.Label25.TabIndex = 25
        Me.Label25.Text = "Cost of Investment"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 132)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(123, 13)
        Me.Label26.TabIndex = 24
        Me.Label26.Text = "Acquisition Trial Balance"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 186)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(75, 13)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "Account Code"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 105)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(119, 13)
        Me.Label29.TabIndex = 22
        Me.Label29.Text = "Total Shares Issued"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 51)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(81, 13)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Entity Selection"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 21
        Me.Label31.Text = "Introduction"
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
        Me.WizardInvestment.Size = New System.Drawing.Size(988, 428)
        Me.WizardInvestment.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label63)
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
        Me.Panel3.Size = New System.Drawing.Size(788, 428)
        Me.Panel3.TabIndex = 5
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(11, 408)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(87, 13)
        Me.Label63.TabIndex = 208
        Me.Label63.Text = "Investment Cost"
        Me.Label63.Visible = False
        '
        'numCost
        '
        Me.numCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numCost.BackColor = System.Drawing.Color.White
        Me.numCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost.DecimalPoint = 13
        Me.numCost.Enabled = False
        Me.numCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost.Location = New System.Drawing.Point(100, 404)
        Me.numCost.Name = "numCost"
        Me.numCost.ReadOnly = True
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
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 13)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 1
        Me.chkCostCheck.Text = "Tick all/Clear all check"
        Me.chkCostCheck.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(486, 408)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(166, 13)
        Me.Label62.TabIndex = 201
        Me.Label62.Text = "Total Number of Shares Disposed"
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 7
        Me.numSharePurchase.Enabled = False
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(655, 403)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.ReadOnly = True
        Me.numSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSharePurchase.TabIndex = 5
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(228, 408)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(135, 13)
        Me.Label19.TabIndex = 199
        Me.Label19.Text = "Total COI (Local Currency)"
        Me.Label19.Visible = False
        '
        'numInvestmentCost
        '
        Me.numInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numInvestmentCost.BackColor = System.Drawing.Color.White
        Me.numInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost.DecimalPoint = 7
        Me.numInvestmentCost.Enabled = False
        Me.numInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost.Location = New System.Drawing.Point(369, 404)
        Me.numInvestmentCost.Name = "numInvestmentCost"
        Me.numInvestmentCost.ReadOnly = True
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
        Me.dgInvestment.Location = New System.Drawing.Point(10, 33)
        Me.dgInvestment.MultiSelect = False
        Me.dgInvestment.Name = "dgInvestment"
        Me.dgInvestment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgInvestment.Size = New System.Drawing.Size(758, 364)
        Me.dgInvestment.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 10)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(330, 20)
        Me.Label33.TabIndex = 182
        Me.Label33.Text = "Select piecemeal disposal of investment"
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
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label100)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 159)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(69, 13)
        Me.Label100.TabIndex = 28
        Me.Label100.Text = "Trial Balance"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 240)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(46, 13)
        Me.Label34.TabIndex = 27
        Me.Label34.Text = "Finished"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 213)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(60, 13)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Proccesing"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 78)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(116, 13)
        Me.Label36.TabIndex = 25
        Me.Label36.Text = "Cost of Investment"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 132)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(123, 13)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "Acquisition Trial Balance"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 186)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(75, 13)
        Me.Label39.TabIndex = 23
        Me.Label39.Text = "Account Code"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(14, 105)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(102, 13)
        Me.Label40.TabIndex = 22
        Me.Label40.Text = "Total Shares Issued"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(14, 51)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 13)
        Me.Label41.TabIndex = 20
        Me.Label41.Text = "Entity Selection"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 24)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(63, 13)
        Me.Label42.TabIndex = 21
        Me.Label42.Text = "Introduction"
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
        Me.WizardSubsi.Size = New System.Drawing.Size(988, 428)
        Me.WizardSubsi.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblAggregateCode2)
        Me.Panel1.Controls.Add(Me.txtAggregateCode2)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 428)
        Me.Panel1.TabIndex = 3
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(59, 200)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(95, 13)
        Me.lblAggregateCode2.TabIndex = 13
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(197, 197)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(222, 21)
        Me.txtAggregateCode2.TabIndex = 14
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
        Me.cboEntity.Location = New System.Drawing.Point(197, 86)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(59, 145)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
        Me.lblPeriod.Text = "Period"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(197, 170)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 12
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(59, 174)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 11
        Me.lbldate.Text = "Transaction Date"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(59, 118)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 7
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
        Me.cboPeriod.Location = New System.Drawing.Point(197, 142)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 10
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
        Me.cboGroup.Location = New System.Drawing.Point(197, 114)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(21, 61)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 3
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(164, 60)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(544, 14)
        Me.lblGroupEntityLine.TabIndex = 4
        Me.lblGroupEntityLine.Text = "_________________________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(59, 89)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(333, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Please select or fill in the following fields"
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
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label99)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 185
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label99.Location = New System.Drawing.Point(14, 159)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(69, 13)
        Me.Label99.TabIndex = 28
        Me.Label99.Text = "Trial Balance"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 213)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Proccesing"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Cost of Investment"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 132)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(123, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Acquisition Trial Balance"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 186)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Account Code"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(102, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Total Shares Issued"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Entity Selection"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Introduction"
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
        Me.WizardIntro.Size = New System.Drawing.Size(988, 428)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblIntroText)
        Me.pnlMain.Controls.Add(Me.lblIntroHeader)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(788, 428)
        Me.pnlMain.TabIndex = 1
        '
        'lblIntroText
        '
        Me.lblIntroText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText.Location = New System.Drawing.Point(7, 43)
        Me.lblIntroText.Name = "lblIntroText"
        Me.lblIntroText.Size = New System.Drawing.Size(572, 220)
        Me.lblIntroText.TabIndex = 2
        Me.lblIntroText.Text = resources.GetString("lblIntroText.Text")
        '
        'lblIntroHeader
        '
        Me.lblIntroHeader.AutoSize = True
        Me.lblIntroHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroHeader.ForeColor = System.Drawing.Color.Black
        Me.lblIntroHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblIntroHeader.Name = "lblIntroHeader"
        Me.lblIntroHeader.Size = New System.Drawing.Size(562, 20)
        Me.lblIntroHeader.TabIndex = 1
        Me.lblIntroHeader.Text = "Computation of Noncontrolling Interest's Share of Exchange Reserve"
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
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label98)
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
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 159)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(69, 13)
        Me.Label98.TabIndex = 28
        Me.Label98.Text = "Trial Balance"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 240)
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
        Me.Label2.Location = New System.Drawing.Point(14, 213)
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
        Me.Label4.Location = New System.Drawing.Point(14, 78)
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
        Me.Label5.Location = New System.Drawing.Point(14, 132)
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
        Me.Label7.Location = New System.Drawing.Point(14, 186)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 105)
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
        Me.Label28.Location = New System.Drawing.Point(14, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection"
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
        Me.Header1.Description = "Noncontrolling Interest's Share of Exchange Reserve"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(988, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'lblInvestmentCost
        '
        Me.lblInvestmentCost.AutoSize = True
        Me.lblInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentCost.Location = New System.Drawing.Point(19, 34)
        Me.lblInvestmentCost.Name = "lblInvestmentCost"
        Me.lblInvestmentCost.Size = New System.Drawing.Size(34, 15)
        Me.lblInvestmentCost.TabIndex = 1
        Me.lblInvestmentCost.Text = "Investment "
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(19, 323)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(34, 15)
        Me.Label69.TabIndex = 191
        Me.Label69.Text = "Total"
        '
        'W_ComputationMIExchangeReservePMAcqTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(988, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ComputationMIExchangeReservePMAcqTB"
        Me.Text = "Computation of Share of Forex Exchange for Minority Interest"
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
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardTrialBalance2.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        CType(Me.dgTrialBalance2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.WizardTrialBalance.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        CType(Me.dgTrialBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel12.ResumeLayout(False)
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
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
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
