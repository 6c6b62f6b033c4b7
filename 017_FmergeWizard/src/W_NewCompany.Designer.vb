Partial Class W_NewCompany
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpbFinPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents txtCurrentFiscalYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblCurrentFinancialYear As System.Windows.Forms.Label
    Friend WithEvents lblCurrentEndDate As System.Windows.Forms.Label
    Friend WithEvents lblCurrentStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpCurrentStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpCurrentEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentQuater As System.Windows.Forms.Label
    Friend WithEvents lblPrevEndDate As System.Windows.Forms.Label
    Friend WithEvents lblPrevStartDate As System.Windows.Forms.Label
    Friend WithEvents txtPrevFiscalYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblPrevFiscalYear As System.Windows.Forms.Label
    Friend WithEvents dtpPrevStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPrevEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPrevQuater As System.Windows.Forms.Label
    Friend WithEvents cboCurrentQuater As DrateTix.FMerge_LookUp
    Friend WithEvents cboPrvQuater As DrateTix.FMerge_LookUp
    Friend WithEvents btnFinPeriodBack As System.Windows.Forms.Button
    Friend WithEvents btnFinPeriodNext As System.Windows.Forms.Button
    Friend WithEvents lblPeriodHeader2 As System.Windows.Forms.Label
    Friend WithEvents lblPeriodHeader1 As System.Windows.Forms.Label
    Friend WithEvents grpbWelcome As System.Windows.Forms.GroupBox
    Friend WithEvents lblWelcomeHeader2 As System.Windows.Forms.Label
    Friend WithEvents btnWelcomeCancel As System.Windows.Forms.Button
    Friend WithEvents btnWelcomeNext As System.Windows.Forms.Button
    Friend WithEvents lblWelcomeHeader1 As System.Windows.Forms.Label
    Friend WithEvents grpbFinish As System.Windows.Forms.GroupBox
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents lblFinishHeader As System.Windows.Forms.Label
    Friend WithEvents grpbProgress As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ProgressBarSetup As System.Windows.Forms.ProgressBar
    Friend WithEvents btnProgressBack As System.Windows.Forms.Button
    Friend WithEvents btnProgressNext As System.Windows.Forms.Button
    Friend WithEvents lblProgressHeader As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents grpbCompanyInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtEntityShortName As DrateTix.FMerge_TextBox
    Friend WithEvents lblEntityShortName As System.Windows.Forms.Label
    Friend WithEvents txtEntityName As DrateTix.FMerge_TextBox
    Friend WithEvents lblEntityName As System.Windows.Forms.Label
    Friend WithEvents lblGrpShName As System.Windows.Forms.Label
    Friend WithEvents txtCoShName As DrateTix.FMerge_TextBox
    Friend WithEvents lblGrpName As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As DrateTix.FMerge_TextBox
    Friend WithEvents lblCoGroupName As System.Windows.Forms.Label
    Friend WithEvents btnCompanyInfoBack As System.Windows.Forms.Button
    Friend WithEvents btnCompanyInfoNext As System.Windows.Forms.Button
    Friend WithEvents lblCompanyHeader As System.Windows.Forms.Label
    Friend WithEvents lblCoName As System.Windows.Forms.Label
    Friend WithEvents pnlMain As VbPowerPack.BlendPanel
    Friend WithEvents lblRunningNo As System.Windows.Forms.Label
    Friend WithEvents lblJrRunningNoInfo As System.Windows.Forms.Label
    Friend WithEvents lblJournalPrefix As System.Windows.Forms.Label
    Friend WithEvents lblJrPrefixInfo As System.Windows.Forms.Label
    Friend WithEvents lblGrpSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblCashFlowLine As System.Windows.Forms.Label
    Friend WithEvents txtJournalPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents txtRunningNo As DrateTix.FMerge_NumberBox
    Friend WithEvents grpbRetainEarning As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackRetainEarning As System.Windows.Forms.Button
    Friend WithEvents btnNextRetainEarning As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.pnlMain = New VbPowerPack.BlendPanel
        Me.grpbWelcome = New System.Windows.Forms.GroupBox
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.lblWelcomeHeader1 = New System.Windows.Forms.Label
        Me.lblWelcomeHeader2 = New System.Windows.Forms.Label
        Me.btnWelcomeCancel = New System.Windows.Forms.Button
        Me.btnWelcomeNext = New System.Windows.Forms.Button
        Me.grpbCompanyInfo = New System.Windows.Forms.GroupBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.lblCompanyHeader = New System.Windows.Forms.Label
        Me.lblCoGroupName = New System.Windows.Forms.Label
        Me.lblGrpName = New System.Windows.Forms.Label
        Me.txtCompanyName = New DrateTix.FMerge_TextBox
        Me.lblGrpShName = New System.Windows.Forms.Label
        Me.txtCoShName = New DrateTix.FMerge_TextBox
        Me.lblCoName = New System.Windows.Forms.Label
        Me.lblEntityID = New System.Windows.Forms.Label
        Me.txtEntityID = New DrateTix.FMerge_TextBox
        Me.lblEntityName = New System.Windows.Forms.Label
        Me.txtEntityName = New DrateTix.FMerge_TextBox
        Me.lblEntityShortName = New System.Windows.Forms.Label
        Me.txtEntityShortName = New DrateTix.FMerge_TextBox
        Me.lblCompRegNo = New System.Windows.Forms.Label
        Me.txtCompRegNo = New DrateTix.FMerge_TextBox
        Me.lblTotalShare = New System.Windows.Forms.Label
        Me.txtTotalShare = New DrateTix.FMerge_NumberBox
        Me.lblEntityShareIssueInfo = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.dtpstart = New System.Windows.Forms.DateTimePicker
        Me.lblFYTransDateInfo = New System.Windows.Forms.Label
        Me.lblEntityDate = New System.Windows.Forms.Label
        Me.dtpEntityDate = New System.Windows.Forms.DateTimePicker
        Me.lblOpeningInfo = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grbxCurrency = New System.Windows.Forms.GroupBox
        Me.lblCurrConversion = New System.Windows.Forms.Label
        Me.rbtnMovementRate = New System.Windows.Forms.RadioButton
        Me.rbtnYTDRate = New System.Windows.Forms.RadioButton
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.lblGrpSetup = New System.Windows.Forms.Label
        Me.lblGrpSetupLine = New System.Windows.Forms.Label
        Me.lblJournalPrefix = New System.Windows.Forms.Label
        Me.txtJournalPrefix = New DrateTix.FMerge_TextBox
        Me.lblJrPrefixInfo = New System.Windows.Forms.Label
        Me.lblRunningNo = New System.Windows.Forms.Label
        Me.txtRunningNo = New DrateTix.FMerge_NumberBox
        Me.lblJrRunningNoInfo = New System.Windows.Forms.Label
        Me.lblPrimarySegment = New System.Windows.Forms.Label
        Me.lblPrimarySegmentLine = New System.Windows.Forms.Label
        Me.chkIndustries = New System.Windows.Forms.CheckBox
        Me.chkCustomerLocation = New System.Windows.Forms.CheckBox
        Me.chkCustomerAssets = New System.Windows.Forms.CheckBox
        Me.btnCompanyInfoBack = New System.Windows.Forms.Button
        Me.btnCompanyInfoNext = New System.Windows.Forms.Button
        Me.grpbFinPeriod = New System.Windows.Forms.GroupBox
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.lblPeriodHeader1 = New System.Windows.Forms.Label
        Me.lblPeriodHeader2 = New System.Windows.Forms.Label
        Me.lblPrevFiscalYear = New System.Windows.Forms.Label
        Me.txtPrevFiscalYear = New DrateTix.FMerge_TextBox
        Me.lblPrevStartDate = New System.Windows.Forms.Label
        Me.dtpPrevStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblPrevEndDate = New System.Windows.Forms.Label
        Me.dtpPrevEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblPrevQuater = New System.Windows.Forms.Label
        Me.cboPrvQuater = New DrateTix.FMerge_LookUp
        Me.lblCurrentFinancialYear = New System.Windows.Forms.Label
        Me.txtCurrentFiscalYear = New DrateTix.FMerge_TextBox
        Me.lblCurrentStartDate = New System.Windows.Forms.Label
        Me.dtpCurrentStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblCurrentEndDate = New System.Windows.Forms.Label
        Me.dtpCurrentEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblCurrentQuater = New System.Windows.Forms.Label
        Me.cboCurrentQuater = New DrateTix.FMerge_LookUp
        Me.btnFinPeriodBack = New System.Windows.Forms.Button
        Me.btnFinPeriodNext = New System.Windows.Forms.Button
        Me.grpbTransaction = New System.Windows.Forms.GroupBox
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
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.rbtnTransYear = New System.Windows.Forms.RadioButton
        Me.rbtnTransQuarter = New System.Windows.Forms.RadioButton
        Me.rbtnTransPeriod = New System.Windows.Forms.RadioButton
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label121 = New System.Windows.Forms.Label
        Me.Label122 = New System.Windows.Forms.Label
        Me.Label123 = New System.Windows.Forms.Label
        Me.btnTransBack = New System.Windows.Forms.Button
        Me.btnTransNext = New System.Windows.Forms.Button
        Me.grpbCashFlow = New System.Windows.Forms.GroupBox
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.lblCashFlowSetting = New System.Windows.Forms.Label
        Me.lblCashFlowInfo = New System.Windows.Forms.Label
        Me.lblCashFlowLine = New System.Windows.Forms.Label
        Me.rbtnYear = New System.Windows.Forms.RadioButton
        Me.rbtnQuarter = New System.Windows.Forms.RadioButton
        Me.rbtnMonth = New System.Windows.Forms.RadioButton
        Me.btnCashFlowBack = New System.Windows.Forms.Button
        Me.btnCashFlowNext = New System.Windows.Forms.Button
        Me.grpbProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.lblProgressHeader = New System.Windows.Forms.Label
        Me.ProgressBarSetup = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnProgressBack = New System.Windows.Forms.Button
        Me.btnProgressNext = New System.Windows.Forms.Button
        Me.grpbRetainEarning = New System.Windows.Forms.GroupBox
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.lblRetainEarningAcc = New System.Windows.Forms.Label
        Me.cboRetainEarningAcc = New DrateTix.FMerge_LookUp
        Me.lblCurProfitLossAcc = New System.Windows.Forms.Label
        Me.cboCurProfitLossAcc = New DrateTix.FMerge_LookUp
        Me.lblAcquisitionPnl = New System.Windows.Forms.Label
        Me.cboAcquisition = New DrateTix.FMerge_LookUp
        Me.lblRealisedDisposal = New System.Windows.Forms.Label
        Me.cboRealisedDisposal = New DrateTix.FMerge_LookUp
        Me.lblExchange = New System.Windows.Forms.Label
        Me.cboExchange = New DrateTix.FMerge_LookUp
        Me.lblcurrency = New System.Windows.Forms.Label
        Me.cboCurrency = New DrateTix.FMerge_LookUp
        Me.lblIndustry = New System.Windows.Forms.Label
        Me.lblIndustrySeperator = New System.Windows.Forms.Label
        Me.lblMiscellaneous = New System.Windows.Forms.Label
        Me.cboMiscellaneous = New DrateTix.FMerge_LookUp
        Me.Label130 = New System.Windows.Forms.Label
        Me.CboOpMisc = New DrateTix.FMerge_LookUp
        Me.Label131 = New System.Windows.Forms.Label
        Me.lblAssociate = New System.Windows.Forms.Label
        Me.cboAssociateDebit = New DrateTix.FMerge_LookUp
        Me.Label126 = New System.Windows.Forms.Label
        Me.cboAssociateCredit = New DrateTix.FMerge_LookUp
        Me.lblTaxAssociate = New System.Windows.Forms.Label
        Me.cboTaxAssociate = New DrateTix.FMerge_LookUp
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.btnBackRetainEarning = New System.Windows.Forms.Button
        Me.btnNextRetainEarning = New System.Windows.Forms.Button
        Me.grpbFinish = New System.Windows.Forms.GroupBox
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.lblFinishHeader = New System.Windows.Forms.Label
        Me.btnFinish = New System.Windows.Forms.Button
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel8.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.grpbWelcome.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.grpbCompanyInfo.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grbxCurrency.SuspendLayout()
        Me.grpbFinPeriod.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.grpbTransaction.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.grpbCashFlow.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.grpbProgress.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.grpbRetainEarning.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.grpbFinish.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label97)
        Me.BlendPanel8.Controls.Add(Me.Label98)
        Me.BlendPanel8.Controls.Add(Me.Label99)
        Me.BlendPanel8.Controls.Add(Me.Label100)
        Me.BlendPanel8.Controls.Add(Me.Label102)
        Me.BlendPanel8.Controls.Add(Me.Label103)
        Me.BlendPanel8.Controls.Add(Me.Label104)
        Me.BlendPanel8.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(979, 87)
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.Location = New System.Drawing.Point(20, 20)
        Me.Label97.Name = "Label97"
        Me.Label97.Text = "New Company"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Location = New System.Drawing.Point(24, 58)
        Me.Label98.Name = "Label98"
        Me.Label98.Text = "Creates a new group file with its holding company."
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Name = "Label99"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Name = "Label100"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Name = "Label102"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Name = "Label103"
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Name = "Label104"
        '
        'pnlMain
        '
        Me.pnlMain.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlMain.Controls.Add(Me.grpbWelcome)
        Me.pnlMain.Controls.Add(Me.grpbCompanyInfo)
        Me.pnlMain.Controls.Add(Me.grpbFinPeriod)
        Me.pnlMain.Controls.Add(Me.grpbTransaction)
        Me.pnlMain.Controls.Add(Me.grpbCashFlow)
        Me.pnlMain.Controls.Add(Me.grpbProgress)
        Me.pnlMain.Controls.Add(Me.grpbRetainEarning)
        Me.pnlMain.Controls.Add(Me.grpbFinish)
        Me.pnlMain.Location = New System.Drawing.Point(0, 88)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(979, 490)
        '
        'grpbWelcome
        '
        Me.grpbWelcome.Controls.Add(Me.BlendPanel1)
        Me.grpbWelcome.Controls.Add(Me.lblWelcomeHeader1)
        Me.grpbWelcome.Controls.Add(Me.lblWelcomeHeader2)
        Me.grpbWelcome.Controls.Add(Me.btnWelcomeCancel)
        Me.grpbWelcome.Controls.Add(Me.btnWelcomeNext)
        Me.grpbWelcome.Location = New System.Drawing.Point(0, 0)
        Me.grpbWelcome.Name = "grpbWelcome"
        Me.grpbWelcome.Size = New System.Drawing.Size(979, 490)
        Me.grpbWelcome.TabStop = False
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label37)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Controls.Add(Me.Label39)
        Me.BlendPanel1.Controls.Add(Me.Label40)
        Me.BlendPanel1.Controls.Add(Me.Label41)
        Me.BlendPanel1.Controls.Add(Me.Label42)
        Me.BlendPanel1.Controls.Add(Me.Label43)
        Me.BlendPanel1.Controls.Add(Me.Label79)
        Me.BlendPanel1.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 468)
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(12, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Welcome"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(12, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Company Information"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Location = New System.Drawing.Point(12, 78)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Financial Period"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(12, 105)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Transaction Setting"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(12, 132)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Cash Flow Setting"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(12, 159)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Default Accounts"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Location = New System.Drawing.Point(12, 186)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Finished"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Name = "Label79"
        '
        'lblWelcomeHeader1
        '
        Me.lblWelcomeHeader1.AutoSize = True
        Me.lblWelcomeHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcomeHeader1.Location = New System.Drawing.Point(160, 16)
        Me.lblWelcomeHeader1.Name = "lblWelcomeHeader1"
        Me.lblWelcomeHeader1.Text = "Welcome to the New Company Wizard"
        '
        'lblWelcomeHeader2
        '
        Me.lblWelcomeHeader2.AutoSize = True
        Me.lblWelcomeHeader2.Location = New System.Drawing.Point(160, 56)
        Me.lblWelcomeHeader2.Name = "lblWelcomeHeader2"
        Me.lblWelcomeHeader2.Text = "This wizard creates a new group file: its holding company, journal prefix, financial years," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "segments, chart of accounts, cash flow categories, report templates and default accounts." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Next to continue."
        '
        'btnWelcomeCancel
        '
        Me.btnWelcomeCancel.Location = New System.Drawing.Point(809, 455)
        Me.btnWelcomeCancel.Name = "btnWelcomeCancel"
        Me.btnWelcomeCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnWelcomeCancel.Text = "Cancel"
        '
        'btnWelcomeNext
        '
        Me.btnWelcomeNext.Location = New System.Drawing.Point(890, 455)
        Me.btnWelcomeNext.Name = "btnWelcomeNext"
        Me.btnWelcomeNext.Size = New System.Drawing.Size(75, 23)
        Me.btnWelcomeNext.Text = "Next"
        '
        'grpbCompanyInfo
        '
        Me.grpbCompanyInfo.Controls.Add(Me.BlendPanel2)
        Me.grpbCompanyInfo.Controls.Add(Me.lblCompanyHeader)
        Me.grpbCompanyInfo.Controls.Add(Me.lblCoGroupName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblGrpName)
        Me.grpbCompanyInfo.Controls.Add(Me.txtCompanyName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblGrpShName)
        Me.grpbCompanyInfo.Controls.Add(Me.txtCoShName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblCoName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblEntityID)
        Me.grpbCompanyInfo.Controls.Add(Me.txtEntityID)
        Me.grpbCompanyInfo.Controls.Add(Me.lblEntityName)
        Me.grpbCompanyInfo.Controls.Add(Me.txtEntityName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblEntityShortName)
        Me.grpbCompanyInfo.Controls.Add(Me.txtEntityShortName)
        Me.grpbCompanyInfo.Controls.Add(Me.lblCompRegNo)
        Me.grpbCompanyInfo.Controls.Add(Me.txtCompRegNo)
        Me.grpbCompanyInfo.Controls.Add(Me.lblTotalShare)
        Me.grpbCompanyInfo.Controls.Add(Me.txtTotalShare)
        Me.grpbCompanyInfo.Controls.Add(Me.lblEntityShareIssueInfo)
        Me.grpbCompanyInfo.Controls.Add(Me.lblStart)
        Me.grpbCompanyInfo.Controls.Add(Me.dtpstart)
        Me.grpbCompanyInfo.Controls.Add(Me.lblFYTransDateInfo)
        Me.grpbCompanyInfo.Controls.Add(Me.lblEntityDate)
        Me.grpbCompanyInfo.Controls.Add(Me.dtpEntityDate)
        Me.grpbCompanyInfo.Controls.Add(Me.lblOpeningInfo)
        Me.grpbCompanyInfo.Controls.Add(Me.Panel1)
        Me.grpbCompanyInfo.Controls.Add(Me.btnCompanyInfoBack)
        Me.grpbCompanyInfo.Controls.Add(Me.btnCompanyInfoNext)
        Me.grpbCompanyInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpbCompanyInfo.Name = "grpbCompanyInfo"
        Me.grpbCompanyInfo.Size = New System.Drawing.Size(979, 490)
        Me.grpbCompanyInfo.TabStop = False
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label44)
        Me.BlendPanel2.Controls.Add(Me.Label51)
        Me.BlendPanel2.Controls.Add(Me.Label52)
        Me.BlendPanel2.Controls.Add(Me.Label54)
        Me.BlendPanel2.Controls.Add(Me.Label62)
        Me.BlendPanel2.Controls.Add(Me.Label70)
        Me.BlendPanel2.Controls.Add(Me.Label77)
        Me.BlendPanel2.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 468)
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Location = New System.Drawing.Point(12, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Welcome"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(12, 51)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "Company Information"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Location = New System.Drawing.Point(12, 78)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "Financial Period"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Location = New System.Drawing.Point(12, 105)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "Transaction Setting"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Location = New System.Drawing.Point(12, 132)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "Cash Flow Setting"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Location = New System.Drawing.Point(12, 159)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Default Accounts"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Location = New System.Drawing.Point(12, 186)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Finished"
        '
        'lblCompanyHeader
        '
        Me.lblCompanyHeader.AutoSize = True
        Me.lblCompanyHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyHeader.Location = New System.Drawing.Point(160, 16)
        Me.lblCompanyHeader.Name = "lblCompanyHeader"
        Me.lblCompanyHeader.Text = "Company Information"
        '
        'lblCoGroupName
        '
        Me.lblCoGroupName.AutoSize = True
        Me.lblCoGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoGroupName.Location = New System.Drawing.Point(160, 50)
        Me.lblCoGroupName.Name = "lblCoGroupName"
        Me.lblCoGroupName.Text = "Group"
        '
        'lblGrpName
        '
        Me.lblGrpName.AutoSize = True
        Me.lblGrpName.Location = New System.Drawing.Point(170, 73)
        Me.lblGrpName.Name = "lblGrpName"
        Me.lblGrpName.Text = "Group Name"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(320, 70)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(220, 20)
        '
        'lblGrpShName
        '
        Me.lblGrpShName.AutoSize = True
        Me.lblGrpShName.Location = New System.Drawing.Point(170, 99)
        Me.lblGrpShName.Name = "lblGrpShName"
        Me.lblGrpShName.Text = "Group Short Name"
        '
        'txtCoShName
        '
        Me.txtCoShName.Location = New System.Drawing.Point(320, 96)
        Me.txtCoShName.Name = "txtCoShName"
        Me.txtCoShName.Size = New System.Drawing.Size(220, 20)
        '
        'lblCoName
        '
        Me.lblCoName.AutoSize = True
        Me.lblCoName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoName.Location = New System.Drawing.Point(160, 130)
        Me.lblCoName.Name = "lblCoName"
        Me.lblCoName.Text = "Company"
        '
        'lblEntityID
        '
        Me.lblEntityID.AutoSize = True
        Me.lblEntityID.Location = New System.Drawing.Point(170, 153)
        Me.lblEntityID.Name = "lblEntityID"
        Me.lblEntityID.Text = "Company ID"
        '
        'txtEntityID
        '
        Me.txtEntityID.Location = New System.Drawing.Point(320, 150)
        Me.txtEntityID.Name = "txtEntityID"
        Me.txtEntityID.Size = New System.Drawing.Size(220, 20)
        '
        'lblEntityName
        '
        Me.lblEntityName.AutoSize = True
        Me.lblEntityName.Location = New System.Drawing.Point(170, 179)
        Me.lblEntityName.Name = "lblEntityName"
        Me.lblEntityName.Text = "Company Name"
        '
        'txtEntityName
        '
        Me.txtEntityName.Location = New System.Drawing.Point(320, 176)
        Me.txtEntityName.Name = "txtEntityName"
        Me.txtEntityName.Size = New System.Drawing.Size(220, 20)
        '
        'lblEntityShortName
        '
        Me.lblEntityShortName.AutoSize = True
        Me.lblEntityShortName.Location = New System.Drawing.Point(170, 205)
        Me.lblEntityShortName.Name = "lblEntityShortName"
        Me.lblEntityShortName.Text = "Company Short Name"
        '
        'txtEntityShortName
        '
        Me.txtEntityShortName.Location = New System.Drawing.Point(320, 202)
        Me.txtEntityShortName.Name = "txtEntityShortName"
        Me.txtEntityShortName.Size = New System.Drawing.Size(220, 20)
        '
        'lblCompRegNo
        '
        Me.lblCompRegNo.AutoSize = True
        Me.lblCompRegNo.Location = New System.Drawing.Point(170, 231)
        Me.lblCompRegNo.Name = "lblCompRegNo"
        Me.lblCompRegNo.Text = "Company Reg No"
        '
        'txtCompRegNo
        '
        Me.txtCompRegNo.Location = New System.Drawing.Point(320, 228)
        Me.txtCompRegNo.Name = "txtCompRegNo"
        Me.txtCompRegNo.Size = New System.Drawing.Size(220, 20)
        '
        'lblTotalShare
        '
        Me.lblTotalShare.AutoSize = True
        Me.lblTotalShare.Location = New System.Drawing.Point(170, 257)
        Me.lblTotalShare.Name = "lblTotalShare"
        Me.lblTotalShare.Text = "Total Shares Issued"
        '
        'txtTotalShare
        '
        Me.txtTotalShare.Location = New System.Drawing.Point(320, 254)
        Me.txtTotalShare.Name = "txtTotalShare"
        Me.txtTotalShare.Size = New System.Drawing.Size(220, 20)
        '
        'lblEntityShareIssueInfo
        '
        Me.lblEntityShareIssueInfo.AutoSize = True
        Me.lblEntityShareIssueInfo.Location = New System.Drawing.Point(320, 276)
        Me.lblEntityShareIssueInfo.Name = "lblEntityShareIssueInfo"
        Me.lblEntityShareIssueInfo.Text = "(Total shares issued by the company)"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(170, 301)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Text = "Start Date"
        '
        'dtpstart
        '
        Me.dtpstart.CustomFormat = "dd/MM/yyyy"
        Me.dtpstart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpstart.Location = New System.Drawing.Point(320, 298)
        Me.dtpstart.Name = "dtpstart"
        Me.dtpstart.Size = New System.Drawing.Size(120, 20)
        '
        'lblFYTransDateInfo
        '
        Me.lblFYTransDateInfo.AutoSize = True
        Me.lblFYTransDateInfo.Location = New System.Drawing.Point(320, 320)
        Me.lblFYTransDateInfo.Name = "lblFYTransDateInfo"
        Me.lblFYTransDateInfo.Text = "(Must be later than the transaction date)"
        '
        'lblEntityDate
        '
        Me.lblEntityDate.AutoSize = True
        Me.lblEntityDate.Location = New System.Drawing.Point(170, 345)
        Me.lblEntityDate.Name = "lblEntityDate"
        Me.lblEntityDate.Text = "Transaction Date"
        '
        'dtpEntityDate
        '
        Me.dtpEntityDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpEntityDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEntityDate.Location = New System.Drawing.Point(320, 342)
        Me.dtpEntityDate.Name = "dtpEntityDate"
        Me.dtpEntityDate.Size = New System.Drawing.Size(120, 20)
        '
        'lblOpeningInfo
        '
        Me.lblOpeningInfo.AutoSize = True
        Me.lblOpeningInfo.Location = New System.Drawing.Point(320, 364)
        Me.lblOpeningInfo.Name = "lblOpeningInfo"
        Me.lblOpeningInfo.Text = "(Date of the total shares issued)"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.grbxCurrency)
        Me.Panel1.Controls.Add(Me.chkShowDetail)
        Me.Panel1.Controls.Add(Me.lblGrpSetup)
        Me.Panel1.Controls.Add(Me.lblGrpSetupLine)
        Me.Panel1.Controls.Add(Me.lblJournalPrefix)
        Me.Panel1.Controls.Add(Me.txtJournalPrefix)
        Me.Panel1.Controls.Add(Me.lblJrPrefixInfo)
        Me.Panel1.Controls.Add(Me.lblRunningNo)
        Me.Panel1.Controls.Add(Me.txtRunningNo)
        Me.Panel1.Controls.Add(Me.lblJrRunningNoInfo)
        Me.Panel1.Controls.Add(Me.lblPrimarySegment)
        Me.Panel1.Controls.Add(Me.lblPrimarySegmentLine)
        Me.Panel1.Controls.Add(Me.chkIndustries)
        Me.Panel1.Controls.Add(Me.chkCustomerLocation)
        Me.Panel1.Controls.Add(Me.chkCustomerAssets)
        Me.Panel1.Location = New System.Drawing.Point(560, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 400)
        '
        'grbxCurrency
        '
        Me.grbxCurrency.Controls.Add(Me.lblCurrConversion)
        Me.grbxCurrency.Controls.Add(Me.rbtnMovementRate)
        Me.grbxCurrency.Controls.Add(Me.rbtnYTDRate)
        Me.grbxCurrency.Location = New System.Drawing.Point(0, 0)
        Me.grbxCurrency.Name = "grbxCurrency"
        Me.grbxCurrency.Size = New System.Drawing.Size(396, 80)
        Me.grbxCurrency.TabStop = False
        Me.grbxCurrency.Text = "Currency Conversion Method"
        '
        'lblCurrConversion
        '
        Me.lblCurrConversion.AutoSize = True
        Me.lblCurrConversion.Location = New System.Drawing.Point(9, 17)
        Me.lblCurrConversion.Name = "lblCurrConversion"
        Me.lblCurrConversion.Text = " (Applicable to Income Statement Items)"
        '
        'rbtnMovementRate
        '
        Me.rbtnMovementRate.AutoSize = True
        Me.rbtnMovementRate.Checked = True
        Me.rbtnMovementRate.Location = New System.Drawing.Point(50, 34)
        Me.rbtnMovementRate.Name = "rbtnMovementRate"
        Me.rbtnMovementRate.Text = "Movement X Rate"
        '
        'rbtnYTDRate
        '
        Me.rbtnYTDRate.AutoSize = True
        Me.rbtnYTDRate.Location = New System.Drawing.Point(50, 53)
        Me.rbtnYTDRate.Name = "rbtnYTDRate"
        Me.rbtnYTDRate.Text = "(CYTD X Rate) - (PYTD X Rate)"
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.Location = New System.Drawing.Point(10, 88)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Text = "Sub-Group Consol"
        '
        'lblGrpSetup
        '
        Me.lblGrpSetup.AutoSize = True
        Me.lblGrpSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrpSetup.Location = New System.Drawing.Point(0, 118)
        Me.lblGrpSetup.Name = "lblGrpSetup"
        Me.lblGrpSetup.Text = "Journal"
        '
        'lblGrpSetupLine
        '
        Me.lblGrpSetupLine.AutoSize = True
        Me.lblGrpSetupLine.Location = New System.Drawing.Point(0, 122)
        Me.lblGrpSetupLine.Name = "lblGrpSetupLine"
        Me.lblGrpSetupLine.Text = "____________________________________________________________"
        '
        'lblJournalPrefix
        '
        Me.lblJournalPrefix.AutoSize = True
        Me.lblJournalPrefix.Location = New System.Drawing.Point(10, 145)
        Me.lblJournalPrefix.Name = "lblJournalPrefix"
        Me.lblJournalPrefix.Text = "Journal Prefix"
        '
        'txtJournalPrefix
        '
        Me.txtJournalPrefix.Location = New System.Drawing.Point(150, 142)
        Me.txtJournalPrefix.Name = "txtJournalPrefix"
        Me.txtJournalPrefix.Size = New System.Drawing.Size(120, 20)
        '
        'lblJrPrefixInfo
        '
        Me.lblJrPrefixInfo.AutoSize = True
        Me.lblJrPrefixInfo.Location = New System.Drawing.Point(150, 164)
        Me.lblJrPrefixInfo.Name = "lblJrPrefixInfo"
        Me.lblJrPrefixInfo.Text = "(Prefix of the journal numbers)"
        '
        'lblRunningNo
        '
        Me.lblRunningNo.AutoSize = True
        Me.lblRunningNo.Location = New System.Drawing.Point(10, 187)
        Me.lblRunningNo.Name = "lblRunningNo"
        Me.lblRunningNo.Text = "Running No"
        '
        'txtRunningNo
        '
        Me.txtRunningNo.Location = New System.Drawing.Point(150, 184)
        Me.txtRunningNo.Name = "txtRunningNo"
        Me.txtRunningNo.Size = New System.Drawing.Size(120, 20)
        '
        'lblJrRunningNoInfo
        '
        Me.lblJrRunningNoInfo.AutoSize = True
        Me.lblJrRunningNoInfo.Location = New System.Drawing.Point(150, 206)
        Me.lblJrRunningNoInfo.Name = "lblJrRunningNoInfo"
        Me.lblJrRunningNoInfo.Text = "(Running number the journal numbers start from)"
        '
        'lblPrimarySegment
        '
        Me.lblPrimarySegment.AutoSize = True
        Me.lblPrimarySegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimarySegment.Location = New System.Drawing.Point(0, 236)
        Me.lblPrimarySegment.Name = "lblPrimarySegment"
        Me.lblPrimarySegment.Text = "Primary Segment"
        '
        'lblPrimarySegmentLine
        '
        Me.lblPrimarySegmentLine.AutoSize = True
        Me.lblPrimarySegmentLine.Location = New System.Drawing.Point(0, 240)
        Me.lblPrimarySegmentLine.Name = "lblPrimarySegmentLine"
        Me.lblPrimarySegmentLine.Text = "____________________________________________________________"
        '
        'chkIndustries
        '
        Me.chkIndustries.AutoSize = True
        Me.chkIndustries.Location = New System.Drawing.Point(10, 262)
        Me.chkIndustries.Name = "chkIndustries"
        Me.chkIndustries.Text = "Business Segment"
        '
        'chkCustomerLocation
        '
        Me.chkCustomerLocation.AutoSize = True
        Me.chkCustomerLocation.Location = New System.Drawing.Point(10, 285)
        Me.chkCustomerLocation.Name = "chkCustomerLocation"
        Me.chkCustomerLocation.Text = "Customer Location"
        '
        'chkCustomerAssets
        '
        Me.chkCustomerAssets.AutoSize = True
        Me.chkCustomerAssets.Location = New System.Drawing.Point(10, 308)
        Me.chkCustomerAssets.Name = "chkCustomerAssets"
        Me.chkCustomerAssets.Text = "Assets Location"
        '
        'btnCompanyInfoBack
        '
        Me.btnCompanyInfoBack.Location = New System.Drawing.Point(809, 455)
        Me.btnCompanyInfoBack.Name = "btnCompanyInfoBack"
        Me.btnCompanyInfoBack.Size = New System.Drawing.Size(75, 23)
        Me.btnCompanyInfoBack.Text = "Back"
        '
        'btnCompanyInfoNext
        '
        Me.btnCompanyInfoNext.Location = New System.Drawing.Point(890, 455)
        Me.btnCompanyInfoNext.Name = "btnCompanyInfoNext"
        Me.btnCompanyInfoNext.Size = New System.Drawing.Size(75, 23)
        Me.btnCompanyInfoNext.Text = "Next"
        '
        'grpbFinPeriod
        '
        Me.grpbFinPeriod.Controls.Add(Me.BlendPanel3)
        Me.grpbFinPeriod.Controls.Add(Me.lblPeriodHeader1)
        Me.grpbFinPeriod.Controls.Add(Me.lblPeriodHeader2)
        Me.grpbFinPeriod.Controls.Add(Me.lblPrevFiscalYear)
        Me.grpbFinPeriod.Controls.Add(Me.txtPrevFiscalYear)
        Me.grpbFinPeriod.Controls.Add(Me.lblPrevStartDate)
        Me.grpbFinPeriod.Controls.Add(Me.dtpPrevStartDate)
        Me.grpbFinPeriod.Controls.Add(Me.lblPrevEndDate)
        Me.grpbFinPeriod.Controls.Add(Me.dtpPrevEndDate)
        Me.grpbFinPeriod.Controls.Add(Me.lblPrevQuater)
        Me.grpbFinPeriod.Controls.Add(Me.cboPrvQuater)
        Me.grpbFinPeriod.Controls.Add(Me.lblCurrentFinancialYear)
        Me.grpbFinPeriod.Controls.Add(Me.txtCurrentFiscalYear)
        Me.grpbFinPeriod.Controls.Add(Me.lblCurrentStartDate)
        Me.grpbFinPeriod.Controls.Add(Me.dtpCurrentStartDate)
        Me.grpbFinPeriod.Controls.Add(Me.lblCurrentEndDate)
        Me.grpbFinPeriod.Controls.Add(Me.dtpCurrentEndDate)
        Me.grpbFinPeriod.Controls.Add(Me.lblCurrentQuater)
        Me.grpbFinPeriod.Controls.Add(Me.cboCurrentQuater)
        Me.grpbFinPeriod.Controls.Add(Me.btnFinPeriodBack)
        Me.grpbFinPeriod.Controls.Add(Me.btnFinPeriodNext)
        Me.grpbFinPeriod.Location = New System.Drawing.Point(0, 0)
        Me.grpbFinPeriod.Name = "grpbFinPeriod"
        Me.grpbFinPeriod.Size = New System.Drawing.Size(979, 490)
        Me.grpbFinPeriod.TabStop = False
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label45)
        Me.BlendPanel3.Controls.Add(Me.Label46)
        Me.BlendPanel3.Controls.Add(Me.Label47)
        Me.BlendPanel3.Controls.Add(Me.Label48)
        Me.BlendPanel3.Controls.Add(Me.Label49)
        Me.BlendPanel3.Controls.Add(Me.Label50)
        Me.BlendPanel3.Controls.Add(Me.Label53)
        Me.BlendPanel3.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 468)
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 24)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "Welcome"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Company Information"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(12, 78)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Financial Period"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Location = New System.Drawing.Point(12, 105)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Transaction Setting"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Location = New System.Drawing.Point(12, 132)
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Cash Flow Setting"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Location = New System.Drawing.Point(12, 159)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "Default Accounts"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Location = New System.Drawing.Point(12, 186)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "Finished"
        '
        'lblPeriodHeader1
        '
        Me.lblPeriodHeader1.AutoSize = True
        Me.lblPeriodHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodHeader1.Location = New System.Drawing.Point(160, 16)
        Me.lblPeriodHeader1.Name = "lblPeriodHeader1"
        Me.lblPeriodHeader1.Text = "Financial Period"
        '
        'lblPeriodHeader2
        '
        Me.lblPeriodHeader2.AutoSize = True
        Me.lblPeriodHeader2.Location = New System.Drawing.Point(160, 44)
        Me.lblPeriodHeader2.Name = "lblPeriodHeader2"
        Me.lblPeriodHeader2.Text = "Enter the previous and the current financial year of the group."
        '
        'lblPrevFiscalYear
        '
        Me.lblPrevFiscalYear.AutoSize = True
        Me.lblPrevFiscalYear.Location = New System.Drawing.Point(170, 79)
        Me.lblPrevFiscalYear.Name = "lblPrevFiscalYear"
        Me.lblPrevFiscalYear.Text = "Previous Financial Year"
        '
        'txtPrevFiscalYear
        '
        Me.txtPrevFiscalYear.Location = New System.Drawing.Point(320, 76)
        Me.txtPrevFiscalYear.Name = "txtPrevFiscalYear"
        Me.txtPrevFiscalYear.Size = New System.Drawing.Size(120, 20)
        '
        'lblPrevStartDate
        '
        Me.lblPrevStartDate.AutoSize = True
        Me.lblPrevStartDate.Location = New System.Drawing.Point(170, 105)
        Me.lblPrevStartDate.Name = "lblPrevStartDate"
        Me.lblPrevStartDate.Text = "Start Date"
        '
        'dtpPrevStartDate
        '
        Me.dtpPrevStartDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpPrevStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPrevStartDate.Location = New System.Drawing.Point(320, 102)
        Me.dtpPrevStartDate.Name = "dtpPrevStartDate"
        Me.dtpPrevStartDate.Size = New System.Drawing.Size(120, 20)
        '
        'lblPrevEndDate
        '
        Me.lblPrevEndDate.AutoSize = True
        Me.lblPrevEndDate.Location = New System.Drawing.Point(170, 131)
        Me.lblPrevEndDate.Name = "lblPrevEndDate"
        Me.lblPrevEndDate.Text = "End Date"
        '
        'dtpPrevEndDate
        '
        Me.dtpPrevEndDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpPrevEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPrevEndDate.Location = New System.Drawing.Point(320, 128)
        Me.dtpPrevEndDate.Name = "dtpPrevEndDate"
        Me.dtpPrevEndDate.Size = New System.Drawing.Size(120, 20)
        '
        'lblPrevQuater
        '
        Me.lblPrevQuater.AutoSize = True
        Me.lblPrevQuater.Location = New System.Drawing.Point(170, 157)
        Me.lblPrevQuater.Name = "lblPrevQuater"
        Me.lblPrevQuater.Text = "Quarters"
        '
        'cboPrvQuater
        '
        Me.cboPrvQuater.Location = New System.Drawing.Point(320, 154)
        Me.cboPrvQuater.Name = "cboPrvQuater"
        Me.cboPrvQuater.Size = New System.Drawing.Size(220, 21)
        '
        'lblCurrentFinancialYear
        '
        Me.lblCurrentFinancialYear.AutoSize = True
        Me.lblCurrentFinancialYear.Location = New System.Drawing.Point(170, 203)
        Me.lblCurrentFinancialYear.Name = "lblCurrentFinancialYear"
        Me.lblCurrentFinancialYear.Text = "Current Financial Year"
        '
        'txtCurrentFiscalYear
        '
        Me.txtCurrentFiscalYear.Location = New System.Drawing.Point(320, 200)
        Me.txtCurrentFiscalYear.Name = "txtCurrentFiscalYear"
        Me.txtCurrentFiscalYear.Size = New System.Drawing.Size(120, 20)
        '
        'lblCurrentStartDate
        '
        Me.lblCurrentStartDate.AutoSize = True
        Me.lblCurrentStartDate.Location = New System.Drawing.Point(170, 229)
        Me.lblCurrentStartDate.Name = "lblCurrentStartDate"
        Me.lblCurrentStartDate.Text = "Start Date"
        '
        'dtpCurrentStartDate
        '
        Me.dtpCurrentStartDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpCurrentStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCurrentStartDate.Location = New System.Drawing.Point(320, 226)
        Me.dtpCurrentStartDate.Name = "dtpCurrentStartDate"
        Me.dtpCurrentStartDate.Size = New System.Drawing.Size(120, 20)
        '
        'lblCurrentEndDate
        '
        Me.lblCurrentEndDate.AutoSize = True
        Me.lblCurrentEndDate.Location = New System.Drawing.Point(170, 255)
        Me.lblCurrentEndDate.Name = "lblCurrentEndDate"
        Me.lblCurrentEndDate.Text = "End Date"
        '
        'dtpCurrentEndDate
        '
        Me.dtpCurrentEndDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpCurrentEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCurrentEndDate.Location = New System.Drawing.Point(320, 252)
        Me.dtpCurrentEndDate.Name = "dtpCurrentEndDate"
        Me.dtpCurrentEndDate.Size = New System.Drawing.Size(120, 20)
        '
        'lblCurrentQuater
        '
        Me.lblCurrentQuater.AutoSize = True
        Me.lblCurrentQuater.Location = New System.Drawing.Point(170, 281)
        Me.lblCurrentQuater.Name = "lblCurrentQuater"
        Me.lblCurrentQuater.Text = "Quarters"
        '
        'cboCurrentQuater
        '
        Me.cboCurrentQuater.Location = New System.Drawing.Point(320, 278)
        Me.cboCurrentQuater.Name = "cboCurrentQuater"
        Me.cboCurrentQuater.Size = New System.Drawing.Size(220, 21)
        '
        'btnFinPeriodBack
        '
        Me.btnFinPeriodBack.Location = New System.Drawing.Point(809, 455)
        Me.btnFinPeriodBack.Name = "btnFinPeriodBack"
        Me.btnFinPeriodBack.Size = New System.Drawing.Size(75, 23)
        Me.btnFinPeriodBack.Text = "Back"
        '
        'btnFinPeriodNext
        '
        Me.btnFinPeriodNext.Location = New System.Drawing.Point(890, 455)
        Me.btnFinPeriodNext.Name = "btnFinPeriodNext"
        Me.btnFinPeriodNext.Size = New System.Drawing.Size(75, 23)
        Me.btnFinPeriodNext.Text = "Next"
        '
        'grpbTransaction
        '
        Me.grpbTransaction.Controls.Add(Me.BlendPanel10)
        Me.grpbTransaction.Controls.Add(Me.Label113)
        Me.grpbTransaction.Controls.Add(Me.Label114)
        Me.grpbTransaction.Controls.Add(Me.Label115)
        Me.grpbTransaction.Controls.Add(Me.rbtnTransYear)
        Me.grpbTransaction.Controls.Add(Me.rbtnTransQuarter)
        Me.grpbTransaction.Controls.Add(Me.rbtnTransPeriod)
        Me.grpbTransaction.Controls.Add(Me.Label116)
        Me.grpbTransaction.Controls.Add(Me.Label117)
        Me.grpbTransaction.Controls.Add(Me.Label118)
        Me.grpbTransaction.Controls.Add(Me.Label120)
        Me.grpbTransaction.Controls.Add(Me.Label121)
        Me.grpbTransaction.Controls.Add(Me.Label122)
        Me.grpbTransaction.Controls.Add(Me.Label123)
        Me.grpbTransaction.Controls.Add(Me.btnTransBack)
        Me.grpbTransaction.Controls.Add(Me.btnTransNext)
        Me.grpbTransaction.Location = New System.Drawing.Point(0, 0)
        Me.grpbTransaction.Name = "grpbTransaction"
        Me.grpbTransaction.Size = New System.Drawing.Size(979, 490)
        Me.grpbTransaction.TabStop = False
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
        Me.BlendPanel10.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(144, 468)
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Location = New System.Drawing.Point(12, 24)
        Me.Label105.Name = "Label105"
        Me.Label105.Text = "Welcome"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.Location = New System.Drawing.Point(12, 51)
        Me.Label106.Name = "Label106"
        Me.Label106.Text = "Company Information"
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.Color.Transparent
        Me.Label107.Location = New System.Drawing.Point(12, 78)
        Me.Label107.Name = "Label107"
        Me.Label107.Text = "Financial Period"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(12, 105)
        Me.Label108.Name = "Label108"
        Me.Label108.Text = "Transaction Setting"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Location = New System.Drawing.Point(12, 132)
        Me.Label109.Name = "Label109"
        Me.Label109.Text = "Cash Flow Setting"
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Location = New System.Drawing.Point(12, 159)
        Me.Label110.Name = "Label110"
        Me.Label110.Text = "Default Accounts"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Location = New System.Drawing.Point(12, 186)
        Me.Label111.Name = "Label111"
        Me.Label111.Text = "Finished"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Name = "Label112"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(160, 16)
        Me.Label113.Name = "Label113"
        Me.Label113.Text = "Transaction Setting"
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label114.Location = New System.Drawing.Point(160, 50)
        Me.Label114.Name = "Label114"
        Me.Label114.Text = "Transaction Frequency"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(160, 54)
        Me.Label115.Name = "Label115"
        Me.Label115.Text = "___________________________________________________________________________"
        '
        'rbtnTransYear
        '
        Me.rbtnTransYear.AutoSize = True
        Me.rbtnTransYear.Location = New System.Drawing.Point(170, 78)
        Me.rbtnTransYear.Name = "rbtnTransYear"
        Me.rbtnTransYear.Text = "by year"
        '
        'rbtnTransQuarter
        '
        Me.rbtnTransQuarter.AutoSize = True
        Me.rbtnTransQuarter.Location = New System.Drawing.Point(170, 101)
        Me.rbtnTransQuarter.Name = "rbtnTransQuarter"
        Me.rbtnTransQuarter.Text = "by quarter"
        '
        'rbtnTransPeriod
        '
        Me.rbtnTransPeriod.AutoSize = True
        Me.rbtnTransPeriod.Location = New System.Drawing.Point(170, 124)
        Me.rbtnTransPeriod.Name = "rbtnTransPeriod"
        Me.rbtnTransPeriod.Text = "by period"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Name = "Label116"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Name = "Label117"
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Name = "Label118"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Name = "Label120"
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Name = "Label121"
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Name = "Label122"
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Name = "Label123"
        '
        'btnTransBack
        '
        Me.btnTransBack.Location = New System.Drawing.Point(809, 455)
        Me.btnTransBack.Name = "btnTransBack"
        Me.btnTransBack.Size = New System.Drawing.Size(75, 23)
        Me.btnTransBack.Text = "Back"
        '
        'btnTransNext
        '
        Me.btnTransNext.Location = New System.Drawing.Point(890, 455)
        Me.btnTransNext.Name = "btnTransNext"
        Me.btnTransNext.Size = New System.Drawing.Size(75, 23)
        Me.btnTransNext.Text = "Next"
        '
        'grpbCashFlow
        '
        Me.grpbCashFlow.Controls.Add(Me.BlendPanel9)
        Me.grpbCashFlow.Controls.Add(Me.lblCashFlowSetting)
        Me.grpbCashFlow.Controls.Add(Me.lblCashFlowInfo)
        Me.grpbCashFlow.Controls.Add(Me.lblCashFlowLine)
        Me.grpbCashFlow.Controls.Add(Me.rbtnYear)
        Me.grpbCashFlow.Controls.Add(Me.rbtnQuarter)
        Me.grpbCashFlow.Controls.Add(Me.rbtnMonth)
        Me.grpbCashFlow.Controls.Add(Me.btnCashFlowBack)
        Me.grpbCashFlow.Controls.Add(Me.btnCashFlowNext)
        Me.grpbCashFlow.Location = New System.Drawing.Point(0, 0)
        Me.grpbCashFlow.Name = "grpbCashFlow"
        Me.grpbCashFlow.Size = New System.Drawing.Size(979, 490)
        Me.grpbCashFlow.TabStop = False
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label90)
        Me.BlendPanel9.Controls.Add(Me.Label91)
        Me.BlendPanel9.Controls.Add(Me.Label92)
        Me.BlendPanel9.Controls.Add(Me.Label93)
        Me.BlendPanel9.Controls.Add(Me.Label94)
        Me.BlendPanel9.Controls.Add(Me.Label95)
        Me.BlendPanel9.Controls.Add(Me.Label96)
        Me.BlendPanel9.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 468)
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Location = New System.Drawing.Point(12, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Text = "Welcome"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Location = New System.Drawing.Point(12, 51)
        Me.Label91.Name = "Label91"
        Me.Label91.Text = "Company Information"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Location = New System.Drawing.Point(12, 78)
        Me.Label92.Name = "Label92"
        Me.Label92.Text = "Financial Period"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Location = New System.Drawing.Point(12, 105)
        Me.Label93.Name = "Label93"
        Me.Label93.Text = "Transaction Setting"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.Color.Transparent
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(12, 132)
        Me.Label94.Name = "Label94"
        Me.Label94.Text = "Cash Flow Setting"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Location = New System.Drawing.Point(12, 159)
        Me.Label95.Name = "Label95"
        Me.Label95.Text = "Default Accounts"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Location = New System.Drawing.Point(12, 186)
        Me.Label96.Name = "Label96"
        Me.Label96.Text = "Finished"
        '
        'lblCashFlowSetting
        '
        Me.lblCashFlowSetting.AutoSize = True
        Me.lblCashFlowSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowSetting.Location = New System.Drawing.Point(160, 16)
        Me.lblCashFlowSetting.Name = "lblCashFlowSetting"
        Me.lblCashFlowSetting.Text = "Cash Flow Setting"
        '
        'lblCashFlowInfo
        '
        Me.lblCashFlowInfo.AutoSize = True
        Me.lblCashFlowInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowInfo.Location = New System.Drawing.Point(160, 50)
        Me.lblCashFlowInfo.Name = "lblCashFlowInfo"
        Me.lblCashFlowInfo.Text = "Cash Flow"
        '
        'lblCashFlowLine
        '
        Me.lblCashFlowLine.AutoSize = True
        Me.lblCashFlowLine.Location = New System.Drawing.Point(160, 54)
        Me.lblCashFlowLine.Name = "lblCashFlowLine"
        Me.lblCashFlowLine.Text = "___________________________________________________________________________"
        '
        'rbtnYear
        '
        Me.rbtnYear.AutoSize = True
        Me.rbtnYear.Location = New System.Drawing.Point(170, 78)
        Me.rbtnYear.Name = "rbtnYear"
        Me.rbtnYear.Text = "by year"
        '
        'rbtnQuarter
        '
        Me.rbtnQuarter.AutoSize = True
        Me.rbtnQuarter.Location = New System.Drawing.Point(170, 101)
        Me.rbtnQuarter.Name = "rbtnQuarter"
        Me.rbtnQuarter.Text = "by quarter"
        '
        'rbtnMonth
        '
        Me.rbtnMonth.AutoSize = True
        Me.rbtnMonth.Location = New System.Drawing.Point(170, 124)
        Me.rbtnMonth.Name = "rbtnMonth"
        Me.rbtnMonth.Text = "by period"
        '
        'btnCashFlowBack
        '
        Me.btnCashFlowBack.Location = New System.Drawing.Point(809, 455)
        Me.btnCashFlowBack.Name = "btnCashFlowBack"
        Me.btnCashFlowBack.Size = New System.Drawing.Size(75, 23)
        Me.btnCashFlowBack.Text = "Back"
        '
        'btnCashFlowNext
        '
        Me.btnCashFlowNext.Location = New System.Drawing.Point(890, 455)
        Me.btnCashFlowNext.Name = "btnCashFlowNext"
        Me.btnCashFlowNext.Size = New System.Drawing.Size(75, 23)
        Me.btnCashFlowNext.Text = "Next"
        '
        'grpbProgress
        '
        Me.grpbProgress.Controls.Add(Me.BlendPanel5)
        Me.grpbProgress.Controls.Add(Me.lblProgressHeader)
        Me.grpbProgress.Controls.Add(Me.ProgressBarSetup)
        Me.grpbProgress.Controls.Add(Me.lblStatus)
        Me.grpbProgress.Controls.Add(Me.btnProgressBack)
        Me.grpbProgress.Controls.Add(Me.btnProgressNext)
        Me.grpbProgress.Location = New System.Drawing.Point(0, 0)
        Me.grpbProgress.Name = "grpbProgress"
        Me.grpbProgress.Size = New System.Drawing.Size(979, 490)
        Me.grpbProgress.TabStop = False
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label63)
        Me.BlendPanel5.Controls.Add(Me.Label64)
        Me.BlendPanel5.Controls.Add(Me.Label65)
        Me.BlendPanel5.Controls.Add(Me.Label66)
        Me.BlendPanel5.Controls.Add(Me.Label67)
        Me.BlendPanel5.Controls.Add(Me.Label68)
        Me.BlendPanel5.Controls.Add(Me.Label69)
        Me.BlendPanel5.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 468)
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Location = New System.Drawing.Point(12, 24)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "Welcome"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Location = New System.Drawing.Point(12, 51)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Company Information"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Location = New System.Drawing.Point(12, 78)
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "Financial Period"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Location = New System.Drawing.Point(12, 105)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Transaction Setting"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Location = New System.Drawing.Point(12, 132)
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Cash Flow Setting"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Location = New System.Drawing.Point(12, 159)
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Default Accounts"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Location = New System.Drawing.Point(12, 186)
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "Finished"
        '
        'lblProgressHeader
        '
        Me.lblProgressHeader.AutoSize = True
        Me.lblProgressHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressHeader.Location = New System.Drawing.Point(160, 16)
        Me.lblProgressHeader.Name = "lblProgressHeader"
        Me.lblProgressHeader.Text = "Create Company"
        '
        'ProgressBarSetup
        '
        Me.ProgressBarSetup.Location = New System.Drawing.Point(160, 80)
        Me.ProgressBarSetup.Name = "ProgressBarSetup"
        Me.ProgressBarSetup.Size = New System.Drawing.Size(700, 23)
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(160, 112)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Text = "Click Next to create the company."
        '
        'btnProgressBack
        '
        Me.btnProgressBack.Location = New System.Drawing.Point(809, 455)
        Me.btnProgressBack.Name = "btnProgressBack"
        Me.btnProgressBack.Size = New System.Drawing.Size(75, 23)
        Me.btnProgressBack.Text = "Back"
        '
        'btnProgressNext
        '
        Me.btnProgressNext.Location = New System.Drawing.Point(890, 455)
        Me.btnProgressNext.Name = "btnProgressNext"
        Me.btnProgressNext.Size = New System.Drawing.Size(75, 23)
        Me.btnProgressNext.Text = "Next"
        '
        'grpbRetainEarning
        '
        Me.grpbRetainEarning.Controls.Add(Me.BlendPanel6)
        Me.grpbRetainEarning.Controls.Add(Me.Label34)
        Me.grpbRetainEarning.Controls.Add(Me.lblRetainEarningAcc)
        Me.grpbRetainEarning.Controls.Add(Me.cboRetainEarningAcc)
        Me.grpbRetainEarning.Controls.Add(Me.lblCurProfitLossAcc)
        Me.grpbRetainEarning.Controls.Add(Me.cboCurProfitLossAcc)
        Me.grpbRetainEarning.Controls.Add(Me.lblAcquisitionPnl)
        Me.grpbRetainEarning.Controls.Add(Me.cboAcquisition)
        Me.grpbRetainEarning.Controls.Add(Me.lblRealisedDisposal)
        Me.grpbRetainEarning.Controls.Add(Me.cboRealisedDisposal)
        Me.grpbRetainEarning.Controls.Add(Me.lblExchange)
        Me.grpbRetainEarning.Controls.Add(Me.cboExchange)
        Me.grpbRetainEarning.Controls.Add(Me.lblcurrency)
        Me.grpbRetainEarning.Controls.Add(Me.cboCurrency)
        Me.grpbRetainEarning.Controls.Add(Me.lblIndustry)
        Me.grpbRetainEarning.Controls.Add(Me.lblIndustrySeperator)
        Me.grpbRetainEarning.Controls.Add(Me.lblMiscellaneous)
        Me.grpbRetainEarning.Controls.Add(Me.cboMiscellaneous)
        Me.grpbRetainEarning.Controls.Add(Me.Label130)
        Me.grpbRetainEarning.Controls.Add(Me.CboOpMisc)
        Me.grpbRetainEarning.Controls.Add(Me.Label131)
        Me.grpbRetainEarning.Controls.Add(Me.lblAssociate)
        Me.grpbRetainEarning.Controls.Add(Me.cboAssociateDebit)
        Me.grpbRetainEarning.Controls.Add(Me.Label126)
        Me.grpbRetainEarning.Controls.Add(Me.cboAssociateCredit)
        Me.grpbRetainEarning.Controls.Add(Me.lblTaxAssociate)
        Me.grpbRetainEarning.Controls.Add(Me.cboTaxAssociate)
        Me.grpbRetainEarning.Controls.Add(Me.Label127)
        Me.grpbRetainEarning.Controls.Add(Me.Label128)
        Me.grpbRetainEarning.Controls.Add(Me.Label129)
        Me.grpbRetainEarning.Controls.Add(Me.btnBackRetainEarning)
        Me.grpbRetainEarning.Controls.Add(Me.btnNextRetainEarning)
        Me.grpbRetainEarning.Location = New System.Drawing.Point(0, 0)
        Me.grpbRetainEarning.Name = "grpbRetainEarning"
        Me.grpbRetainEarning.Size = New System.Drawing.Size(979, 490)
        Me.grpbRetainEarning.TabStop = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label71)
        Me.BlendPanel6.Controls.Add(Me.Label72)
        Me.BlendPanel6.Controls.Add(Me.Label73)
        Me.BlendPanel6.Controls.Add(Me.Label74)
        Me.BlendPanel6.Controls.Add(Me.Label75)
        Me.BlendPanel6.Controls.Add(Me.Label76)
        Me.BlendPanel6.Controls.Add(Me.Label78)
        Me.BlendPanel6.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 468)
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Location = New System.Drawing.Point(12, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Welcome"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Location = New System.Drawing.Point(12, 51)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Company Information"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Location = New System.Drawing.Point(12, 78)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Financial Period"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Location = New System.Drawing.Point(12, 105)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "Transaction Setting"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Location = New System.Drawing.Point(12, 132)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Cash Flow Setting"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(12, 159)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Default Accounts"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Location = New System.Drawing.Point(12, 186)
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Finished"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(160, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Default Accounts"
        '
        'lblRetainEarningAcc
        '
        Me.lblRetainEarningAcc.AutoSize = True
        Me.lblRetainEarningAcc.Location = New System.Drawing.Point(170, 53)
        Me.lblRetainEarningAcc.Name = "lblRetainEarningAcc"
        Me.lblRetainEarningAcc.Text = "Accumulated Profit/Loss"
        '
        'cboRetainEarningAcc
        '
        Me.cboRetainEarningAcc.Location = New System.Drawing.Point(400, 50)
        Me.cboRetainEarningAcc.Name = "cboRetainEarningAcc"
        Me.cboRetainEarningAcc.Size = New System.Drawing.Size(250, 21)
        '
        'lblCurProfitLossAcc
        '
        Me.lblCurProfitLossAcc.AutoSize = True
        Me.lblCurProfitLossAcc.Location = New System.Drawing.Point(170, 79)
        Me.lblCurProfitLossAcc.Name = "lblCurProfitLossAcc"
        Me.lblCurProfitLossAcc.Text = "Current Profit/Loss Account"
        '
        'cboCurProfitLossAcc
        '
        Me.cboCurProfitLossAcc.Location = New System.Drawing.Point(400, 76)
        Me.cboCurProfitLossAcc.Name = "cboCurProfitLossAcc"
        Me.cboCurProfitLossAcc.Size = New System.Drawing.Size(250, 21)
        '
        'lblAcquisitionPnl
        '
        Me.lblAcquisitionPnl.AutoSize = True
        Me.lblAcquisitionPnl.Location = New System.Drawing.Point(170, 105)
        Me.lblAcquisitionPnl.Name = "lblAcquisitionPnl"
        Me.lblAcquisitionPnl.Text = "Pre-acquisition Profit/Loss"
        '
        'cboAcquisition
        '
        Me.cboAcquisition.Location = New System.Drawing.Point(400, 102)
        Me.cboAcquisition.Name = "cboAcquisition"
        Me.cboAcquisition.Size = New System.Drawing.Size(250, 21)
        '
        'lblRealisedDisposal
        '
        Me.lblRealisedDisposal.AutoSize = True
        Me.lblRealisedDisposal.Location = New System.Drawing.Point(170, 131)
        Me.lblRealisedDisposal.Name = "lblRealisedDisposal"
        Me.lblRealisedDisposal.Text = "Realised on Disposal of Shares"
        '
        'cboRealisedDisposal
        '
        Me.cboRealisedDisposal.Location = New System.Drawing.Point(400, 128)
        Me.cboRealisedDisposal.Name = "cboRealisedDisposal"
        Me.cboRealisedDisposal.Size = New System.Drawing.Size(250, 21)
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Location = New System.Drawing.Point(170, 157)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Text = "Exchange Difference"
        '
        'cboExchange
        '
        Me.cboExchange.Location = New System.Drawing.Point(400, 154)
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.Size = New System.Drawing.Size(250, 21)
        '
        'lblcurrency
        '
        Me.lblcurrency.AutoSize = True
        Me.lblcurrency.Location = New System.Drawing.Point(170, 183)
        Me.lblcurrency.Name = "lblcurrency"
        Me.lblcurrency.Text = "Base Currency"
        '
        'cboCurrency
        '
        Me.cboCurrency.Location = New System.Drawing.Point(400, 180)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(250, 21)
        '
        'lblIndustry
        '
        Me.lblIndustry.AutoSize = True
        Me.lblIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndustry.Location = New System.Drawing.Point(160, 214)
        Me.lblIndustry.Name = "lblIndustry"
        Me.lblIndustry.Text = "Rounding Difference"
        '
        'lblIndustrySeperator
        '
        Me.lblIndustrySeperator.AutoSize = True
        Me.lblIndustrySeperator.Location = New System.Drawing.Point(160, 218)
        Me.lblIndustrySeperator.Name = "lblIndustrySeperator"
        Me.lblIndustrySeperator.Text = "___________________________________________________________________________"
        '
        'lblMiscellaneous
        '
        Me.lblMiscellaneous.AutoSize = True
        Me.lblMiscellaneous.Location = New System.Drawing.Point(170, 243)
        Me.lblMiscellaneous.Name = "lblMiscellaneous"
        Me.lblMiscellaneous.Text = "Monthly Trial Balance"
        '
        'cboMiscellaneous
        '
        Me.cboMiscellaneous.Location = New System.Drawing.Point(400, 240)
        Me.cboMiscellaneous.Name = "cboMiscellaneous"
        Me.cboMiscellaneous.Size = New System.Drawing.Size(250, 21)
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Location = New System.Drawing.Point(170, 269)
        Me.Label130.Name = "Label130"
        Me.Label130.Text = "Opening Trial Balance"
        '
        'CboOpMisc
        '
        Me.CboOpMisc.Location = New System.Drawing.Point(400, 266)
        Me.CboOpMisc.Name = "CboOpMisc"
        Me.CboOpMisc.Size = New System.Drawing.Size(250, 21)
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.Location = New System.Drawing.Point(160, 300)
        Me.Label131.Name = "Label131"
        Me.Label131.Text = "Associated Companies"
        '
        'lblAssociate
        '
        Me.lblAssociate.AutoSize = True
        Me.lblAssociate.Location = New System.Drawing.Point(170, 325)
        Me.lblAssociate.Name = "lblAssociate"
        Me.lblAssociate.Text = "Investment In Associated Companies "
        '
        'cboAssociateDebit
        '
        Me.cboAssociateDebit.Location = New System.Drawing.Point(400, 322)
        Me.cboAssociateDebit.Name = "cboAssociateDebit"
        Me.cboAssociateDebit.Size = New System.Drawing.Size(250, 21)
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(170, 351)
        Me.Label126.Name = "Label126"
        Me.Label126.Text = "Share of Profit/(Loss) of Associates"
        '
        'cboAssociateCredit
        '
        Me.cboAssociateCredit.Location = New System.Drawing.Point(400, 348)
        Me.cboAssociateCredit.Name = "cboAssociateCredit"
        Me.cboAssociateCredit.Size = New System.Drawing.Size(250, 21)
        '
        'lblTaxAssociate
        '
        Me.lblTaxAssociate.AutoSize = True
        Me.lblTaxAssociate.Location = New System.Drawing.Point(170, 377)
        Me.lblTaxAssociate.Name = "lblTaxAssociate"
        Me.lblTaxAssociate.Text = "Share of Tax of Associates"
        '
        'cboTaxAssociate
        '
        Me.cboTaxAssociate.Location = New System.Drawing.Point(400, 374)
        Me.cboTaxAssociate.Name = "cboTaxAssociate"
        Me.cboTaxAssociate.Size = New System.Drawing.Size(250, 21)
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Name = "Label127"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Name = "Label128"
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Name = "Label129"
        '
        'btnBackRetainEarning
        '
        Me.btnBackRetainEarning.Enabled = False
        Me.btnBackRetainEarning.Location = New System.Drawing.Point(809, 455)
        Me.btnBackRetainEarning.Name = "btnBackRetainEarning"
        Me.btnBackRetainEarning.Size = New System.Drawing.Size(75, 23)
        Me.btnBackRetainEarning.Text = "Back"
        '
        'btnNextRetainEarning
        '
        Me.btnNextRetainEarning.Location = New System.Drawing.Point(890, 455)
        Me.btnNextRetainEarning.Name = "btnNextRetainEarning"
        Me.btnNextRetainEarning.Size = New System.Drawing.Size(75, 23)
        Me.btnNextRetainEarning.Text = "Next"
        '
        'grpbFinish
        '
        Me.grpbFinish.Controls.Add(Me.BlendPanel7)
        Me.grpbFinish.Controls.Add(Me.lblFinishHeader)
        Me.grpbFinish.Controls.Add(Me.btnFinish)
        Me.grpbFinish.Location = New System.Drawing.Point(0, 0)
        Me.grpbFinish.Name = "grpbFinish"
        Me.grpbFinish.Size = New System.Drawing.Size(979, 490)
        Me.grpbFinish.TabStop = False
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label83)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Controls.Add(Me.Label86)
        Me.BlendPanel7.Controls.Add(Me.Label87)
        Me.BlendPanel7.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 468)
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Location = New System.Drawing.Point(12, 24)
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Welcome"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Location = New System.Drawing.Point(12, 51)
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Company Information"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Location = New System.Drawing.Point(12, 78)
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "Financial Period"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(12, 105)
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "Transaction Setting"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Location = New System.Drawing.Point(12, 132)
        Me.Label85.Name = "Label85"
        Me.Label85.Text = "Cash Flow Setting"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Location = New System.Drawing.Point(12, 159)
        Me.Label86.Name = "Label86"
        Me.Label86.Text = "Default Accounts"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(12, 186)
        Me.Label87.Name = "Label87"
        Me.Label87.Text = "Finished"
        '
        'lblFinishHeader
        '
        Me.lblFinishHeader.AutoSize = True
        Me.lblFinishHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinishHeader.Location = New System.Drawing.Point(160, 16)
        Me.lblFinishHeader.Name = "lblFinishHeader"
        Me.lblFinishHeader.Text = "Finish"
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(890, 455)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.Text = "Finish"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'W_NewCompany
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 578)
        Me.Controls.Add(Me.BlendPanel8)
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "W_NewCompany"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Company"
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.grpbWelcome.ResumeLayout(False)
        Me.grpbWelcome.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.grpbCompanyInfo.ResumeLayout(False)
        Me.grpbCompanyInfo.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grbxCurrency.ResumeLayout(False)
        Me.grbxCurrency.PerformLayout()
        Me.grpbFinPeriod.ResumeLayout(False)
        Me.grpbFinPeriod.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.grpbTransaction.ResumeLayout(False)
        Me.grpbTransaction.PerformLayout()
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.grpbCashFlow.ResumeLayout(False)
        Me.grpbCashFlow.PerformLayout()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.grpbProgress.ResumeLayout(False)
        Me.grpbProgress.PerformLayout()
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.grpbRetainEarning.ResumeLayout(False)
        Me.grpbRetainEarning.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.grpbFinish.ResumeLayout(False)
        Me.grpbFinish.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
